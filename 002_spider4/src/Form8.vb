''' <summary>
''' Edits the paths left out of a scan: a Hashtable keyed by path, each with the value "1", as
''' Module1 fills SkipPaths.
''' </summary>
Public Class Form8

    Private skipPaths As Hashtable

    ''' <summary>
    ''' Like Form6, the form works on a copy that getSkipPaths hands out at once and OK rewrites, so
    ''' the caller's list changes only on OK. The content types are not edited here: Form8_State
    ''' offers only SkipPaths.
    ''' </summary>
    Public Sub New(ByVal paths As Hashtable, ByVal contentTypes As Hashtable)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        skipPaths = CType(paths.Clone(), Hashtable)
    End Sub

    Public Function getSkipPaths() As Hashtable
        Return skipPaths
    End Function

    ''' <summary>
    ''' The caller sets Form8_State after New and before Show to pick the list; SkipPaths is the only
    ''' one. Paths are shown one to a line.
    ''' </summary>
    Private Sub Form8_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Paths_Form_Exists = True
        Select Case Form8_State
            Case Form8_Dispo.SkipPaths
                Me.Text = "Skipped Paths"
                txt_Paths.Lines = sortedKeys(skipPaths)
        End Select
    End Sub

    Private Sub button_AddFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_AddFolder.Click
        Dim fbd As New FolderBrowserDialog
        fbd.Description = "Select a folder to skip"
        If fbd.ShowDialog = Windows.Forms.DialogResult.OK Then
            If txt_Paths.Text <> "" And Not txt_Paths.Text.EndsWith(vbNewLine) Then txt_Paths.AppendText(vbNewLine)
            txt_Paths.AppendText(fbd.SelectedPath)
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        skipPaths.Clear()
        For Each line As String In txt_Paths.Lines
            line = Trim(line)
            If line <> String.Empty And Not skipPaths.ContainsKey(line) Then skipPaths.Add(line, "1")
        Next
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Form8_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Paths_Form_Exists = False
    End Sub
End Class
