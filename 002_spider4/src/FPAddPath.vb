Public Class FPAddPath

    ''' <summary>
    ''' With a path the entry is for that file and only its hash is asked for (the callers come here
    ''' when the file's hash could not be read). With "" both path and hash are entered.
    ''' </summary>
    Public Sub New(ByVal path As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        FPPath.Text = path
        If path <> "" Then
            FPPath.ReadOnly = True
            button_Browse.Enabled = False
        End If
    End Sub

    Private Sub button_Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_Browse.Click
        Dim ofd As New OpenFileDialog
        ofd.CheckFileExists = True
        ofd.Multiselect = False
        ofd.Title = "Select file to ignore"
        If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
            FPPath.Text = ofd.FileName
            FPHash.Text = LogHandler.FileSHA1(ofd.FileName)
        End If
    End Sub

    ''' <summary>
    ''' A blank hash is taken from the file when it exists; otherwise one must be typed.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Trim(FPPath.Text) = "" Then
            MsgBox("Enter the path of the file to ignore.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
            Exit Sub
        End If
        If Trim(FPHash.Text) = "" And IO.File.Exists(FPPath.Text) Then
            FPHash.Text = LogHandler.FileSHA1(FPPath.Text)
        End If
        If Trim(FPHash.Text) = "" Then
            MsgBox("Enter the SHA1 hash of the file.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
            Exit Sub
        End If
        FPHash.Text = Trim(FPHash.Text)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
