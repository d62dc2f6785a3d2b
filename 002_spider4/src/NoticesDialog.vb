''' <summary>
''' Shows the scan notices held in the database, filtered by three radio buttons and a file combo
''' box, with the text of the chosen notice in a details box. The constructor calls FillFilesList,
''' which loads the combo with file names from SQL.GetFilesInScanNotices plus one bracketed label,
''' then selects the first entry. That selection raises SelectedValueChanged, which rebuilds the
''' list view's columns and rows. Selecting a row then formats its cells into txt_Details. Every
''' step first needs the shared cnn connection; without it the controls are disabled and left empty.
''' </summary>
Public Class NoticesDialog
    ''' <summary>
    ''' The bracketed labels are combo entries that the handlers identify by exact text comparison
    ''' to choose a layout, so each label must match in every comparison.
    ''' </summary>
    Private str_allfiles As String = "[All Files]"
    Private str_nonresults As String = "[Only Files Without Results]"
    Private str_NoNotices As String = "[No Notices]"
    Private openOnFile As String = ""

    ''' <summary>
    ''' Without a connection the previous contents are left untouched. If no radio is checked,
    ''' namesList stays empty and the combo gets only the no-notices label.
    ''' </summary>
    Private Sub FillFilesList()
        If cnn Is Nothing Then
            Exit Sub
        End If
        lst_Notices.Items.Clear()
        ' ListView.Clear also drops the columns, which is why the combo handler adds columns again
        ' before filling rows.
        lst_Notices.Clear()
        cmb_FileList.Items.Clear()
        txt_Details.Text = ""

        Dim namesList As New ArrayList

        If rad_AllNotices.Checked Then
            namesList = SQL.GetFilesInScanNotices(SearchNotices.cleared)
        ElseIf rad_ScanResultNoticesOnly.Checked Then
            namesList = SQL.GetFilesInScanNotices(SearchNotices.inscan)
        ElseIf rad_OrphanNoticesOnly.Checked Then
            namesList = SQL.GetFilesInScanNotices(SearchNotices.orphans)
        End If

        ' For example, two returned files give three combo entries, with [All Files] at index 0.
        If namesList.Count = 0 Then
            cmb_FileList.Items.Add(str_NoNotices)
        Else
            cmb_FileList.Items.Add(str_allfiles)
            Dim pa As str_and_num
            For Each pa In namesList
                cmb_FileList.Items.Add(pa.str)
            Next

        End If


        ' After the clear the index is -1, so setting 0 is a change and raises the combo's
        ' selection events, which fill the list view.
        cmb_FileList.SelectedIndex = 0
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub NoticesDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Builds one of three layouts from the selected combo text. All files gives path, found and
    ''' notice columns; a single file gives found and notice; the no-notices label gives one
    ''' placeholder row.
    ''' </summary>
    Private Sub cmb_FileList_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_FileList.SelectedValueChanged
        Debug.Print("in SelectedValueChanged")
        Debug.Print("in SelectedValueChanged = """ & cmb_FileList.SelectedItem.ToString & """")
        txt_Details.Text = ""
        If cmb_FileList.SelectedItem.ToString = str_allfiles Then
            Debug.Print("in SelectedValueChanged -> str_allfiles")
            lst_Notices.Items.Clear()
            lst_Notices.Columns.Clear()
            lst_Notices.Columns.Add("path")
            lst_Notices.Columns.Add("found")
            lst_Notices.Columns.Add("notice")

            Dim chosenNotices As ArrayList
            ' Uses the same radio-to-filter mapping as FillFilesList, with the mode passed as a
            ' query string; the fallback is "*" when no radio is checked.
            If rad_AllNotices.Checked Then
                chosenNotices = SQL.GetScanNotices("*")
            ElseIf rad_ScanResultNoticesOnly.Checked Then
                chosenNotices = SQL.GetScanNotices("[[INSCAN]]")
            ElseIf rad_OrphanNoticesOnly.Checked Then
                chosenNotices = SQL.GetScanNotices("[[ORPHANS]]")
            Else
                chosenNotices = SQL.GetScanNotices("*")
            End If
            Debug.Print("Notices -> FileListChanged -> chosenNotices.Count = " & chosenNotices.Count)
            Dim notice_info As scan_notice_info
            Dim i As Integer = 1
            For Each notice_info In chosenNotices

                Dim newitem As New ListViewItem
                newitem.Text = notice_info.filename
                Debug.Print("===dt_found: " & notice_info.dt_found)
                Debug.Print("===notice: " & notice_info.notice)
                ' The column order here is filename, dt_found, notice.
                ' lst_Notices_SelectedIndexChanged reads SubItems(1) and SubItems(2) by that
                ' order.
                newitem.SubItems.Add(notice_info.dt_found)
                newitem.SubItems.Add(notice_info.notice)
                lst_Notices.Items.Add(newitem)
                i += 1

            Next
            lst_Notices.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        ElseIf cmb_FileList.SelectedItem.ToString = str_NoNotices Then
            lst_Notices.Items.Clear()
            lst_Notices.Columns.Clear()
            lst_Notices.Columns.Add("notice")
            lst_Notices.Items.Add("No Notices for these parameters")
            lst_Notices.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

        Else
            Debug.Print("in SelectedValueChanged -> Else")
            lst_Notices.Items.Clear()
            lst_Notices.Columns.Clear()
            lst_Notices.Columns.Add("found")
            lst_Notices.Columns.Add("notice")

            Dim selectedfile As String
            selectedfile = cmb_FileList.SelectedItem.ToString
            ' Any other combo entry is a file name and is passed straight to GetScanNotices as the
            ' filter.
            Dim chosennotices As ArrayList = SQL.GetScanNotices(selectedfile)
            Dim notice_info As scan_notice_info
            Dim i As Integer = 1
            For Each notice_info In chosennotices

                Dim newitem As New ListViewItem
                newitem.Text = notice_info.dt_found
                newitem.SubItems.Add(notice_info.notice)
                lst_Notices.Items.Add(newitem)
                lst_Notices.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
                i += 1

            Next

        End If
    End Sub

    ''' <summary>
    ''' Handles all three radios. A switch raises CheckedChanged on both the old and the new radio,
    ''' so the list is rebuilt twice.
    ''' </summary>
    Private Sub rad_AllNotices_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rad_AllNotices.CheckedChanged, rad_ScanResultNoticesOnly.CheckedChanged, rad_OrphanNoticesOnly.CheckedChanged

        FillFilesList()

    End Sub

    Private Sub cmb_FileList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_FileList.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Column positions depend on the layout chosen in the combo handler. With no selected row,
    ''' outstr stays empty and the box is cleared.
    ''' </summary>
    Private Sub lst_Notices_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_Notices.SelectedIndexChanged
        If cnn Is Nothing Then Exit Sub

        Dim outstr As String = ""
        If cmb_FileList.SelectedItem.ToString = str_allfiles Then
            If lst_Notices.SelectedItems.Count > 0 Then

                Dim f As String = lst_Notices.SelectedItems(0).Text
                Dim foundon As String = lst_Notices.SelectedItems(0).SubItems(1).Text
                Dim nt As String = lst_Notices.SelectedItems(0).SubItems(2).Text

                outstr = f & vbCrLf

                ' This underlines the path to the same length; for example, "a.txt" gives five
                ' dashes.
                Dim dashes As String = New String(CChar("-"), Len(f))

                outstr &= dashes & vbCrLf
                ' This yields, for example, "[found]:" then a tab and the notice text, on the line
                ' after the dashes.
                outstr &= "[" & foundon & "]: " & vbTab & nt

            End If
        ElseIf cmb_FileList.SelectedItem.ToString = str_NoNotices Then
            txt_Details.Text = ""
        Else
            If lst_Notices.SelectedItems.Count > 0 Then

                Dim f As String = lst_Notices.SelectedItems(0).Text
                Dim nt As String = lst_Notices.SelectedItems(0).SubItems(1).Text

                outstr = "[" & f & "]:" & vbTab & nt

            End If
        End If

        txt_Details.Text = outstr
    End Sub

    ''' <summary>
    ''' chosenFile preselects a file when the combo lists it. Without a connection the constructor
    ''' returns before any selection, leaving the combo empty.
    ''' </summary>
    Public Sub New(Optional ByVal chosenFile As String = "")

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If cnn Is Nothing Then
            Debug.Print("CNN IS NOTHING")


            rad_AllNotices.Enabled = False
            rad_OrphanNoticesOnly.Enabled = False
            rad_ScanResultNoticesOnly.Enabled = False
            cmb_FileList.Enabled = False
            lst_Notices.Enabled = False
            txt_Details.Enabled = False
            Exit Sub
        Else
            FillFilesList()

        End If

        ' The items are strings, so a match is by value. The default empty name normally falls to
        ' the else branch, where index 0 is already selected and no reload happens.
        If cmb_FileList.Items.Contains(chosenFile) Then
            cmb_FileList.SelectedItem = chosenFile
        Else
            cmb_FileList.SelectedIndex = 0
        End If


    End Sub
End Class
