' Stand-in for notepad.exe, the Windows Notepad, which this host does not have. It shows the file
' given on its command line in a window with a read-only multi-line text box, titled with the file
' name; with no file it shows an empty window titled "Untitled - Notepad". Like Notepad it takes the whole
' command line as the file name, so an unquoted path with spaces arrives in pieces and is joined.
Imports System.IO

Module notepad

    Sub Main(ByVal args() As String)
        Dim fileName As String = String.Join(" ", args).Trim()
        Dim text As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both,
                                      .WordWrap = False, .Dock = DockStyle.Fill,
                                      .Font = New Font(FontFamily.GenericMonospace, 10)}
        Dim window As New Form With {.Text = "Untitled - Notepad", .Size = New Size(640, 480)}
        If fileName <> "" Then
            window.Text = Path.GetFileName(fileName) & " - Notepad"
            Try
                text.Text = File.ReadAllText(fileName).Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Notepad", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        window.Controls.Add(text)
        AddHandler window.Shown, Sub() text.Select(0, 0)
        Application.Run(window)
    End Sub

End Module
