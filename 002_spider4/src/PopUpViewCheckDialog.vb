Public Class PopUpViewCheckDialog

    ''' <summary>
    ''' Each row is an ArrayList of rowid, path, SHA1 and date added, as the FP table is read. One
    ''' checkable line is shown per row, tagged with its rowid.
    ''' </summary>
    Public Sub New(ByVal rows As ArrayList, ByVal message As String, ByVal title As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Text = title
        lbl_Message.Text = message
        For Each row As ArrayList In rows
            Dim lvi As New ListViewItem(New String() {row(1).ToString, row(2).ToString, row(3).ToString})
            lvi.Tag = row(0).ToString
            listView_Rows.Items.Add(lvi)
        Next
    End Sub

    ''' <summary>
    ''' The rowids, as strings, of the checked rows.
    ''' </summary>
    Public Function getCheckedIDs() As ArrayList
        Dim ids As New ArrayList
        For Each lvi As ListViewItem In listView_Rows.CheckedItems
            ids.Add(lvi.Tag)
        Next
        Return ids
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
