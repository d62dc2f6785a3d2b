''' <summary>
''' Edits the file extensions to scan and to skip. Both lists are held as Hashtables keyed by the
''' extension without its dot, each with the value "1", as Module1 fills KeepExts and SkipExts.
''' </summary>
Public Class Form6

    Private keepExts As Hashtable
    Private skipExts As Hashtable

    ''' <summary>
    ''' The form works on its own copies (Clone keeps the lists' case-insensitive comparer), which
    ''' GetKeepExts and GetSkipExts hand out at once; OK writes the edits into those copies, so the
    ''' caller's lists change only on OK. With skipOnly (all types are scanned) only the skip list
    ''' can be edited.
    ''' </summary>
    Public Sub New(ByVal keep As Hashtable, ByVal skip As Hashtable, ByVal skipOnly As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        keepExts = CType(keep.Clone(), Hashtable)
        skipExts = CType(skip.Clone(), Hashtable)
        txt_KeepExts.Text = String.Join(" ", sortedKeys(keepExts))
        txt_SkipExts.Text = String.Join(" ", sortedKeys(skipExts))
        If skipOnly Then
            lbl_KeepExts.Enabled = False
            txt_KeepExts.Enabled = False
        End If
    End Sub

    Public Function GetKeepExts() As Hashtable
        Return keepExts
    End Function

    Public Function GetSkipExts() As Hashtable
        Return skipExts
    End Function

    ''' <summary>
    ''' Extensions are separated by spaces, commas or new lines; a leading dot is dropped.
    ''' </summary>
    Private Sub TextToExts(ByVal text As String, ByVal exts As Hashtable)
        exts.Clear()
        For Each ext As String In text.Split(New Char() {" "c, ","c, ";"c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            ext = ext.TrimStart("."c)
            If ext <> String.Empty And Not exts.ContainsKey(ext) Then exts.Add(ext, "1")
        Next
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        TextToExts(txt_KeepExts.Text, keepExts)
        TextToExts(txt_SkipExts.Text, skipExts)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The callers show this form modelessly and open another only while Types_Form_Exists is False.
    ''' </summary>
    Private Sub Form6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Types_Form_Exists = True
    End Sub

    Private Sub Form6_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Types_Form_Exists = False
    End Sub
End Class
