''' <summary>
''' Publishes an update through a wizard form. The user picks a key file, a source folder and a
''' publishing folder, and those paths are held in KeyFile, SourceDir and DestDir for the Finish
''' handler to read. Finish first writes a password-protected SQLite manifest, manifest.ss3, into
''' the publishing folder, with one row per top-level source file giving its name, SHA1 and a shared
''' timestamp. A file named entropy is handled differently: its Base64 content goes into a separate
''' table. Only after the manifest is closed are the other files copied, and a failure at either
''' stage deletes the manifest and stops.
''' </summary>
Public Class CreateUpdates
    ''' <summary>
    ''' Next adds one to this counter and Back takes one away, and its only use is the debug output.
    ''' </summary>
    Private CurrentStep As Integer
    Private KeyFile As String = "" 'File containing Entropy key
    Private SourceDir As String = "" 'Folder containing new files
    Private DestDir As String = "" 'Publishing directory

    Private Sub WizardControl1_CancelButtonClick(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles WizardControl1.CancelButtonClick
        Me.Close()
    End Sub

    Private Sub WizardControl1_BackButtonClick(ByVal sender As Object, _
        ByVal e As System.ComponentModel.CancelEventArgs) Handles WizardControl1.BackButtonClick
        CurrentStep -= 1
    End Sub

    Private Sub WizardControl1_NextButtonClick(ByVal sender As Object, _
        ByVal tArgs As WizardBase.GenericCancelEventArgs(Of WizardBase.WizardControl)) Handles WizardControl1.NextButtonClick
        ' The counter is raised before the path check, so it grows on every Next click whatever
        ' the paths hold.
        CurrentStep += 1
        Debug.WriteLine("Current Step: " + CurrentStep.ToString)


        If (IO.File.Exists(Me.KeyFile) And _
            IO.Directory.Exists(Me.SourceDir) And _
            IO.Directory.Exists(DestDir)) Then
        Else
        End If
    End Sub

    Private Sub WizardControl1_FinishButtonClick(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles WizardControl1.FinishButtonClick
        Me.Cursor = Cursors.WaitCursor

        ' The password comes from the key file, so the manifest can only be opened with the same
        ' key file that produced it.
        Dim pword As String = SQL.GenerateDBPassword(Me.KeyFile)
        Dim fkey(1024 / 8) As Byte 'Not really a key right now

        Dim pstr As String = ""
        Dim files() As String
        Dim nFile As String = Me.DestDir + "\" + "manifest.ss3"
        ' Every row written in this run gets this single timestamp, so all files in one publish
        ' share the same mtime.
        Dim MTIME As String = Date.Now.ToString
        Dim manifestCnn As SQLite.SQLiteConnection

        Try
            ' A manifest left by an earlier run is replaced rather than added to.
            IO.File.Delete(nFile)
            ' SetPassword is called before Open, so the new database file is created encrypted
            ' with pword.
            manifestCnn = New SQLite.SQLiteConnection("Data Source=" + nFile)
            manifestCnn.SetPassword(pword)
            manifestCnn.Open()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error creating manifest.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
            Exit Sub
        End Try

        Dim cmd As SQLite.SQLiteCommand = manifestCnn.CreateCommand
        cmd.CommandText = "CREATE TABLE manifest ([file] TEXT, [SHA1] TEXT, [mtime] TEXT)"
        cmd.ExecuteNonQuery()
        cmd.CommandText = "CREATE TABLE entropy ([blob] TEXT, [SHA1] TEXT, [mtime] TEXT)"
        cmd.ExecuteNonQuery()

        ' GetFiles with no search option lists only the top folder, so files in subfolders are
        ' neither recorded nor copied.
        files = IO.Directory.GetFiles(Me.SourceDir)
        For i As Integer = 0 To files.Length - 1
            ' Only the bare names are kept, so the manifest records names relative to the folder
            ' rather than the publisher's full paths.
            files(i) = IO.Path.GetFileName(files(i))
        Next
        For Each thefile As String In files
            Dim SHA As String = LogHandler.FileSHA1(Me.SourceDir + IO.Path.DirectorySeparatorChar + thefile)

            ' The match ignores case, so "Entropy" or "ENTROPY" also goes into the entropy table
            ' instead of the manifest table.
            If thefile.ToLower = "entropy" Then
                cmd.CommandText = "INSERT into entropy (blob, SHA1, mtime) values (@BLOB, @SHA, @MTIME)"
                cmd.Parameters.AddWithValue("BLOB", StringDohicky.ConvertFileToBase64(Me.SourceDir + IO.Path.DirectorySeparatorChar + thefile))
                cmd.Parameters.AddWithValue("SHA", SHA)
                cmd.Parameters.AddWithValue("MTIME", MTIME)
                cmd.ExecuteNonQuery()
            Else
                Try
                    cmd.CommandText = "INSERT into manifest (file,SHA1,mtime) values (@FILE,@SHA,@MTIME)"
                    cmd.Parameters.AddWithValue("FILE", thefile)
                    cmd.Parameters.AddWithValue("SHA", SHA)
                    cmd.Parameters.AddWithValue("MTIME", MTIME)
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    ' The connection is closed before the delete because the open database would
                    ' otherwise keep hold of the file.
                    manifestCnn.Close()
                    Try
                        IO.File.Delete(nFile)
                    Catch ex2 As Exception
                    End Try

                    Me.Cursor = Cursors.Default
                    MsgBox("Error generating manifest.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                    Exit Sub
                End Try
            End If
        Next

        ' The manifest is closed before any copying starts, so it is complete on disk before the
        ' files it lists are published.
        manifestCnn.Close()

        For Each thefile As String In files
            ' The entropy file is only stored inside the manifest and is never copied to the
            ' publishing folder.
            If thefile.ToLower <> "entropy" Then 'Reset entropy every time

                Try
                    Dim fromFile As String = Me.SourceDir + "\" + thefile
                    Dim ToFile As String = Me.DestDir + "\" + thefile

                    ' True overwrites any file of the same name already in the publishing folder.
                    IO.File.Copy(fromFile, ToFile, True)

                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    Try
                        ' Deleting the manifest when a copy fails means no manifest is left
                        ' listing files that were not all copied. Files copied before the failure
                        ' stay in place.
                        IO.File.Delete(nFile)
                    Catch ex2 As Exception
                    End Try
                    MsgBox("Failed to copy: " + thefile + " to the distribution folder", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                    Exit Sub
                End Try
            End If
        Next

        Me.Cursor = Cursors.Default
        MsgBox("Done.  Spider4 clients will receive this update on their next autoupdate attempt.", MsgBoxStyle.Information, My.Resources.OUR_NAME)
        Me.Close()
    End Sub

    Private Sub key_select_button_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles key_select_button.Click
        Dim dialog As New System.Windows.Forms.OpenFileDialog

        dialog.CheckFileExists = True
        dialog.CheckPathExists = True
        dialog.Multiselect = False
        dialog.Title = "Select entropy file"

        Dim result As Windows.Forms.DialogResult = dialog.ShowDialog
        ' On Cancel or Abort the earlier KeyFile is left unchanged.
        If result = Windows.Forms.DialogResult.Cancel Or result = Windows.Forms.DialogResult.Abort Then
            Exit Sub
        End If

        KeyFile = dialog.FileName
        ' This is only a warning: the path is still stored and shown, and the password is still
        ' derived from it.
        If Not IO.File.Exists(KeyFile) Then
            MsgBox("File does not exist!", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
        End If
        Me.key_select_box.Text = KeyFile

        'Generate and display passkey for Sigh of relief.
        Me.Cursor = Cursors.WaitCursor
        ' The derived password is shown, so the user can see which key will protect the manifest
        ' before pressing Finish.
        Me.key_status_label.Text = SQL.GenerateDBPassword(KeyFile)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub dest_select_button_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles dest_select_button.Click
        Dim dialog As New System.Windows.Forms.FolderBrowserDialog

        dialog.ShowNewFolderButton = True

        Dim result As Windows.Forms.DialogResult = dialog.ShowDialog
        If result = Windows.Forms.DialogResult.Cancel Or result = Windows.Forms.DialogResult.Abort Then
            Exit Sub
        End If

        ' This path is stored even if the existence check below fails.
        DestDir = dialog.SelectedPath

        If Not IO.Directory.Exists(DestDir) Then
            MsgBox("Folder does not exist!", MsgBoxStyle.Information, My.Resources.OUR_NAME)
        End If
        Me.dest_select_box.Text = DestDir
    End Sub

    Private Sub source_select_button_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles source_select_button.Click
        Dim dialog As New System.Windows.Forms.FolderBrowserDialog
        Dim Files() As String
        Dim TotalBytes As Long = 0


        dialog.ShowNewFolderButton = False

        Dim result As Windows.Forms.DialogResult = dialog.ShowDialog
        If result = Windows.Forms.DialogResult.Cancel Or result = Windows.Forms.DialogResult.Abort Then
            Exit Sub
        End If

        SourceDir = dialog.SelectedPath
        If Not IO.Directory.Exists(SourceDir) Then
            MsgBox("Folder does not exist!", MsgBoxStyle.Information, My.Resources.OUR_NAME)
        End If
        source_folder_select.Text = SourceDir


        Me.Cursor = Cursors.WaitCursor
        Files = IO.Directory.GetFiles(SourceDir)
        For Each filename As String In Files
            Try
                ' The byte lengths are summed. For example, files of 100, 200 and 50 bytes give "3
                ' files totalling 350 bytes".
                TotalBytes = TotalBytes + FileSystem.FileLen(filename)
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                ' If one length cannot be read, the method returns and the status label keeps its
                ' old text, but SourceDir has already been updated.
                Exit Sub
            End Try
        Next
        Me.source_folder_status.Text = Files.Length.ToString + " files totalling " + TotalBytes.ToString + " bytes"
        Me.Cursor = Cursors.Default
    End Sub

End Class
