' Stand-in for the outside MAPI33 library (MAPI sessions, profiles and message services). Not the
' original: Windows MAPI cannot run here, so profiles live in memory and a PST message service
' opens a plain mail store file (its form is described at the top of MailStore.vb).
Imports MAPI33.MapiTypes

Namespace MAPI33

    Public Enum [Error] As Integer
        Success = 0
    End Enum

    Public NotInheritable Class MsgServiceAdmin
        Public Enum FLAGS As Integer
            UI_ALLOWED = &H10
        End Enum
    End Class

    Public Class ENTRYID
        Friend ReadOnly Bytes As Byte()

        Public Sub New(ByVal bytes As Byte())
            Me.Bytes = bytes
        End Sub
    End Class

    Public MustInherit Class IUnknown
        ''' <summary>
        ''' Dispose does nothing in this stub for every object but a session, whereas MAPI33
        ''' releases the underlying MAPI interface.
        ''' </summary>
        Public Overridable Sub Dispose()
        End Sub
    End Class

    Friend Class MapiService
        Friend ReadOnly Uid As Guid = Guid.NewGuid()
        Friend ServiceName As String
        Friend DisplayName As String
        Friend Store As MailStoreFile
    End Class

    Friend Class MapiProfile
        Friend Name As String
        Friend ReadOnly Services As New List(Of MapiService)
        Friend Sessions As Integer
        Friend MarkedForDeletion As Boolean
    End Class

    Public NotInheritable Class MAPI
        Public Enum FLAGS As Integer
            LOGON_UI = &H1
            EXTENDED = &H20
            NO_MAIL = &H8000
        End Enum

        Public Enum TYPE As Integer
            DIR = 3
        End Enum

        Private Shared initCount As Integer
        Friend Shared ReadOnly Profiles As New Dictionary(Of String, MapiProfile)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' The init argument is ignored here. Only a count of calls is kept, and Uninitialize drops
        ''' profiles and stores once the count returns to zero.
        ''' </summary>
        Public Shared Function Initialize(ByVal init As Object) As [Error]
            initCount += 1
            Return [Error].Success
        End Function

        ' The last Uninitialize drops every profile and open store.
        Public Shared Sub Uninitialize()
            If initCount > 0 Then initCount -= 1
            If initCount = 0 Then
                Profiles.Clear()
                MailStoreFile.OpenStores.Clear()
            End If
        End Sub

        Friend Shared Sub CheckInitialized()
            If initCount = 0 Then Throw New InvalidOperationException("MAPI is not initialized.")
        End Sub

        Public Shared Sub AdminProfiles(ByVal flags As Integer, ByRef admin As IProfAdmin)
            CheckInitialized()
            admin = New IProfAdmin()
        End Sub

        Public Shared Sub LogonEx(ByVal uiParam As IntPtr, ByVal profileName As String, ByVal password As String, ByVal flags As FLAGS, ByRef session As IMAPISession)
            CheckInitialized()
            Dim p As MapiProfile = Nothing
            If Not Profiles.TryGetValue(profileName, p) Then Throw New ArgumentException("No such MAPI profile: " & profileName)
            p.Sessions += 1
            session = New IMAPISession(p)
        End Sub
    End Class

    Public Class IProfAdmin
        Inherits IUnknown

        Friend Sub New()
        End Sub

        Public Sub CreateProfile(ByVal profileName As String, ByVal password As String, ByVal uiParam As IntPtr, ByVal flags As Integer)
            If MAPI.Profiles.ContainsKey(profileName) Then Throw New InvalidOperationException("MAPI profile already exists: " & profileName)
            MAPI.Profiles.Add(profileName, New MapiProfile With {.Name = profileName})
        End Sub

        ' A profile still in use is only marked; the last session's logoff removes it.
        Public Sub DeleteProfile(ByVal profileName As String, ByVal flags As Integer)
            Dim p As MapiProfile = Nothing
            If Not MAPI.Profiles.TryGetValue(profileName, p) Then Throw New ArgumentException("No such MAPI profile: " & profileName)
            p.MarkedForDeletion = True
            If p.Sessions = 0 Then MAPI.Profiles.Remove(profileName)
        End Sub

        Public Sub AdminServices(ByVal profileName As String, ByVal password As String, ByVal uiParam As IntPtr, ByVal flags As Integer, ByRef admin As IMsgServiceAdmin)
            Dim p As MapiProfile = Nothing
            If Not MAPI.Profiles.TryGetValue(profileName, p) Then Throw New ArgumentException("No such MAPI profile: " & profileName)
            admin = New IMsgServiceAdmin(p)
        End Sub
    End Class

    Public Class IMsgServiceAdmin
        Inherits IUnknown
        Private ReadOnly profile As MapiProfile

        Friend Sub New(ByVal profile As MapiProfile)
            Me.profile = profile
        End Sub

        ' Only the personal folders services are known.
        Public Sub CreateMsgService(ByVal service As String, ByVal displayName As String, ByVal uiParam As IntPtr, ByVal flags As MsgServiceAdmin.FLAGS)
            ' Real MAPI accepts any message service installed for the profile, such as an Exchange
            ' service, while this stub throws for every name but the two personal folders
            ' services.
            If service <> "MSPST MS" AndAlso service <> "MSUPST MS" Then Throw New ArgumentException("Unknown message service: " & service)
            profile.Services.Add(New MapiService With {.ServiceName = service, .DisplayName = displayName})
        End Sub

        Public Sub GetMsgServiceTable(ByVal flags As Integer, ByRef table As IMAPITable)
            Dim rows As New List(Of Dictionary(Of Tags, Value))
            For Each s As MapiService In profile.Services
                rows.Add(New Dictionary(Of Tags, Value) From {
                    {Tags.PR_SERVICE_UID, New MapiBinary(Tags.PR_SERVICE_UID, s.Uid.ToByteArray())},
                    {Tags.PR_DISPLAY_NAME, New MapiString(Tags.PR_DISPLAY_NAME, s.DisplayName)}})
            Next
            table = New IMAPITable(rows)
        End Sub

        ' PR_PST_PATH opens the store file for the service.
        Public Sub ConfigureMsgService(ByVal uid As Guid, ByVal uiParam As IntPtr, ByVal flags As MsgServiceAdmin.FLAGS, ByVal props As Value())
            Dim svc As MapiService = profile.Services.Find(Function(s) s.Uid = uid)
            If svc Is Nothing Then Throw New ArgumentException("No such message service: " & uid.ToString())
            For Each p As Value In props
                ' Here PR_PST_PATH loads an XML mail store file and throws if the file is missing,
                ' where the real PST service opens a .pst file. Every other property is ignored in
                ' this stub.
                If p.Tag = Tags.PR_PST_PATH Then svc.Store = MailStoreFile.Load(CType(p, MapiString).Value, svc.DisplayName)
            Next
        End Sub
    End Class

    Public Class IMAPISession
        Inherits IUnknown
        Private ReadOnly profile As MapiProfile
        Private loggedOn As Boolean = True

        Friend Sub New(ByVal profile As MapiProfile)
            Me.profile = profile
        End Sub

        Public Sub GetMsgStoresTable(ByVal flags As Integer, ByRef table As IMAPITable)
            Dim rows As New List(Of Dictionary(Of Tags, Value))
            For Each s As MapiService In profile.Services
                If s.Store IsNot Nothing Then rows.Add(s.Store.GetPropBag())
            Next
            table = New IMAPITable(rows)
        End Sub

        Public Sub OpenMsgStore(ByVal uiParam As IntPtr, ByVal entryId As ENTRYID, ByVal iid As Guid, ByVal flags As Integer, ByRef store As IMsgStore)
            For Each s As MapiService In profile.Services
                If s.Store IsNot Nothing AndAlso s.Store.IsStoreId(entryId.Bytes) Then
                    store = New IMsgStore(s.Store)
                    Return
                End If
            Next
            Throw New ArgumentException("No message store with this entry ID in the session.")
        End Sub

        ' Logging off removes a profile that DeleteProfile marked while this session used it.
        Public Overrides Sub Dispose()
            If Not loggedOn Then Return
            loggedOn = False
            profile.Sessions -= 1
            If profile.MarkedForDeletion AndAlso profile.Sessions = 0 Then MAPI.Profiles.Remove(profile.Name)
        End Sub
    End Class

End Namespace
