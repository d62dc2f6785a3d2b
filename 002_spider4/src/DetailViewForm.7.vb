Partial Public Class DetailViewForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the keyboard shortcuts in the three footer labels and sets up the fonts the
    ''' select-all/none labels switch between while pressed. Where the file list reports its
    ''' selection only once the window exists (Mono), the constructor found none and loaded no hits,
    ''' so the first page is loaded here.
    ''' </summary>
    Private Sub DetailViewForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lbl_Column1.Text = kbshortcutsCol1
        lbl_Column2.Text = kbshortcutsCol2
        lbl_Column3.Text = kbshortcutsCol3

        myFontNormal = label_SelectAll.Font
        myFontBold = New Font(myFontNormal, FontStyle.Bold)

        If ListView1.Items.Count = 0 And listView_FileList.SelectedItems.Count > 0 Then
            loadFileResults(0, SQLMatchType.GT)
        End If
    End Sub

End Class
