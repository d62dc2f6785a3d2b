' Stand-in for the outside MAPI33 library (its typed property values). Not the original.
Namespace MAPI33.MapiTypes

    Public MustInherit Class Value
        Public ReadOnly Property Tag As Tags

        Protected Sub New(ByVal tag As Tags)
            Me.Tag = tag
        End Sub
    End Class

    Public Class MapiBinary
        Inherits Value
        Public ReadOnly Property Value As Byte()

        Public Sub New(ByVal tag As Tags, ByVal value As Byte())
            MyBase.New(tag)
            Me.Value = value
        End Sub

        ' Hex digits, the form in which Outlook passes entry IDs around.
        Public Overrides Function ToString() As String
            Return BitConverter.ToString(Value).Replace("-", "")
        End Function
    End Class

    Public Class MapiString
        Inherits Value
        Public ReadOnly Property Value As String

        Public Sub New(ByVal tag As Tags, ByVal value As String)
            MyBase.New(tag)
            Me.Value = value
        End Sub

        Public Overrides Function ToString() As String
            Return Value
        End Function
    End Class

    Public Class MapiBoolean
        Inherits Value
        Public ReadOnly Property Value As Boolean

        Public Sub New(ByVal tag As Tags, ByVal value As Boolean)
            MyBase.New(tag)
            Me.Value = value
        End Sub
    End Class

    Public Class MapiSysTime
        Inherits Value
        Public ReadOnly Property Value As Date

        Public Sub New(ByVal tag As Tags, ByVal value As Date)
            MyBase.New(tag)
            Me.Value = value
        End Sub
    End Class

End Namespace
