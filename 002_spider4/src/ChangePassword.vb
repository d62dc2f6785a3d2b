Imports System.Data.SQLite

''' <summary>
''' Re-keys the open database: the scan database (cnn) from the main window, the Global Ignore
''' database (cnnFP) from the Global Ignore editor. A key is a password as typed or the SHA-1 hex
''' of a keyfile (GenerateDBPassword), as the databases are opened with.
''' </summary>
Public Class ChangePassword

    Private forGlobalIgnore As Boolean = False

    ''' <summary>
    ''' The Global Ignore editor is a modal dialog over the main window, so while it is open only
    ''' its own menu can open this form.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        forGlobalIgnore = Application.OpenForms.OfType(Of FPEditor)().Any()
        If forGlobalIgnore Then
            Me.Text = "Change Global Ignore Database Key"
            lbl_Database.Text = "Global Ignore database: " & GetGlobFPInUse()
            ' createFPhandle opens Global Ignore databases only with a keyfile.
            radio_Password.Enabled = False
            radio_Keyfile.Checked = True
        Else
            Me.Text = "Change Scan Database Password"
            lbl_Database.Text = "Scan database: " & GetStateInUse()
            radio_Password.Checked = True
        End If
    End Sub

    Private Sub radio_Password_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radio_Password.CheckedChanged, radio_Keyfile.CheckedChanged
        txt_NewPassword.Enabled = radio_Password.Checked
        txt_ConfirmPassword.Enabled = radio_Password.Checked
        txt_Keyfile.Enabled = radio_Keyfile.Checked
        button_Browse.Enabled = radio_Keyfile.Checked
    End Sub

    Private Sub button_Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_Browse.Click
        Dim ofd As New OpenFileDialog
        ofd.CheckFileExists = True
        ofd.InitialDirectory = SQL.GenerateStatePathName()
        ofd.RestoreDirectory = True
        ofd.Title = "Select keyfile"
        If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_Keyfile.Text = ofd.FileName
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim newKey As String
        If radio_Password.Checked Then
            If txt_NewPassword.Text = "" Then
                MsgBox("Enter the new password.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
                Exit Sub
            End If
            If txt_NewPassword.Text <> txt_ConfirmPassword.Text Then
                MsgBox("The passwords do not match.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
                Exit Sub
            End If
            newKey = txt_NewPassword.Text
        Else
            If Not IO.File.Exists(txt_Keyfile.Text) Then
                MsgBox("Choose an existing keyfile.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
                Exit Sub
            End If
            newKey = SQL.GenerateDBPassword(txt_Keyfile.Text)
            If String.IsNullOrEmpty(newKey) Then
                MsgBox("Unable to read the keyfile.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
                Exit Sub
            End If
        End If

        Try
            If forGlobalIgnore Then
                ' The editor closes cnnFP after each read, so it is reopened here with the key in
                ' use and closed again afterwards.
                Dim reopened As Boolean = (cnnFP.State <> ConnectionState.Open)
                If reopened Then
                    Dim fpPath As String = GetGlobFPInUse()
                    If fpPath = "" OrElse createFPhandle(fpPath) Is Nothing Then
                        MsgBox("Unable to open the Global Ignore database. Its key was not changed.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                        Exit Sub
                    End If
                End If
                SQL.RekeyDatabase(cnnFP, newKey)
                If reopened Then cnnFP.Close()
            Else
                If cnn Is Nothing OrElse cnn.State <> ConnectionState.Open Then
                    MsgBox("No scan database is open.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
                    Exit Sub
                End If
                SQL.RekeyDatabase(cnn, newKey)
                ' Save Scan As reopens the scan with the key SQL keeps, so it must be the new one.
                SQL.entropy = newKey
            End If
        Catch ex As SQLiteException
            MsgBox("Unable to change the database key: " & ex.Message, MsgBoxStyle.Critical, My.Resources.OUR_NAME)
            Exit Sub
        End Try

        If forGlobalIgnore Then
            ' As in Preferences, the keyfile becomes the Global Ignore keyfile, so createFPhandle
            ' opens the database with it from now on.
            EncryptFPdb = EncryptScanBy.customKeyfile
            defaultFPdbKeyFilePath = txt_Keyfile.Text
            Dim fm As FailMode = FailMode.cleared
            If Not SaveConf(fm) Then
                MsgBox("The Global Ignore database now uses the new keyfile, but the configuration could not be saved. Choose the keyfile again in Preferences.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
            End If
        End If
        DiscreetBox("Database key changed.", MsgBoxStyle.Information, My.Resources.OUR_NAME)
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The callers set Change_Pass_Form_Exists when they show this form; it is cleared here so
    ''' another can open.
    ''' </summary>
    Private Sub ChangePassword_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Change_Pass_Form_Exists = False
    End Sub
End Class
