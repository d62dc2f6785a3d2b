' Shows statistics for a scan stored in SQLite, reached through the shared connection cnn and the
' SQL helper. On load it fills text boxes with six scan times, the state name, the connection
' string and the file count, and sets the list's three columns. The files table is paged into
' ListView1: the page buttons and two key-press handlers change currentPageNum or limitListNum,
' then call loadFileResults, which recomputes maxPages and re-queries that page. ExportStatReport
' writes the same summary and every file row to a CSV file chosen through SaveFile.
Imports System.Math
Imports System.Data.SQLite
Imports System.IO
Public Class StatsForm
    ''' <summary>
    ''' One-based page shown in the list; the handlers keep it within 1..maxPages before each
    ''' reload.
    ''' </summary>
    Private currentPageNum As Integer = 1
    ''' <summary>
    ''' Recomputed on every loadFileResults call from totalFiles and limitListNum.
    ''' </summary>
    Private maxPages As Integer = 1
    ''' <summary>
    ''' Rows per page; txt_Limit only replaces it with a parsed value of 1 or more.
    ''' </summary>
    Private limitListNum As Integer = 50
    ''' <summary>
    ''' Set in the Load handler; until then maxPages works out to 0.
    ''' </summary>
    Private totalFiles As Int64 = 0

    Private Sub loadFileResults()
        ' Rounds the division up, so 120 files at 50 per page gives 2.4, which becomes 3 pages;
        ' zero files gives 0 pages.
        maxPages = Ceiling(totalFiles / limitListNum)

        '                  \/   CLEAR THE LIST   \/
        lbl_PageOf.Text = "Of " & maxPages
        txt_PageCurrent.Text = currentPageNum
        ListView1.Items.Clear()

        Dim cmd As SQLiteCommand = cnn.CreateCommand
        ' Builds SQLite's "LIMIT offset, count" form from integers, so page 3 at 50 per page reads
        ' "LIMIT 100, 50", which is rows 101 to 150 in rowid order.
        cmd.CommandText = "SELECT rowid,path,scanlength from files ORDER BY rowid " & _
                          "LIMIT " & (currentPageNum - 1) * limitListNum & ", " & limitListNum
        Dim reader As SQLiteDataReader = cmd.ExecuteReader(CommandBehavior.Default)

        Debug.WriteLine("pulling in old hits ..." & reader.FieldCount.ToString)
        Dim gothit As Boolean = False
        Dim next_i As Int32 = 0

        Try

            While reader.Read

                Dim key As String = ""
                Dim path As String = ""
                Dim time As String = ""

                Dim hit = New ListViewItem

                ' The rowid converts implicitly to text and serves as both the item key and its
                ' first column.
                key = reader.Item(0) 'rowid
                path = reader.Item(1) 'path
                ' A file the scan never reached has no scanlength (NULL), which reads as "".
                time = reader.Item(2).ToString 'scantime

                hit.Name = key
                hit.Text = key
                hit.SubItems.Add(path)
                hit.SubItems.Add(time)
                ListView1.Items.Add(hit)

                Debug.Print(path & " \ " & time & " \ ")

            End While
            cmd.Dispose()
            reader.Close()
            ' Runs after the page is loaded so the buttons reflect the maxPages just computed.
            checkButtonEnabling()
            ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
            ListView1.Refresh()
        Catch ex As Exception
            MsgBox("Exception!")
            Debug.Print(ex.ToString)
        End Try

    End Sub

    Private Sub checkButtonEnabling()
        ' On page 1 there is no earlier page; with no files maxPages is 0, so both buttons end up
        ' disabled.
        If currentPageNum <= 1 Then
            button_PrevPage.Enabled = False
        Else
            button_PrevPage.Enabled = True
        End If

        If currentPageNum >= maxPages Then
            button_NextPage.Enabled = False
        Else
            button_NextPage.Enabled = True
        End If
    End Sub

    Private Sub StatsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The helper's result is split on semicolons with empty pieces dropped, so exactly six
        ' non-empty values must remain.
        Dim timestring As String = SQL.GetAllScanTimes()
        Dim times As String() = timestring.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
        Debug.Print("TIMES.LENGTH = " & times.Length)

        For Each s As String In times
            Debug.Print(vbTab & ":" & s)
        Next s

        ' Positions are fixed: start, end, total, listing, processing, indexing.
        If times.Length = 6 Then
            txt_ScanStart.Text = times(0)
            txt_ScanEnd.Text = times(1)
            txt_ScanTotal.Text = times(2)
            txt_PreCalcListingTotal.Text = times(3)
            txt_PreCalcProcessingTotal.Text = times(4)
            txt_PreCalcIndexingTotal.Text = times(5)
        Else
            MsgBox("Error reading scan times. Exiting")
            Me.Close()
        End If

        Dim sName As String = SQL.GetStateInUse()
        If String.IsNullOrEmpty(sName) Then
            MsgBox("Error getting scan file name. Exiting")
            Me.Close()
        Else
            txt_ScanFileName.Text = sName
        End If

        txt_ConnectionString.Text = cnn.ConnectionString
        ' This count drives the page total in loadFileResults.
        totalFiles = SQL.countAllFiles()
        txt_Total.Text = totalFiles

        ' Three columns match the three values each row adds.
        ListView1.Columns.Clear()
        ListView1.Columns.Add("rowid")
        ListView1.Columns.Add("path")
        ListView1.Columns.Add("scan time")

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_Close.Click
        Me.Close()
    End Sub

    Private Sub button_ListTimes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_ListTimes.Click

        Call loadFileResults()

    End Sub

    Private Sub txt_Limit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Limit.KeyPress
        ' Backspace (8) passes; anything outside "0" to "9" (48 to 57) is swallowed, Enter
        ' included, before the Enter check below acts on it.
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If

        If e.KeyChar = Chr(13) Then
            e.Handled = True
            Dim n As Integer
            ' An empty box or 0 keeps the number of files per page it had.
            If Not Integer.TryParse(txt_Limit.Text, n) Or n < 1 Then
                txt_Limit.Text = limitListNum
                Return
            End If
            limitListNum = n
            ' Back to page 1, since the old page may lie past the new page count.
            currentPageNum = 1
            loadFileResults()
        End If
    End Sub

    Private Sub button_PrevPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles button_PrevPage.Click
        ' Reaching page 0 is prevented by checkButtonEnabling disabling this button on page 1.
        currentPageNum = currentPageNum - 1
        loadFileResults()
    End Sub

    Private Sub button_NextPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles button_NextPage.Click
        ' Likewise this button is disabled once the last page is shown.
        currentPageNum = currentPageNum + 1
        loadFileResults()
    End Sub
    Public Sub ExportStatReport()
        Dim m_file As String
        m_file = SaveFile("csv", "Comma Separated Values")


        ' SaveFile returns Nothing when the dialog is cancelled or aborted.
        If m_file Is Nothing Then
            MsgBox("No export file chosen.")
        Else
            Dim timeStart As String = ""
            Dim timeEnd As String = ""
            Dim timeScan As String = ""
            Dim timeListing As String = ""
            Dim timeProcessing As String = ""
            Dim timeIndexing As String = ""

            Dim timestring As String = SQL.GetAllScanTimes()
            Dim times As String() = timestring.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            Debug.Print("TIMES.LENGTH = " & times.Length)

            For Each s As String In times
                Debug.Print(vbTab & ":" & s)
            Next s

            If times.Length = 6 Then
                timeStart = times(0)
                timeEnd = times(1)
                timeScan = times(2)
                timeListing = times(3)
                timeProcessing = times(4)
                timeIndexing = times(5)
            Else
                MsgBox("Error reading scan times. Exiting")
                Me.Close()
            End If

            Dim m_fileWriter As StreamWriter
            ' Create empties a file chosen for overwriting; OpenWrite would leave its old tail.
            m_fileWriter = New StreamWriter(File.Create(m_file))

            ' Layout: a header row, metadata rows keyed 0 with "-, -, -" separators, then one line
            ' per file.
            m_fileWriter.WriteLine("rowid, path, scantime")
            ' The name and connection string are quoted so commas inside them stay in one field.
            m_fileWriter.WriteLine("0, FileName, """ & SQL.GetStateInUse() & """")
            m_fileWriter.WriteLine("0, ConnectionString, """ & cnn.ConnectionString & """")
            m_fileWriter.WriteLine("-, -, -")
            m_fileWriter.WriteLine("0, ScanStartTime, " & timeStart)
            m_fileWriter.WriteLine("0, ScanEndTime, " & timeEnd)
            m_fileWriter.WriteLine("-, -, -")
            m_fileWriter.WriteLine("0, FileListingTotal, " & timeListing)
            m_fileWriter.WriteLine("0, FileProcessingTotal, " & timeProcessing)
            m_fileWriter.WriteLine("0, IndexTotal, " & timeIndexing)
            m_fileWriter.WriteLine("0, ScanTotal, " & timeScan)
            m_fileWriter.WriteLine("-, -, -")

            Dim cmd As SQLiteCommand = cnn.CreateCommand
            ' The same query as the list view but without LIMIT, so every file is written.
            cmd.CommandText = "SELECT rowid,path,scanlength from files ORDER BY rowid "
            Dim reader As SQLiteDataReader = cmd.ExecuteReader(CommandBehavior.Default)

            Try

                While reader.Read

                    Dim key As String = ""
                    Dim path As String = ""
                    Dim time As String = ""

                    key = reader.Item(0) 'rowid
                    path = reader.Item(1) 'path
                    ' ToString turns a NULL scanlength into an empty field, as in the list.
                    time = reader.Item(2).ToString 'scantime

                    m_fileWriter.WriteLine(key & ", " & path & ", " & time)

                End While
                cmd.Dispose()
                reader.Close()
            Catch ex As Exception
                MsgBox("Exception writing to file!")
                Debug.Print(ex.ToString)
                ' The writer is closed before returning so the partial file is not left open.
                m_fileWriter.Close()
                Return
            End Try

            m_fileWriter.Close()
            MsgBox("Scan times Exported!")
        End If

    End Sub

    ''' <summary>
    ''' Returns the chosen path, or Nothing on Abort or Cancel; any other dialog result yields
    ''' FileName.
    ''' </summary>
    Private Function SaveFile(ByVal ext As String, ByVal text As String) As String
        'displays a "save file" dialog box and returns the selected file name (if a selection was made)

        Dim savedialog As New SaveFileDialog
        Dim videoroot As String = "C:\"
        Dim defaultdir As String = "C:\"
        Dim Path As String = ""

        ' With AddExtension off, the name is used as typed, without appending DefaultExt.
        savedialog.AddExtension = False
        savedialog.DefaultExt = "." & ext
        savedialog.Filter = text & " (*." & ext & ")|*." & ext
        savedialog.InitialDirectory = defaultdir
        savedialog.RestoreDirectory = True
        savedialog.Title = "Save file"

        Dim result As DialogResult = savedialog.ShowDialog
        ' Both comparisons are evaluated; either one means no file was chosen.
        If result = DialogResult.Abort Or result = DialogResult.Cancel Then
            Return Nothing
        End If

        Path = savedialog.FileName
        Return Path
    End Function

    Private Sub button_Export_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles button_Export.Click
        Call ExportStatReport()
    End Sub

    Private Sub txt_PageCurrent_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_PageCurrent.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If

        If e.KeyChar = Chr(13) Then
            e.Handled = True
            Dim m As Integer
            ' A failed parse leaves m at 0, which the lower clamp turns into page 1.
            Integer.TryParse(txt_PageCurrent.Text, m)
            ' A page past the end is clamped to the last page, so typing 9 with 3 pages loads page
            ' 3. An empty box or 0 loads page 1.
            If m > maxPages Then
                txt_PageCurrent.Text = maxPages
                m = maxPages
            End If
            If m < 1 Then
                txt_PageCurrent.Text = 1
                m = 1
            End If
            ' Already clamped, so loadFileResults receives a page number of at least 1.
            currentPageNum = m
            loadFileResults()
        End If
    End Sub
End Class
