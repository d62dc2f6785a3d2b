' Scans database and spreadsheet files for search-pattern matches by opening them through an OLE
' DB provider and passing their text to is_match; a ZIP/XML path matches text extracted elsewhere
' in a single pass. process_access and process_oledb first check the provider stored in
' FileTypeScanners.foundOLEDbProvider. When that provider is missing or unsuitable, or when
' opening or reading throws, they hand the file to FileTypeScanners.scan and return its result
' instead, unless that fallback also fails. Each table loop blocks on Module1.threadPause and
' stops once the BackgroundWorker has a cancellation pending. Matches collect in an ArrayList that
' is_match fills, and the cue strings tagged with table, column and row record where each match
' was found.
#Region "Imports"

Option Explicit On
Option Strict On
Option Infer Off

Imports System
Imports System.IO
Imports System.Text
Imports System.ComponentModel
Imports System.Net.Mail

Imports System.Data.OleDb

Imports BloomFilter
Imports spider4.TraceListeners
Imports spider4.AppSettings
Imports spider4.Module1
Imports spider4.SearchPatternObjects
Imports System.Threading

Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Imports System.Math

#End Region

Partial Module FileTypeScanners

#Region "OLE/Interop Methods"

#Region "Microsoft Office"

#Region "Microsoft Access"

    ''' <summary>
    ''' Reads every table and view of an Access database row by row and matches each row's joined
    ''' text, then matches each stored query's definition text. cue is the prefix of every location
    ''' tag. attachment and mbox_path are only passed on to scan, except that attachment also makes
    ''' pPath take the value of tologpath once the connection string is built.
    ''' </summary>
    Public Function process_access(ByVal pPath As String, ByVal tologpath As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs _
                          , Optional ByVal cue As String = "" _
                          , Optional ByVal attachment As Boolean = False _
                          , Optional ByVal mbox_path As String = "") As ArrayList

#Region "Preflight"

        Dim oleDbConnection_Access As OleDbConnection = Nothing
        Dim oleDbCommand_Access As OleDbCommand = Nothing
        Dim oleDbDataReader_Access As OleDbDataReader = Nothing

#If DEBUG Then
        Module1.sDebugPrint("process_access -> Started: " & pPath)
#End If

        Dim i, ii As Integer
        Dim tempCol As Integer = 0
        ' A run of more than 255 consecutive empty fields ends reading of the current table.
        ' tempCol is only reset by a non-empty field, so the run is counted across row boundaries
        ' and across tables.
        Dim maxNullCol As Integer = 255
        Dim matchHolder As New ArrayList
        Dim matchCue As String = ""
        ' This one variable is handed to every is_match call in this method, so it is shared by
        ' all tables and all query definitions of the file.
        Dim lastMatchCue As String = ""
        ' Keeps the physical path passed in. pPath may be overwritten with tologpath for
        ' attachments, and the scan fallback must still open the real file.
        Dim pathToUse As String = pPath
        Dim processRows As New Text.StringBuilder
        Dim connectionString As String = ""
        Dim dr As DataRow
        Dim tablename As String
        Dim tableType As String
        Dim isLinkedTable As Boolean

        ''preflight
#If DEBUG Then
        Module1.sDebugPrint("process_access -> crafting connection string: " & IntPtr.Size)
#End If
        Dim tmpConnectionProvider As String = FileTypeScanners.foundOLEDbProvider
        Dim tmpExtension As String = System.IO.Path.GetExtension(pPath)
        ' An empty provider name means no registered provider was found. The file then goes to
        ' scan with True as the last argument, and scan's list is returned as this method's
        ' result.
        If tmpConnectionProvider = "" Or String.IsNullOrEmpty(tmpConnectionProvider) Then 'we could not find a registered provider for OLEDB connections
            Try
#If DEBUG Then
                Module1.sDebugPrint("process_access -> connection string -> unable to find registered oledb provider. shunting to scan.")
#End If
                LogHandler.notice_send(MessageType.notice, pPath, "shunting to scan(func), (process_access -> can't find registered ole provider): " & cue, False, worker)
                Dim scan_temp_holder As New ArrayList
                scan_temp_holder = FileTypeScanners.scan(pathToUse, pPath, worker, e, cue, attachment, mbox_path, True)
                Return scan_temp_holder
            Catch ex As Exception
#If DEBUG Then
                Module1.sDebugPrint("process_access -> connection string -> shunt -> exception shunting to scan(): " & ex.ToString())
#End If
                LogHandler.notice_send(MessageType.notice, pPath, "unable to scan, (process_access -> no registered ole provider -> shunt failed)", False, worker)
                Return matchHolder
            End Try

        ElseIf tmpConnectionProvider.Contains("Microsoft.Jet.OLEDB") And tmpExtension = ".accdb" Then
            'we found a registered ole db provider, but it's going to throw a fit
            'because the access file is 2007/2010+ version (.accdb)...sigh
            Try
#If DEBUG Then
                Module1.sDebugPrint("process_access -> connection string -> Microsoft JET OLEDb Provider unable to open Microsoft Access ACCDB files. shunting to scan.")
#End If
                LogHandler.notice_send(MessageType.notice, pPath, "warning, Microsoft JET OLEDb Provider unable to open Microsoft Access ACCDB files. Install the appropriate ACE (Microsoft Access Database Engine) OLEDb Provider from microsoft.com." & cue, False, worker)
                LogHandler.notice_send(MessageType.notice, pPath, "shunting to scan(func), (process_access -> Microfot JET OLEDb Provider unable to open Microsoft Access ACCDB files. shunting to scan): " & cue, False, worker)
                Dim scan_temp_holder As New ArrayList
                scan_temp_holder = FileTypeScanners.scan(pathToUse, pPath, worker, e, cue, attachment, mbox_path, True)
                Return scan_temp_holder
            Catch ex As Exception
#If DEBUG Then
                Module1.sDebugPrint("process_access -> connection string -> shunt -> exception shunting to scan(): " & ex.ToString())
#End If
                LogHandler.notice_send(MessageType.notice, pPath, "unable to scan, (process_access -> no compatible ole provider -> shunt failed)", False, worker)
                Return matchHolder
            End Try

        Else
            ' The connection string holds only the provider and the data source. The physical path
            ' is built in before pPath can be replaced below.
            connectionString = "Provider=" & tmpConnectionProvider & ";Data Source=" & pPath & ""
#If DEBUG Then
            Module1.sDebugPrint("process_access -> connection string built: " & connectionString)
#End If
            If attachment Then
                ' From here on pPath is the logical location used in log notices and passed as
                ' scan's second argument. The connection already points at the physical file.
                pPath = tologpath
            End If
        End If

#End Region

#Region "INIT"

#If DEBUG Then
        Module1.sDebugPrint("process_access -> establishing connection")
#End If

        Try
#End Region

            oleDbConnection_Access = New OleDbConnection(connectionString)
            oleDbConnection_Access.Open()

            ' Without restrictions the Tables schema lists every table-like object, and its
            ' TABLE_TYPE column drives the filter below.
            Dim infoSchema As DataTable = oleDbConnection_Access.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, Nothing)

#If DEBUG Then
            Module1.sDebugPrint("process_access -> entering read loop for tables...")
#End If

            For i = 0 To infoSchema.Rows.Count - 1

#Region "LoopProlog"

                ' Blocks until the shared pause handle is set, so a paused scan stops between
                ' tables.
                Module1.threadPause.WaitOne(Timeout.Infinite)

                If worker.CancellationPending Then
                    Exit For
                End If

                dr = infoSchema.Rows(i)
                tablename = dr("TABLE_NAME").ToString()
                tableType = dr("TABLE_TYPE").ToString()
                isLinkedTable = tableType.Contains("LINK")

                ' Only entries whose type is exactly TABLE or VIEW are read. System entries, and
                ' any type containing LINK, are skipped.
                If tableType <> "TABLE" And tableType <> "VIEW" Then
                    Continue For
                End If

#End Region

                ' Brackets quote the name, and a closing bracket inside it is doubled: a name a]b
                ' becomes [a]]b].
                oleDbCommand_Access = New OleDbCommand("SELECT * FROM [" & tablename.Replace("]", "]]") & "]", oleDbConnection_Access)
                oleDbDataReader_Access = oleDbCommand_Access.ExecuteReader()

                ' And does not short-circuit, so Read runs on each pass before the cancellation
                ' flag is tested.
                While oleDbDataReader_Access.Read() And Not worker.CancellationPending
                    For ii = 0 To oleDbDataReader_Access.FieldCount - 1

                        ' DBNull.Value.ToString() returns an empty string, so null fields count
                        ' toward the empty-field run just like empty text.
                        If oleDbDataReader_Access.GetValue(ii).ToString() <> String.Empty Then
                            tempCol = 0
                            processRows.Append(oleDbDataReader_Access.GetValue(ii).ToString())
                            processRows.Append(" ")
                        Else
                            tempCol = tempCol + 1
                        End If

                    Next
                    'nullhit rule
                    If tempCol > maxNullCol Then
                        ' Leaving here skips both the match and the reset below, so this row's
                        ' text stays in processRows.
                        Exit While
                    End If

                    ' Rows from a view are tagged as query results. That keeps them apart from the
                    ' same view's definition text, which is matched in the second pass.
                    If tableType = "TABLE" Then
                        matchCue = cue & "<table>" & tablename & "</table>"
                    ElseIf tableType = "VIEW" Then
                        matchCue = cue & "<query>" & tablename & " (Results)</query>"
                    Else
                        matchCue = cue & "<table>" & tablename & "</table>"
                    End If

                    ' Each row is matched on its own: fields "Ann", null and "42" give the text
                    ' "Ann 42 ". The return value is not used; matches reach the caller through
                    ' matchHolder.
                    If is_match(processRows.ToString(), tologpath, matchHolder, matchCue, lastMatchCue, Nothing) Then

                    End If

                    ' Clears the builder so the next row starts with empty text.
                    processRows.Length = 0
                End While
                ' The reader is closed before the next table's command runs. An OleDbConnection
                ' allows only one open data reader at a time.
                oleDbCommand_Access.Dispose()
                oleDbDataReader_Access.Close()
            Next
#If DEBUG Then
            Module1.sDebugPrint("process_access -> exiting read loop for tables")
#End If

            'process Queries
            Dim infoSchemaQueries As DataTable = oleDbConnection_Access.GetOleDbSchemaTable(OleDbSchemaGuid.Views, Nothing)

#If DEBUG Then
            Module1.sDebugPrint("process_access -> entering read loop for query definitions...")
#End If

            ' Second pass: each entry of the Views schema has its VIEW_DEFINITION text matched
            ' once, tagged with "(Definition)".
            For i = 0 To infoSchemaQueries.Rows.Count - 1

#Region "LoopProlog"

                Module1.threadPause.WaitOne(Timeout.Infinite)

                If worker.CancellationPending Then
                    Exit For
                End If

                dr = infoSchemaQueries.Rows(i)
                tablename = dr("TABLE_NAME").ToString()
                Dim viewdefinition As String = dr("VIEW_DEFINITION").ToString()

#End Region

                matchCue = cue & "<query>" & tablename & "(Definition)</query>"
                If is_match(viewdefinition, tologpath, matchHolder, matchCue, lastMatchCue, Nothing) Then

                End If

            Next

            oleDbConnection_Access.Close()

        Catch ex As Exception
#If DEBUG Then
            Module1.sDebugPrint("process_access -> general exception: " & ex.ToString())
#End If
            'try to shunt to scan()
            Try
                Try

                    ' Cleanup runs before the fallback. Any exception raised while closing,
                    ' including from a connection that was never created, is caught by the inner
                    ' handler so the fallback still runs.
                    If oleDbCommand_Access IsNot Nothing Then oleDbCommand_Access.Dispose()
                    If oleDbDataReader_Access IsNot Nothing Then oleDbDataReader_Access.Close()
                    oleDbConnection_Access.Close()

                Catch ex2 As Exception
#If DEBUG Then
                    Module1.sDebugPrint("process_access -> general exception -> exception closing connection: " & ex2.ToString())
#End If
                End Try
#If DEBUG Then
                Module1.sDebugPrint("process_access -> shunting to scan(function)")
#End If
                LogHandler.notice_send(MessageType.notice, pPath, "shunting to scan(func), process_access: " & cue, False, worker)
#Region "useWrapper_scan"
                Dim scan_temp_holder As New ArrayList
                ' The scan result replaces any matches already gathered in matchHolder before the
                ' exception.
                scan_temp_holder = FileTypeScanners.scan(pathToUse, pPath, worker, e, cue, attachment, mbox_path, True)
                Return scan_temp_holder
#End Region

            Catch ex2 As Exception
#If DEBUG Then
                Module1.sDebugPrint("process_access -> exception shunting to scan(function): " & ex2.ToString())
#End If
                ' After a failed fallback, control falls through and the method returns whatever
                ' matchHolder gathered before the exception.
                LogHandler.notice_send(MessageType.notice, pPath, "unable to scan, (process_access -> gen exception -> shunt failed): " & cue, False, worker)
            End Try
        End Try
#If DEBUG Then
        Module1.sDebugPrint("process_access -> exiting...")
#End If
        Return matchHolder

    End Function


#End Region

#End Region

#Region "Other-Formats"

    ''' <summary>
    ''' Matches the text that GetZIPXMLContent extracts from the file in a single is_match call,
    ''' tagged only with cue. An empty result is treated as a failure to read the file.
    ''' </summary>
    Public Function process_zipxml(ByVal pPath As String, ByVal tologpath As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs _
                                   , Optional ByVal cue As String = "" _
                                   , Optional ByVal attachment As Boolean = False _
                                   , Optional ByVal mbox_path As String = "") As ArrayList

#Region "preflight"
#If DEBUG Then

        Module1.sDebugPrint("process_zipxml -> starting -> matching against zipxmlcontent: " & pPath)

#End If

        Dim zipXMLMatchHolder As New ArrayList

        Dim processString As String = FileTypeScanners.GetZIPXMLContent(pPath, worker)
        ' Empty extracted text is logged as unscannable and returns an empty list, without any
        ' fallback to scan.
        If processString = "" Then
#If DEBUG Then

            Module1.sDebugPrint("process zipxml -> unable to get zipxmltext content. aborting.")

#End If
            LogHandler.notice_send(MessageType.notice, pPath, "unable to scan, (process_zipxml -> unable to get zipxmlcontent)", False, worker)
            Return zipXMLMatchHolder
        End If
#End Region

        ' Unlike the database scanners, no lastMatchCue is passed here, so every match carries the
        ' same cue.
        If is_match(processString, tologpath, zipXMLMatchHolder, cue, Nothing, Nothing) Then
            'pass
        End If

#If DEBUG Then

        Module1.sDebugPrint("process_zipxml -> exiting...")

#End If

        Return zipXMLMatchHolder
    End Function 'process_zipxml thru is_match()

#Region "Microsoft Office"

#Region "Microsoft Excel"

    ''gutted. rules dictate oledb works on excel. odbc versions do series metadata.
    Public Function process_oledb(ByVal pPath As String, ByVal tologpath As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs _
                                  , ByVal cs As String _
                                  , Optional ByVal cue As String = "" _
                                  , Optional ByVal attachment As Boolean = False _
                                  , Optional ByVal mbox_path As String = "") As ArrayList

#Region "preflight"

        ' Generic OLE DB scanner used for spreadsheets. It reads each sheet whose schema name ends
        ' in $', $ or :, and matches each header name and each non-empty cell on its own, with
        ' column and row tags. It uses the same provider checks and scan fallbacks as
        ' process_access. A match that sets shouldWeDitchFile stops the whole file.
        Dim i, ii As Integer
        Dim tempCol As Integer = 0
        ' Same empty-field rule as in process_access. The counter is shared by the header pass,
        ' the data rows and all sheets.
        Dim maxNullCol As Integer = 255
        Dim matchHolder As New ArrayList
        Dim pathToUse As String = pPath
        ' Set only for the .xls extension. It selects the header pass, lettered column names and
        ' the +1 row offset below.
        Dim isExcel As Boolean = False

#If DEBUG Then

        Module1.sDebugPrint("process_oledb -> started : " & tologpath)

#End If

        Dim infoSchema As New DataTable

#If DEBUG Then

        Module1.sDebugPrint("process_oledb -> crafting connection string: " & IntPtr.Size)

#End If
        ''preflight
        Dim tmpConnectionProvider As String = FileTypeScanners.foundOLEDbProvider
        Dim connectionString As String = ""
        ' No registered provider: the file goes straight to scan, and scan's result is returned.
        If tmpConnectionProvider = "" Or String.IsNullOrEmpty(tmpConnectionProvider) Then 'we could not find a registered provider for OLEDB connections
            Try
#If DEBUG Then
                Module1.sDebugPrint("process_oledb -> connection string -> unable to find registered oledb provider. shunting to scan.")
#End If
                LogHandler.notice_send(MessageType.notice, pPath, "shunting to scan(func), (process_oledb -> can't find registered ole provider): " & cue, False, worker)
                Dim scan_temp_holder As New ArrayList
                scan_temp_holder = FileTypeScanners.scan(pathToUse, pPath, worker, e, cue, attachment, mbox_path, True)
                Return scan_temp_holder
            Catch ex As Exception
#If DEBUG Then
                Module1.sDebugPrint("process_oledb -> connection string -> shunt -> exception shunting to scan(): " & ex.ToString())
#End If
                LogHandler.notice_send(MessageType.notice, pPath, "unable to scan, (process_oledb -> no registered ole provider -> shunt failed)", False, worker)
                Return matchHolder
            End Try
        Else
            connectionString = "Provider=" & tmpConnectionProvider & ";Data Source=" & pPath & ""
            ' Here the extension is lowercased before comparison. HDR=Yes makes the provider treat
            ' the first sheet row as column names, which is why the header pass below reads those
            ' names as row 1.
            If System.IO.Path.GetExtension(pPath).ToLower() = ".xls" Then
#If DEBUG Then
                Module1.sDebugPrint("process_oledb -> .xls = true")
#End If
                connectionString += ";Extended Properties=""Excel 8.0;HDR=Yes"";"
                isExcel = True
            End If
#If DEBUG Then
            Module1.sDebugPrint("process_oledb -> conneciton string built: " & connectionString)
#End If
            If attachment Then
                ' As in process_access, pPath becomes the logical path for notices, while
                ' pathToUse still holds the physical file.
                pPath = tologpath
            End If
        End If


#End Region

#Region "INIT"
        'set up the DataReader and such..then get into a naming system closer to access table/column names

#If DEBUG Then

        Module1.sDebugPrint("process_oledb -> Opening OLEDB Connection")

#End If

        Dim infoSchema00 As New DataTable
        Dim dbConnection As New OleDbConnection
        Try

            dbConnection = New OleDbConnection(connectionString)
            dbConnection.Open()
            infoSchema00 = dbConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, Nothing)
        Catch ex As Exception
#If DEBUG Then

            Module1.sDebugPrint("process_oledb -> Exception in ConnectionOpen/SchemaGet: " & ex.ToString())

#End If
            'if we got here, the open/connect failed.
            Try

                ' Releases the schema table and connection before falling back, so the file is no
                ' longer held open by this connection when scan reads it.
                infoSchema00.Dispose()
                dbConnection.Close()

            Catch ex2 As Exception
#If DEBUG Then

                Module1.sDebugPrint("process_oledb -> Exception in Exception in Closing connection/schema: " & ex2.ToString())

#End If
            End Try

            'shunt to scan() here
            Try
#If DEBUG Then

                Module1.sDebugPrint("process_oledb -> Attempting to shunt to scan(function)")

#End If
                LogHandler.notice_send(MessageType.notice, pPath, "shunting to scan(func), (process_oledb -> ConnectionOpenException) : " & cue, False, worker)
#Region "useWrapper_scan"
                Dim scan_temp_holder As New ArrayList
                ' The scan result is returned in place of this method's empty list.
                scan_temp_holder = FileTypeScanners.scan(pathToUse, pPath, worker, e, cue, attachment, mbox_path, True)
                Return scan_temp_holder
#End Region
            Catch ex2 As Exception
#If DEBUG Then

                Module1.sDebugPrint("process_oledb -> Exception shunting to scan(func): " & ex2.ToString())

#End If
                LogHandler.notice_send(MessageType.notice, pPath, "unable to scan, (process_oledb -> ConnectionOpenException -> shunt failed): " & cue, False, worker)
            End Try

            'if we got here, the try to shunt to scan() failed
            Return matchHolder
        End Try

        ' Created up front so that Dispose in the read-loop handler never acts on Nothing.
        Dim dbCommand As New OleDbCommand
        Dim dbDataReader As OleDbDataReader = Nothing
        Try

            ' The builder starts with a single space, so the first matched text carries a leading
            ' space. Each reset below empties it completely.
            Dim processRows As New Text.StringBuilder(" ", 1024)
            Dim lastMatchCue As String = ""
            Dim matchCue As String = cue

#If DEBUG Then

            Module1.sDebugPrint("process ole_db -> entering read loop")

#End If
            For i = 0 To infoSchema00.Rows.Count - 1


#Region "LoopProlog"
                Module1.threadPause.WaitOne(Timeout.Infinite)

                If worker.CancellationPending Then
                    Exit For
                End If

                Dim dr As DataRow = infoSchema00.Rows(i)

                Dim tableName0 As String = dr("TABLE_NAME").ToString() 'a table in a database. Sheet in an excel file


                ' Schema names double an embedded single quote, so 'Bob''s$' becomes 'Bob's$'
                ' before it is used in the query.
                tableName0 = tableName0.Replace("''", "'")
                ' Only names ending in $', $ or : are read. Jet lists Excel worksheets with a
                ' trailing $, and quotes the name when it contains spaces. Every other schema
                ' entry is skipped, and its reader is never opened.
                If tableName0.EndsWith("$'") Or tableName0.EndsWith("$") Or tableName0.EndsWith(":") Then
#End Region
                    ''tablename0 has protected/illegal characters? add ['tableName0'] for everything.
                    dbCommand = New OleDbCommand("SELECT * FROM [" & tableName0.Replace("]", "]]") & "]", dbConnection)
                    dbDataReader = dbCommand.ExecuteReader()
                    Dim extra_excel_header_pass As Boolean = False
                    Dim my_tempfieldname0 As String
                    ' Counts data rows from 1, adding one after each row is fully processed.
                    Dim rowcounter As Integer = 1
#If DEBUG Then
                    System.Diagnostics.Debug.Print("process_oledb -> scanning table: '" + tableName0 + "'")
#End If

                    ' An empty sheet jumps straight to the label that disposes the command and
                    ' closes the reader.
                    If Not dbDataReader.HasRows Then
                        GoTo closeconnection
                    End If

#If DEBUG Then
                    System.Diagnostics.Debug.Print("       HAS ROWS = TRUE")
#End If

                    While dbDataReader.Read() And Not worker.CancellationPending

                        ' Runs once per sheet, on the first successful Read and before that row's
                        ' values. With HDR=Yes, GetName returns the header cell texts.
                        If isExcel And Not extra_excel_header_pass Then
                            For ii = 0 To dbDataReader.FieldCount - 1
                                my_tempfieldname0 = dbDataReader.GetName(ii).ToString
                                If my_tempfieldname0 <> String.Empty Then
                                    tempCol = 0
                                    processRows.Append(my_tempfieldname0)
                                    processRows.Append(" ")
#If DEBUG Then
                                    System.Diagnostics.Debug.Print("           0Row " + rowcounter.ToString + ", 0Column & " + ii.ToString + "(" + my_tempfieldname0 + "): " + processRows.ToString)
#End If
                                    ' Left drops the last character of the sheet name: "Sheet1$"
                                    ' gives "Sheet1", and "'My Sheet$'" gives "'My Sheet$".
                                    ' getXLSColumnName takes a one-based index, hence ii + 1.
                                    matchCue = cue + "<table>" + Left(tableName0, Len(tableName0) - 1) + "</table>" + "<colmn>" + Module1.getXLSColumnName(ii + 1) + "</colmn>" + "<irows>" + rowcounter.ToString + "</irows>"
                                    If is_match(processRows.ToString(), tologpath, matchHolder, matchCue, lastMatchCue, Nothing) Then
                                        If searchPatternHolder.shouldWeDitchFile Then
                                            GoTo goodbye
                                        End If
                                    End If
                                    ' Each header name is matched alone, so the builder is cleared
                                    ' after every non-empty name.
                                    processRows.Length = 0 'RESET ACCUM STRING
                                Else
                                    tempCol = tempCol + 1
                                End If
                            Next
                            extra_excel_header_pass = True
                        End If

                        ' Each non-empty cell is matched separately. This differs from
                        ' process_access, which matches a whole row's joined text.
                        For ii = 0 To dbDataReader.FieldCount - 1

                            If dbDataReader.GetValue(ii).ToString() <> String.Empty Then
                                tempCol = 0
                                processRows.Append(dbDataReader.GetValue(ii).ToString())
                                processRows.Append(" ")
#If DEBUG Then
                                System.Diagnostics.Debug.Print("           Row " + rowcounter.ToString + ", Column & " + ii.ToString + "(" + dbDataReader.GetName(ii) + "): " + processRows.ToString)
#End If
                                Dim tempcolumnname0 As String
                                If isExcel Then
                                    tempcolumnname0 = Module1.getXLSColumnName(ii + 1)
                                Else
                                    ' For non-Excel sources the field name loses its first
                                    ' character: a field named "X12" is tagged "12".
                                    tempcolumnname0 = Right(dbDataReader.GetName(ii), Len(dbDataReader.GetName(ii)) - 1)
                                End If
                                ' Excel rows are reported as rowcounter + 1 because the header
                                ' occupies sheet row 1: the first data row, column A, is tagged
                                ' with getXLSColumnName(1) and row 2. Other sources report
                                ' rowcounter as is.
                                matchCue = cue _
                                            + "<table>" + Left(tableName0, Len(tableName0) - 1) _
                                            + "</table>" _
                                            + "<colmn>" _
                                            + tempcolumnname0 _
                                            + "</colmn>" _
                                            + "<irows>" + If(isExcel, (rowcounter + 1).ToString, rowcounter.ToString) + "</irows>"
                                If is_match(processRows.ToString(), tologpath, matchHolder, matchCue, lastMatchCue, Nothing) Then
                                    If searchPatternHolder.shouldWeDitchFile Then
                                        GoTo goodbye
                                    End If
                                End If
                                processRows.Length = 0 'RESET ACCUM STRING
                            Else
                                tempCol = tempCol + 1
                            End If

                        Next

                        ''nullhit rule
                        If tempCol > maxNullCol Then
                            ' Same empty-field rule as in process_access: more than 255
                            ' consecutive empty cells ends this sheet.
                            Exit While
                        End If
                        rowcounter += 1
                    End While
' Reached from the normal loop end, the empty-sheet jump and the ditch jump alike, so the command
' and reader are always released before the next sheet.
goodbye:
closeconnection:
                    dbCommand.Dispose()
                    dbDataReader.Close()
                End If
                ' Repeats the ditch test at sheet level so that no further sheets are opened after
                ' a match marked the file to be dropped.
                If searchPatternHolder.shouldWeDitchFile Then
                    Exit For
                End If

            Next
            ' Closed only after all sheets have been read.
            dbConnection.Close()

        Catch ex As Exception
#If DEBUG Then

            Module1.sDebugPrint("process_oledb -> exception in read loop: " & ex.ToString())

#End If
            'closing oledbConnectoin/schema here. we need to do it because we'll probably be shunting to scan.
            Try
                ' Releases everything before the fallback. Failures here are logged, and the
                ' fallback is still attempted.
                dbCommand.Dispose()
                ' dbDataReader is Nothing if the failure came before the first ExecuteReader, so it
                ' is only closed when it was assigned.
                If dbDataReader IsNot Nothing Then dbDataReader.Close()
                dbConnection.Close()
#If DEBUG Then

                Module1.sDebugPrint("process_oledb -> dbCommand/Reader/Connection closed")

#End If
            Catch ex3 As Exception
#If DEBUG Then

                Module1.sDebugPrint("process_oledb -> exception in read loop -> exception closing dbCommand/Reader/Connection: " & ex3.ToString())

#End If
                LogHandler.notice_send(MessageType.notice, pPath, "Close Failed, (process_oledb -> exception in read loop -> close failed): " & cue, False, worker)
            End Try
            'try to shunt to scan()
            Try
#If DEBUG Then

                Module1.sDebugPrint("process_oledb -> attempting to shunt to scan(function)")

#End If
                LogHandler.notice_send(MessageType.notice, pPath, "shunting to scan(func), (process_oledb -> exception in read loop): " & cue, False, worker)
#Region "useWrapper_scan"
                Dim scan_temp_holder As New ArrayList
                ' Matches already collected in matchHolder are discarded in favour of scan's
                ' result.
                scan_temp_holder = FileTypeScanners.scan(pathToUse, pPath, worker, e, cue, attachment, mbox_path, True)
                Return scan_temp_holder
#End Region

            Catch ex2 As Exception
#If DEBUG Then

                Module1.sDebugPrint("process_oledb -> exception in shunt attempt: " & ex2.ToString())

#End If
                ' If the fallback also fails, the partial matchHolder is returned at the end of
                ' the method.
                LogHandler.notice_send(MessageType.notice, pPath, "unable to scan, (process_oledb -> shunt failed): " & cue, False, worker)
            End Try

        End Try

#End Region

        Return matchHolder

    End Function

    ''' <summary>
    ''' Older Excel scanner that uses a fixed Jet 4.0 connection with HDR=No, so header rows are
    ''' read as ordinary data. It joins the non-empty cells of every sheet into one string and
    ''' matches that once, so matches carry only cue and no location.
    ''' </summary>
    Public Function process_excel(ByVal pPath As String, ByVal tologpath As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs _
                                  , Optional ByVal cue As String = "") As ArrayList

#Region "OLD - Depricated"

        Dim i, ii As Integer
        Dim tempCol As Integer = 0
        Dim maxNullCol As Integer = 255
        Dim matchHolder As New ArrayList
        Dim tablename As String = ""

        Dim dtZero As DataTable = New DataTable()
        ' Built outside the Try so that the Close after the handler always has a connection to
        ' close.
        Dim oleDbConnection_Excel As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & pPath & ";Extended Properties=""Excel 8.0;HDR=No;IMEX=1""")

        ' Debug notices are written only when the debug command-line option is set.
        If CBool(MyArgs(ArgOpts.debug)) Then LogHandler.WLogDebug("Opened JET/OLE connection to Excel")

        Try
            Dim oleDbDataReader_Excel As OleDbDataReader
            Dim oleDbCommand_Excel As OleDbCommand
            Dim infoSchema As DataTable
            Dim dr As DataRow

            oleDbConnection_Excel.Open()
            infoSchema = oleDbConnection_Excel.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, Nothing)

            ' The builder is never cleared inside the loops, so the text of all sheets accumulates
            ' for the single match below.
            Dim processRows As New Text.StringBuilder(" ", 1024)
            ' No name filter here: every entry in the Tables schema is read.
            For i = 0 To infoSchema.Rows.Count - 1
                Module1.threadPause.WaitOne(Timeout.Infinite)
                If worker.CancellationPending Then
                    Exit For
                End If
                dr = infoSchema.Rows(i)
                tablename = dr("TABLE_NAME").ToString()
                ' Same bracket quoting as process_access, so a ] in a sheet name is doubled.
                oleDbCommand_Excel = New OleDbCommand("SELECT * FROM [" & tablename.Replace("]", "]]") & "]", oleDbConnection_Excel)

                oleDbDataReader_Excel = oleDbCommand_Excel.ExecuteReader()

                While oleDbDataReader_Excel.Read() And Not worker.CancellationPending
                    For ii = 0 To oleDbDataReader_Excel.FieldCount - 1

                        If oleDbDataReader_Excel.GetValue(ii).ToString() <> String.Empty Then
                            tempCol = 0
                            processRows.Append(oleDbDataReader_Excel.GetValue(ii).ToString())
                            processRows.Append(" ")

                        Else
                            tempCol = tempCol + 1
                        End If

                    Next

                    ''nullhit rule
                    If tempCol > maxNullCol Then
                        ' The run of empty cells carries across rows and sheets here as well, so
                        ' more than 255 of them in a row ends the current sheet.
                        Exit While
                    End If
                End While

                oleDbCommand_Excel.Dispose()
                ' Closing the reader before the next sheet's command keeps to one open reader per
                ' connection.
                oleDbDataReader_Excel.Close()

            Next

            ' tologpath is given as pPath here, so matches are logged under the physical file
            ' path.
            If is_match(processRows.ToString(), pPath, matchHolder, cue, Nothing, Nothing) Then
                ' The connection is closed again after the Try. Calling Close on an already closed
                ' OleDbConnection does nothing, so both paths end with it closed.
                oleDbConnection_Excel.Close()
            End If
        Catch ex As Exception

            Debug.Print(ex.ToString())
            ' Exceptions are only logged, and the method then returns an empty list, because
            ' is_match runs only after every sheet has been read.
            If CBool(MyArgs(ArgOpts.debug)) Then LogHandler.WLogDebug("process_excel exception: " & ex.ToString())

        End Try
        oleDbConnection_Excel.Close()
        If CBool(MyArgs(ArgOpts.debug)) Then LogHandler.WLogDebug("JET/OLE connection closed.")

        ' Holds the matches from the single whole-workbook pass, or nothing if reading failed.
        Return matchHolder

#End Region

    End Function 'process_excel()
#End Region

#End Region


#End Region

#End Region

End Module
