Imports System.Windows.Forms

Public Class CustomListDialog

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Copy_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Copy_Button.Click
        Dim listViewColumnCount As Integer = listView_Main.Columns.Count

        ' If less than one column is defined, just return - no work to be done.
        If listViewColumnCount < 1 Then
            Return
        End If

        ' First, make local copies of the column headers
        Dim columnHeaderList As ArrayList = New ArrayList()
        Dim columnCounter As Integer
        For columnCounter = 0 To listViewColumnCount - 1
            columnHeaderList.Add(listView_Main.Columns(columnCounter).Text)
        Next columnCounter

        ' Now go through the select items and insert into the array list
        Dim selectedItem As ListViewItem
        Dim copyText As String = ""
        For Each selectedItem In listView_Main.SelectedItems
            ' Append the first column value (where the listview item is understood to reside)
            Dim itemText As String = columnHeaderList(0) & ": " & _
                                     selectedItem.Text

            ' Subitem 0 is the item's own text, so this loop starts at 1. Each row is expected to
            ' have at least as many subitems as there are columns. Example with columns Name and
            ' Size: "Name: a.txt | Size: 3".
            For subItemCounter As Integer = 1 To listViewColumnCount - 1
                ' Append all the other subitems (columns 1+)
                itemText = itemText & " | " & columnHeaderList(subItemCounter) & ": " & _
                            selectedItem.SubItems(subItemCounter).Text
            Next subItemCounter

            ' Make sure there is no trailing whitespace
            itemText = itemText.Trim
            copyText &= itemText & ControlChars.CrLf
        Next

        ' Last, make sure that any added blank lines are removed.  Note that this does not handle
        ' blank lines inserted in the form of a space.
        copyText = copyText.Trim(ControlChars.CrLf.ToCharArray())

        ' Now copy the text to the clipboard.
        Try
            Clipboard.SetText(copyText)
        Catch ex As Exception
            ' A clipboard failure is shown to the user rather than raised.
            MsgBox("Unable to copy that text to the clipboard", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
        End Try

        ' Lastly, make sure the listvew is focused so that the ctrl-c copy will work as well.
        listView_Main.Select()
    End Sub

    ''' <summary>
    ''' No columns are added here, so Copy does nothing until columns exist.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal dialogTitle As String, _
                   ByVal caption As String, _
                   ByVal itemCollection As ArrayList)
        InitializeComponent()

        Me.Text = dialogTitle
        Me.lbl_Caption.Text = caption

        addCollectionToList(itemCollection)
    End Sub

    ' AddCollectionToList expects a collection of listviewitems.  The first item contains the
    ' names of the listview columns (in subitems), while the actual listview items should be
    ' populated as for a listview control.
    Private Sub addCollectionToList(ByVal itemCollection As ArrayList)
        ' The collection must hold at least one item. Item 0 is the header row, and its subitem
        ' count sets the number of columns.
        Dim headerItem As ListViewItem = CType(itemCollection(0), ListViewItem)

        ' Add columns to listview based upon the first item in the collection
        Dim numColumns As Integer = headerItem.SubItems.Count
        Dim columnCounter As Integer
        For columnCounter = 0 To numColumns - 1
            listView_Main.Columns.Add(headerItem.SubItems(columnCounter).Text)
        Next columnCounter

        ' Remove the header item once done, so that no data in it is erroneously copied.
        itemCollection.RemoveAt(0)

        ' Add all of the items to the listview
        Dim itemStep As ListViewItem
        For Each itemStep In itemCollection
            listView_Main.Items.Add(itemStep)
        Next itemStep

        ' Set all of the columns to be as large as their longest item
        listView_Main.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub

    ''' <summary>
    ''' This runs only after a key-up or mouse click in the list, and Copy is disabled in the
    ''' designer until then.
    ''' </summary>
    Private Sub toggleButtons()
        ' If there are no items selected, then disable all buttons 
        If listView_Main.SelectedItems.Count > 0 Then
            Copy_Button.Enabled = True
        Else
            Copy_Button.Enabled = False
        End If
    End Sub

    Private Sub listView_Main_KeyUp(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.KeyEventArgs) Handles listView_Main.KeyUp
        toggleButtons()
    End Sub

    Private Sub listView_Main_MouseClick(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.MouseEventArgs) Handles listView_Main.MouseClick
        toggleButtons()
    End Sub
End Class
