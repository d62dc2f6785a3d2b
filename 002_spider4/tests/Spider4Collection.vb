Imports System.Windows.Forms

' The tests share the program's globals, so they run as one collection. Mono's file dialogs
' reopen the folder they last showed (kept in ~/.mono) and, once a test's temporary folder is
' gone, fall back to the Desktop folder; on a machine without one they stop at an error box.
<CollectionDefinition("spider4")>
Public Class Spider4Collection
    Implements ICollectionFixture(Of DesktopFolder)
End Class

Public Class DesktopFolder
    Public Sub New()
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory, Environment.SpecialFolderOption.DoNotVerify))
    End Sub
End Class

' Every control on a form or control, nested ones included, for the tests that answer dialogs.
Friend Module TestControls
    Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function
End Module
