' Finds plugin assemblies on disk, wraps each in a SpiderPluginInfo and lets callers look plugins
' up by extension or by name. loadValidPlugins fills the shared validPluginList through
' GetValidPlugins, loads and initializes the optional bloom filter validator, then walks both
' regex lists so each bloom filter file they name is loaded into bloomTable. getPluginByExt and
' getPluginByName read validPluginList, so loadValidPlugins must run before either is called.
' loadSingleFTSPlugin loads one assembly by path and leaves the shared list alone.
Imports SpiderPluginInterfaces
Imports spiderValidatorPluginInterface
Imports System.Reflection
Friend Class PluginAdmin
    Public Shared validPluginList As ArrayList
    Public Shared bloomFilterValidator As spiderValidator
    Public Shared ourHost As New sHost
    Public Shared Sub loadValidPlugins()

        validPluginList = GetValidPlugins()
        If SpiderUseBloomFilter Then
            ' loadBloomfilter returns Nothing when its DLL or type is absent, so Inititalize is
            ' only called on a real instance.
            bloomFilterValidator = loadBloomfilter()
            If Not bloomFilterValidator Is Nothing Then
                bloomFilterValidator.Inititalize()
            End If
        End If

        ' The loop runs twice: the first pass walks the RE_Start list, and at its end curRE is
        ' moved to RE_Custom_Start.Head so the second pass walks the custom list.
        Dim curRE As RegexEntry = RE_Start.Head
        For RE_Type As Integer = 0 To 1
            While Not curRE Is Nothing
                If curRE.useBloomFilter Then
                    sDebugPrint("--loadvalidplugins -> Use Bloom Filter -> curRE: " & curRE.RegName)


                    ' Keyed by file name, so several regex entries sharing one bloom filter file
                    ' load it only once.
                    If Not bloomTable.Contains(curRE.bloomFilterOpts.bloomFilterFileName) Then
                        ''make it so..
                        bloomTable.Add(curRE.bloomFilterOpts.bloomFilterFileName, BloomFilters.loadBloomValidator(curRE.bloomFilterOpts.bloomFilterFileName))
                    End If
                End If
                curRE = curRE.NextItem
            End While
            curRE = RE_Custom_Start.Head
        Next
    End Sub

    Public Shared Function GetValidPlugins() As ArrayList

        Dim loadPath As String = Application.StartupPath & "\plugins"
        Debug.Print(loadPath)
        If Not System.IO.Directory.Exists(loadPath) Then
            sDebugPrint("GetValidPlugins -> No plugin directory found, aborting plugin-load (" & loadPath & ")")
            Return New ArrayList
        End If

        ' Only the plugins folder itself and its direct subfolders are searched; deeper folders
        ' are not visited.
        Dim dlist As New ArrayList()
        dlist.Add(loadPath)

        For Each subdir As String In System.IO.Directory.GetDirectories(loadPath)
            dlist.Add(subdir)
        Next


        Dim containerList As New ArrayList
        Dim curDir As String = ""

        For Each curDir In dlist
            ' Each file has its own Try, so an exception on one file skips only that file, and the
            ' rest of that folder and later folders are still searched.
            Try
                ' Only files ending in .splugin are considered, whatever other files the folders
                ' hold.
                For Each filename As String In System.IO.Directory.GetFiles(curDir, "*.splugin")
                    Try

                        sDebugPrint("PluginAdmin.GetValidPlugins Loop -> examining : " & filename)

                        Dim curAssem As Assembly = Assembly.LoadFrom(filename)

                        ' The plugin type must be named after the assembly, as
                        ' AssemblyName.Spider_Plugin; if it is missing, GetType gives Nothing and
                        ' IsAssignableFrom returns False, so the file is skipped without an
                        ' exception.
                        Dim tObj As Type = curAssem.GetType(curAssem.GetName.Name & ".Spider_Plugin")
                        Dim typeFound As Boolean = (GetType(SpiderPlugin).IsAssignableFrom(tObj))
                        If typeFound = True Then
                            Dim o As SpiderPlugin = Activator.CreateInstance(tObj)

                            Dim curContainer As New SpiderPluginInfo
                            curContainer.filename = filename
                            curContainer.extensions = o.extensions
                            curContainer.Name = o.Name
                            curContainer.objPlugin = o
                            curContainer.description = o.description
                            containerList.Add(curContainer)
                        End If
                    Catch fileEx As Exception
                        ' Failures are written to the log only when the debug argument is set;
                        ' otherwise the file is skipped silently.
                        If CBool(MyArgs.Item(ArgOpts.debug)) Then
                            WLogDebug("PluginAdmin.GetValidPlugins exception! : " & fileEx.ToString)
                        End If
                    End Try
                Next

            Catch ex As Exception
                ' This outer handler catches errors from listing a folder's files, which skips
                ' that whole folder.
                If CBool(MyArgs.Item(ArgOpts.debug)) Then
                    WLogDebug("PluginAdmin.GetValidPlugins exception! : " & ex.ToString)
                End If
            End Try
        Next
        Return containerList
    End Function
    Public Structure SpiderPluginInfo
        Public Name As String
        Public extensions As ArrayList
        Public filename As String
        Public objPlugin As SpiderPlugin
        Public description As String
    End Structure
    ''' <summary>
    ''' Returns the first plugin in load order that lists the extension, compared case-insensitively
    ''' and without a dot, so "TXT" matches a plugin listing "txt". On False, pluginContainer is
    ''' left unchanged.
    ''' </summary>
    Public Shared Function getPluginByExt(ByVal ext_no_dot As String, ByRef pluginContainer As SpiderPluginInfo) As Boolean
        Dim pluginName As New SpiderPluginInfo
        For Each pluginName In validPluginList
            Dim curExt As String
            For Each curExt In pluginName.extensions
                If LCase(curExt) = LCase(ext_no_dot) Then
                    pluginContainer = pluginName
                    Return True
                End If
            Next


        Next
        Return False
    End Function
    ''' <summary>
    ''' Unlike the extension lookup, the name comparison is exact and case-sensitive; the first
    ''' matching plugin wins.
    ''' </summary>
    Public Shared Function getPluginByName(ByVal full_name As String, ByRef pluginContainer As SpiderPluginInfo) As Boolean
        Dim pluginName As New SpiderPluginInfo
        For Each pluginName In validPluginList
            Debug.Print("Checking getPluginByName: full_name = '" & full_name & "' / pluginName.Name = '" & pluginName.Name & "'")
            If pluginName.Name = full_name Then
                pluginContainer = pluginName
                Return True
            End If
        Next
        Return False
    End Function
    
    ''' <summary>
    ''' There is no Try here, so an exception from loading the assembly reaches the caller; a
    ''' missing file or a missing AssemblyName.spiderValidator type returns Nothing.
    ''' </summary>
    Public Shared Function loadBloomfilter() As spiderValidator
        '' load the bloom filter .dll and make it available through this class

        Dim filename As String = Application.StartupPath & "\experimental\spiderBloomFilterValidator.dll"
        Dim curValidator As spiderValidator = Nothing
        If Not IO.File.Exists(filename) Then
            Return Nothing
        End If
            If CBool(MyArgs.Item(ArgOpts.debug)) Then
                WLogDebug("PluginAdmin.loadBloomFilter -> examining : " & filename)
            End If

            Dim curAssem As Assembly = Assembly.LoadFrom(filename)

            Dim tObj As Type = curAssem.GetType(curAssem.GetName.Name & ".spiderValidator")
            Dim typeFound As Boolean = (GetType(spiderValidator).IsAssignableFrom(tObj))
            If typeFound = True Then
                curValidator = Activator.CreateInstance(tObj)

            End If

        Return curValidator
    End Function
    

    ''' <summary>
    ''' Loads one plugin file the same way GetValidPlugins does. On an exception or a missing
    ''' Spider_Plugin type it returns Nothing, which for this Structure gives a SpiderPluginInfo
    ''' with every field Nothing, so callers can test filename or objPlugin.
    ''' </summary>
    Public Shared Function loadSingleFTSPlugin(ByVal plugin_Path As String) As SpiderPluginInfo
        Try

            sDebugPrint("PluginAdmin.loadSingleFTSPlugin -> examining : " & plugin_Path)

            Dim curAssem As Assembly = Assembly.LoadFrom(plugin_Path)

            Dim tObj As Type = curAssem.GetType(curAssem.GetName.Name & ".Spider_Plugin")
            Dim typeFound As Boolean = (GetType(SpiderPlugin).IsAssignableFrom(tObj))
            If typeFound = True Then
                Dim o As SpiderPlugin = Activator.CreateInstance(tObj)

                Dim curContainer As New SpiderPluginInfo
                curContainer.filename = plugin_Path
                curContainer.extensions = o.extensions
                curContainer.Name = o.Name
                curContainer.objPlugin = o
                curContainer.description = o.description

                sDebugPrint("PluginAdmin.loadSingleFTSPlugin -> SUCCESS loading : " & plugin_Path)
                Return curContainer
            End If


        Catch ex As Exception
            sDebugPrint("PluginAdmin.loadSingleFTSPlugin -> EXCEPTION loading plugin (" & plugin_Path & ") -> Exception: " & ex.ToString)

        End Try
        Return Nothing
    End Function

End Class
