''' <summary>
''' Modal wait dialog that cycles its progress bar every 10 ms while Form1.isBackgroundBusy() is
''' true, and closes itself once that returns false.
''' </summary>
Public Class ModalCloseWait
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Form1.isBackgroundBusy() Then
            If (ProgressBar1.Value = ProgressBar1.Maximum) Then
                ProgressBar1.Value = 0
            End If

            ProgressBar1.Increment(1)
        Else
            Me.Close()
        End If
    End Sub

    Private Sub ModalCloseWait_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        Me.Timer1.Interval = 10
        Me.Timer1.Start()
    End Sub

    ''' <summary>
    ''' An empty or missing caption keeps the designer's label and title text.
    ''' </summary>
    Sub New(Optional ByVal caption As String = "")

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        If String.IsNullOrEmpty(caption) Then

        Else
            Me.lbl_Caption.Text = caption
            Me.Text = caption
        End If
    End Sub
End Class
