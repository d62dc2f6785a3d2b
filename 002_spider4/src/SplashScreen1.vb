Public NotInheritable Class SplashScreen1

    Private aboutBox As Boolean = False

    ''' <summary>
    ''' The start-up splash: the application framework shows it and closes it once Form1 is up.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' With isAbout the same panel is the About box: it has a border and an OK button, and a click
    ''' anywhere on it closes it.
    ''' </summary>
    Public Sub New(ByVal isAbout As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        aboutBox = isAbout
        If aboutBox Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Text = "About " & My.Resources.OUR_NAME
            Me.AcceptButton = OK_Button
            Me.CancelButton = OK_Button
            OK_Button.Visible = True
        End If
    End Sub

    Private Sub SplashScreen1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The assembly title is used when set; otherwise the assembly name.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        ProductLabel.Text = My.Resources.OUR_NAME
        Version.Text = String.Format("Version {0}.{1:00} (build {2}.{3})", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build, My.Application.Info.Version.Revision)
        Copyright.Text = My.Application.Info.Copyright
        SpiderPicture.Image = My.Resources.Spider
    End Sub

    Private Sub AboutBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click, SpiderPicture.Click, ApplicationTitle.Click, ProductLabel.Click, Version.Click, Copyright.Click
        If aboutBox Then Me.Close()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
