Imports System.IO
Imports System.Text
Imports System.Xml

''' <summary>
''' The XML settings store: a plain XML file whose root holds one element per setting, named by
''' the key, with the value as its text, e.g. &lt;StartDir&gt;C:\&lt;/StartDir&gt;. Values are strings;
''' callers convert them.
''' </summary>
Public Module ConfigOpt

    Private Const ROOT_ELEMENT As String = "SpiderConfig"
    Private configDoc As XmlDocument

    ''' <summary>
    ''' Loads the file at path. A missing or malformed file throws, and the previous contents stay.
    ''' </summary>
    Public Sub Initialize(ByVal path As String)
        Dim doc As New XmlDocument
        Using fs As New FileStream(path, FileMode.Open, FileAccess.Read)
            doc.Load(fs)
        End Using
        configDoc = doc
    End Sub

    ''' <summary>
    ''' Starts an empty store, for writing a whole settings file.
    ''' </summary>
    Public Sub Clear()
        configDoc = New XmlDocument
        configDoc.AppendChild(configDoc.CreateXmlDeclaration("1.0", "utf-8", Nothing))
        configDoc.AppendChild(configDoc.CreateElement(ROOT_ELEMENT))
    End Sub

    ''' <summary>
    ''' The value of key, or an empty string when the key is not there.
    ''' </summary>
    Public Function GetOption(ByVal key As String) As String
        Dim node As XmlElement = findOption(key)
        If node Is Nothing Then Return String.Empty
        Return node.InnerText
    End Function

    ''' <summary>
    ''' The value of key as a string, or defaultValue itself when the key is not there.
    ''' </summary>
    Public Function GetOptionIfExists(ByVal key As String, ByVal defaultValue As Object) As Object
        Dim node As XmlElement = findOption(key)
        If node Is Nothing Then Return defaultValue
        Return node.InnerText
    End Function

    ''' <summary>
    ''' Sets key to value, adding the element when it is new. Nothing is written until Store.
    ''' </summary>
    Public Sub SetOption(ByVal key As String, ByVal value As String)
        If configDoc Is Nothing Then Clear()
        Dim node As XmlElement = findOption(key)
        If node Is Nothing Then
            node = configDoc.CreateElement(key)
            configDoc.DocumentElement.AppendChild(node)
        End If
        If value Is Nothing Then value = String.Empty
        node.InnerText = value
    End Sub

    ''' <summary>
    ''' Writes the store to path as indented UTF-8 XML, replacing the file.
    ''' </summary>
    Public Sub Store(ByVal path As String)
        Dim settings As New XmlWriterSettings
        settings.Indent = True
        settings.Encoding = New UTF8Encoding(False)
        Using fs As New FileStream(path, FileMode.Create, FileAccess.Write)
            Using writer As XmlWriter = XmlWriter.Create(fs, settings)
                configDoc.Save(writer)
            End Using
        End Using
    End Sub

    Private Function findOption(ByVal key As String) As XmlElement
        If configDoc Is Nothing Then Return Nothing
        Return configDoc.DocumentElement.Item(key)
    End Function

End Module
