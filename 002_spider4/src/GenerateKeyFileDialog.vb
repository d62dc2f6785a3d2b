''' <summary>
''' Dialog that creates a new keyfile either at a fixed location under the local application data
''' folder or at a path the user chooses. On load the fixed path is shown in its text box. Choosing
''' the custom option enables the custom text box and enables OK only when it holds a path, and the
''' browse button fills that box through a save dialog. OK checks that the target folder exists,
''' calls SQL.GenerateEntropyFile, and closes with DialogResult.OK only when that call reports
''' success. Callers then read the chosen path and the outcome through the two properties, whose
''' setters discard assigned values.
''' </summary>
Public Class GenerateKeyFileDialog
#Region "Declarations"
    Private generatedKeyFilePath As String = ""
    ''' <summary>
    ''' Built once when the dialog is constructed: the "Spider" subfolder of local application data
    ''' plus the file name from resources.
    ''' </summary>
    Private factoryKFP As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Spider\" & My.Resources.Entropy_File
    Private generated As Boolean = False
#End Region


#Region "Properties"


    Public Property getGeneratedKeyFilePath As String
        Get
            Return generatedKeyFilePath
        End Get
        Set(value As String)

        End Set
    End Property


    Public Property wasGenerated As Boolean
        Get
            Return generated
        End Get
        Set(value As Boolean)

        End Set
    End Property
#End Region

#Region "Methods"

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If radio_CustomKFP.Checked Then
            ' The second test also covers Nothing, which the first does not.
            If txt_CustomKFP.Text = "" Or String.IsNullOrEmpty(txt_CustomKFP.Text) Then
                MsgBox("Can't generate new keyfile without a provided filepath.")
                Exit Sub
            End If
            ' Only the parent folder must already exist, because the file itself is created by
            ' GenerateEntropyFile.
            If Not IO.Directory.Exists(IO.Path.GetDirectoryName(txt_CustomKFP.Text)) Then
                MsgBox("Can't generate new keyfile without a valid filepath.")
                Exit Sub
            End If
            ' The path is stored before generation, so it is set even when generation fails;
            ' callers should check wasGenerated.
            generatedKeyFilePath = txt_CustomKFP.Text
            generated = SQL.GenerateEntropyFile(txt_CustomKFP.Text)
        ElseIf radio_FactoryKFP.Checked Then
            If Not IO.Directory.Exists(IO.Path.GetDirectoryName(factoryKFP)) Then
                MsgBox("Can't generate new keyfile without a valid filepath.")
                Exit Sub
            End If
            generatedKeyFilePath = txt_FactoryKFP.Text
            generated = SQL.GenerateEntropyFile(factoryKFP)
        End If
        ' If neither option is checked, generated keeps its previous value.
        If generated Then
            MsgBox("Keyfile generated!", MsgBoxStyle.Information, "Keyfile generation successful")
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            ' The dialog stays open so the user can retry.
            MsgBox("Keyfile Not Generated!", MsgBoxStyle.Exclamation, Title:="Keyfile generation not successful.")
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub GenerateKeyFileDialog_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        txt_FactoryKFP.Text = factoryKFP
    End Sub


    ''' <summary>
    ''' Radio buttons in a group toggle together, so this also runs when the factory option is
    ''' picked and re-enables OK for it.
    ''' </summary>
    Private Sub radio_CustomKFP_CheckedChanged(sender As Object, e As System.EventArgs) Handles radio_CustomKFP.CheckedChanged
        If radio_CustomKFP.Checked Then
            txt_CustomKFP.Enabled = True
            If txt_CustomKFP.Text = "" Or String.IsNullOrEmpty(txt_CustomKFP.Text) Then
                OK_Button.Enabled = False
            Else
                OK_Button.Enabled = True
            End If
        Else
            txt_CustomKFP.Enabled = False
            OK_Button.Enabled = True
        End If

    End Sub

    Private Sub button_Browse_Click(sender As Object, e As System.EventArgs) Handles button_Browse.Click
        Dim sfd As New SaveFileDialog
        Dim dr As DialogResult
        Dim filepath As String = ""
        Dim flag As Integer = 0

        sfd.AddExtension = False  '(make sure to include extension in file name below).
        ' The keyfile is new, so the name chosen need not exist yet.
        sfd.CheckFileExists = False
        sfd.CheckPathExists = True

        ' RestoreDirectory resets the process working directory once the save dialog closes.
        sfd.InitialDirectory = SQL.GenerateStatePathName()
        sfd.RestoreDirectory = True
        sfd.Title = "Save new keyfile to"

        dr = sfd.ShowDialog
        'if dialog was cancelled, the drive was disconnected, or they clicked no,
        'just bail
        If dr = DialogResult.Abort Or _
            dr = DialogResult.Cancel Or _
            dr = DialogResult.No Then Exit Sub


        ' OK can be enabled directly because the text box now holds a path.
        txt_CustomKFP.Text = sfd.FileName
        OK_Button.Enabled = True
    End Sub
#End Region

End Class
