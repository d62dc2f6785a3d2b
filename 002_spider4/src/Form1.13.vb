Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim AppDataDir As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Spider"

        ' The switches come first: portable and silent runs change where and how settings are read.
        ParseCommandLine(Environment.GetCommandLineArgs().Skip(1).ToArray())

        Try
            If Not Directory.Exists(AppDataDir) Then Directory.CreateDirectory(AppDataDir)
        Catch ex As Exception
            Debug.Print("Form1_Load -> unable to create " & AppDataDir & ": " & ex.ToString)
        End Try

        If MyArgs(ArgOpts.debug) Then
            Dim debugDir As String = AppDataDir
            If SpiderRunPortable Then debugDir = Application.StartupPath
            Try
                DebugWriter = New StreamWriter(debugDir & "\spider-debug.log", True)
                WLogDebug("Spider started: " & Environment.CommandLine)
            Catch ex As Exception
                Debug.Print("Form1_Load -> unable to open debug log: " & ex.ToString)
            End Try
        End If

        entropy_shuffle()

        ' A settings file from the command line replaces current.xml; the registry settings are
        ' read only when no settings file is in use.
        factory_config()
        If Not ReadConf() Then last_config()
        If Not MyArgs(ArgOpts.XMLconfig) Then
            read_registry_config()
        End If
        If MyArgs.GetImportedXMLPath <> String.Empty Then
            read_XML_config(MyArgs.GetImportedXMLPath)
        End If
        ' The machine-wide values (HKLM) come last so an administrator's lock-down wins.
        get_registry_globals()
        applyCommandLineSettings()

        ' Global Ignore database: command line, then the machine-wide path, then the one in the
        ' state folder.
        Dim fpPath As String = My.Resources.FP_DB_FILENAME
        If FPDBPath <> String.Empty Then fpPath = FPDBPath
        If MyArgs.GetPassedFPFile Then fpPath = MyArgs.GetPassedFPPath
        Try
            If Not Directory.Exists(GenerateStatePathName()) Then Directory.CreateDirectory(GenerateStatePathName())
        Catch ex As Exception
            Debug.Print("Form1_Load -> unable to create the state folder: " & ex.ToString)
        End Try
        cnnFP = SQL.createFPhandle(fpPath)

        AddHandler Microsoft.Win32.SystemEvents.PowerModeChanged, AddressOf SystemPowerChanged

        If MyArgs.GetPassedStateFile And File.Exists(MyArgs.GetStatePath) Then
            SpiderScanProvenance = ScanProvenance.UserLoaded
            PrevScan(MyArgs.GetStatePath)
        ElseIf Not SpiderJustRun And Not MyArgs.GetPassedStateFile Then
            ' A working scan database left in the state folder means the last session did not
            ' close it.
            Dim lastTemp As String = String.Empty
            Try
                lastTemp = getLastTempStateFileName()
            Catch ex As Exception
                Debug.Print("Form1_Load -> getLastTempStateFileName: " & ex.ToString)
            End Try
            If lastTemp <> String.Empty Then
                If DiscreetBox("A scan from an earlier session was not closed:" & vbCrLf & lastTemp & vbCrLf & vbCrLf & _
                               "Would you like to load it?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.OUR_NAME) = MsgBoxResult.Yes Then
                    recoveredStatefile = True
                    PrevScan(lastTemp)
                End If
            End If
        End If

        FirstTimeUser = Not File.Exists(FirstTimeUserFlagFile)
        If FirstTimeUser Then
            Try
                File.WriteAllText(FirstTimeUserFlagFile, Now.ToString)
            Catch ex As Exception
                Debug.Print("Form1_Load -> unable to write " & FirstTimeUserFlagFile & ": " & ex.ToString)
            End Try
        End If
        loadInitialPrompt = (FirstTimeUser Or Not SpiderSupressPrompt) And Not SpiderJustRun And Not loadedStateFile

        Me.Text = generateWindowTitle()
    End Sub

    ''' <summary>
    ''' /run and /rununattended start the scan once the window is up. An unattended run whose scan
    ''' does not start has nobody to wait for, so it ends.
    ''' </summary>
    Private Sub Form1_Shown_CommandLineRun(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If SpiderJustRun Then
            run_button_Click(Nothing, Nothing)
            If MyArgs.RunUnattended And Not BackgroundWorker1.IsBusy Then
                sDebugPrint("Unattended run: the scan did not start; closing Spider")
                closingState()
                Environment.Exit(1)
            End If
        End If
    End Sub

    Private Sub exit_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolstrip_exit.Click
        Me.Close()
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If BackgroundWorker1.IsBusy Then
            stopSpiderScan()
            ' The wait dialog closes itself once the worker has ended.
            Dim closeWait As New ModalCloseWait()
            closeWait.ShowDialog()
        End If
        closingState()
    End Sub

End Class
