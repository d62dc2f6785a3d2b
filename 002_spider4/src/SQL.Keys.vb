Imports System.IO

Partial Module [SQL]

    ''' <summary>
    ''' Gets the key that encrypts or decrypts a scan database, the way eBy says: the SHA-1 of the
    ''' default keyfile, of a keyfile the user picks (or the one given on the command line), a
    ''' password the user types, or, for askEachTime, whichever of these the user chooses. BLAH
    ''' gives no key. An empty result means no key was chosen or found, and the callers give up.
    ''' A non-empty carryKey is used again without asking; a carryKey of "" receives the key found,
    ''' so that a batch of scans opened one after another asks only once.
    ''' </summary>
    Private Function askUserEncryptionKey(ByVal eBy As EncryptScanBy, ByVal action As CryptoAction, ByVal path As String, Optional ByRef carryKey As String = Nothing) As String
        If Not String.IsNullOrEmpty(carryKey) Then Return carryKey

        Dim what As String
        If action = CryptoAction.Encrypt Then
            what = "encrypt the new scan"
        Else
            what = "decrypt the scan " & path
        End If
        Dim cmdKeyFile As String = CStr(MyArgs.GetPassPass)
        ' "Other Keyfile..." chosen in the prompt means a keyfile other than the one in use, so the
        ' command-line keyfile is then not taken without asking.
        Dim chosen As Boolean = False

        If eBy = EncryptScanBy.askEachTime Then
            If areWeNinja() Then
                ' Nobody to ask: the keyfile given on the command line, or else the default one.
                If Not String.IsNullOrEmpty(cmdKeyFile) Then
                    eBy = EncryptScanBy.customKeyfile
                Else
                    eBy = EncryptScanBy.defaultKeyfile
                End If
            Else
                Select Case CustomDialogBox("How would you like to " & what & "?", My.Resources.OUR_NAME, _
                                            "Default Keyfile", "Cancel", "Other Keyfile...", "Password")
                    Case DialogResult.OK
                        eBy = EncryptScanBy.defaultKeyfile
                    Case DialogResult.Abort
                        eBy = EncryptScanBy.customKeyfile
                        chosen = True
                    Case DialogResult.Retry
                        eBy = EncryptScanBy.password
                    Case Else
                        eBy = EncryptScanBy.BLAH
                End Select
            End If
        End If

        Dim key As String = String.Empty
        Select Case eBy
            Case EncryptScanBy.defaultKeyfile
                Dim keyFile As String = getDefaultEntropy()
                If keyFile = String.Empty Then
                    DiscreetBox("Unable to find the default keyfile to " & what & ".", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
                Else
                    key = GenerateDBPassword(keyFile)
                End If

            Case EncryptScanBy.customKeyfile
                Dim keyFile As String = String.Empty
                If Not chosen AndAlso Not String.IsNullOrEmpty(cmdKeyFile) AndAlso File.Exists(cmdKeyFile) Then
                    keyFile = cmdKeyFile
                ElseIf Not areWeNinja() Then
                    Dim keyDialog As New OpenFileDialog
                    keyDialog.Title = "Select the keyfile to " & what
                    keyDialog.CheckFileExists = True
                    If keyDialog.ShowDialog = DialogResult.OK Then keyFile = keyDialog.FileName
                    keyDialog.Dispose()
                End If
                If keyFile <> String.Empty Then key = GenerateDBPassword(keyFile)

            Case EncryptScanBy.password
                If Not areWeNinja() Then
                    key = InputBox("Enter the password to " & what & ":", My.Resources.OUR_NAME)
                    ' A new password is typed twice, since a slip would lock the scan for good.
                    If action = CryptoAction.Encrypt AndAlso key <> String.Empty Then
                        If InputBox("Enter the password again:", My.Resources.OUR_NAME) <> key Then
                            MsgBox("The passwords do not match.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
                            key = String.Empty
                        End If
                    End If
                End If
        End Select

        If key Is Nothing Then key = String.Empty
        If carryKey IsNot Nothing Then carryKey = key
        Return key
    End Function

End Module
