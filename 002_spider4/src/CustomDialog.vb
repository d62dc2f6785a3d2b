''' <summary>
''' Prompt dialog whose constructor overloads set the message, window title and button captions, and
''' decide whether the optional abort button, retry button and carry-over checkbox appear. OK and
''' Cancel set DialogResult before closing, so a caller using ShowDialog gets the choice as its
''' return value. Keyboard preview lets Y act as OK, and N or Escape act as Cancel, wherever focus
''' is on the form. Each change to the checkbox is copied into the public carryChoice field, so
''' callers can read that field after the dialog closes and apply the same answer to later items.
''' </summary>
Public Class CustomDialog
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult before Close is what makes ShowDialog return OK; the Cancel handler
        ' does the same with Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub CustomDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' KeyPreview sends key presses to the form's KeyDown handler before the focused control
        ' gets them, so the Y, N and Escape shortcuts work whichever button has focus.
        Me.KeyPreview = True
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Both arguments are optional, so New() gives an empty prompt titled CustomDialog with only OK
    ''' and Cancel showing.
    ''' </summary>
    Public Sub New(Optional ByVal promptText As String = "", Optional ByVal winTitle As String = "CustomDialog")

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Label1.Text = promptText
        Me.Text = winTitle

        ' Each optional control is hidden and disabled here, and showCarryChoice is cleared to
        ' match the hidden checkbox.
        Abort_Button.Text = "Abort"
        Abort_Button.Visible = False
        Abort_Button.Enabled = False

        retry_Button.Text = "Retry"
        retry_Button.Visible = False
        retry_Button.Enabled = False

        chk_CarryChoice.Visible = False
        chk_CarryChoice.Enabled = False
        chk_CarryChoice.Checked = False
        Me.showCarryChoice = False


    End Sub

    ''' <summary>
    ''' Works like the optional-argument constructor but also relabels OK and Cancel, using the
    ''' given texts as they are, even when they are empty.
    ''' </summary>
    Public Sub New(ByVal promptText As String, ByVal winTitle As String, ByVal OK_Button_Text As String, ByVal Cancel_Button_text As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Label1.Text = promptText
        Me.Text = winTitle
        Me.OK_Button.Text = OK_Button_Text
        Me.Cancel_Button.Text = Cancel_Button_text

        Abort_Button.Text = "Abort"
        Abort_Button.Visible = False
        Abort_Button.Enabled = False

        retry_Button.Text = "Retry"
        retry_Button.Visible = False
        retry_Button.Enabled = False

        chk_CarryChoice.Visible = False
        chk_CarryChoice.Enabled = False
        chk_CarryChoice.Checked = False
        Me.showCarryChoice = False


    End Sub

    ''' <summary>
    ''' A Boolean fifth argument selects this overload instead of the one taking an abort caption;
    ''' the checkbox gets a fixed caption, is shown and enabled according to the flag, and always
    ''' starts unchecked.
    ''' </summary>
    Public Sub New(ByVal promptText As String, ByVal winTitle As String, ByVal OK_Button_Text As String, ByVal Cancel_Button_text As String, ByVal show_CarryChoice As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Label1.Text = promptText
        Me.Text = winTitle
        Me.OK_Button.Text = OK_Button_Text
        Me.Cancel_Button.Text = Cancel_Button_text

        Abort_Button.Text = "Abort"
        Abort_Button.Visible = False
        Abort_Button.Enabled = False

        retry_Button.Text = "Retry"
        retry_Button.Visible = False
        retry_Button.Enabled = False

        chk_CarryChoice.Visible = show_CarryChoice
        chk_CarryChoice.Text = "Do this for all..."
        chk_CarryChoice.Enabled = show_CarryChoice
        chk_CarryChoice.Checked = False
        Me.showCarryChoice = show_CarryChoice

    End Sub

    ''' <summary>
    ''' A null or empty abort caption keeps the abort button hidden with its default text, while any
    ''' other caption shows and enables it; for example, "Skip" gives a visible Skip button.
    ''' </summary>
    Public Sub New(ByVal promptText As String, ByVal winTitle As String, ByVal OK_Button_Text As String, ByVal Cancel_Button_text As String, ByVal abort_Button_text As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Label1.Text = promptText
        Me.Text = winTitle
        Me.OK_Button.Text = OK_Button_Text
        Me.Cancel_Button.Text = Cancel_Button_text


        ' In VB a Nothing string compares equal to "", so null and empty captions both take this
        ' branch.
        If abort_Button_text = "" Or String.IsNullOrEmpty(abort_Button_text) Then
            Me.Abort_Button.Text = "Abort"
            Me.Abort_Button.Visible = False
            Abort_Button.Enabled = False
        Else
            Me.Abort_Button.Text = abort_Button_text
            Me.Abort_Button.Visible = True
            Abort_Button.Enabled = True
        End If

        retry_Button.Text = "Retry"
        retry_Button.Visible = False
        retry_Button.Enabled = False

        chk_CarryChoice.Visible = False
        chk_CarryChoice.Enabled = False
        chk_CarryChoice.Checked = False
        Me.showCarryChoice = False


    End Sub

    ''' <summary>
    ''' Combines the abort-caption rule with the carry-over flag: the checkbox is visible only when
    ''' show_CarryChoice is True, and it always starts unchecked.
    ''' </summary>
    Public Sub New(ByVal promptText As String, ByVal winTitle As String, ByVal OK_Button_Text As String, ByVal Cancel_Button_text As String, ByVal abort_Button_text As String, ByVal show_CarryChoice As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Label1.Text = promptText
        Me.Text = winTitle
        Me.OK_Button.Text = OK_Button_Text
        Me.Cancel_Button.Text = Cancel_Button_text


        If abort_Button_text = "" Or String.IsNullOrEmpty(abort_Button_text) Then
            Me.Abort_Button.Text = "Abort"
            Me.Abort_Button.Visible = False
            Abort_Button.Enabled = False
        Else
            Me.Abort_Button.Text = abort_Button_text
            Me.Abort_Button.Visible = True
            Abort_Button.Enabled = True
        End If

        retry_Button.Visible = False
        retry_Button.Enabled = False

        Me.showCarryChoice = show_CarryChoice
        chk_CarryChoice.Visible = show_CarryChoice
        chk_CarryChoice.Checked = False

    End Sub

    ''' <summary>
    ''' Six string arguments select this overload; the abort and retry buttons each appear only when
    ''' their caption is non-empty, and the checkbox stays hidden.
    ''' </summary>
    Public Sub New(ByVal promptText As String, ByVal winTitle As String, ByVal OK_Button_Text As String, ByVal Cancel_Button_text As String, ByVal abort_Button_text As String, ByVal retry_button_text As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Label1.Text = promptText
        Me.Text = winTitle
        Me.OK_Button.Text = OK_Button_Text
        Me.Cancel_Button.Text = Cancel_Button_text


        If abort_Button_text = "" Or String.IsNullOrEmpty(abort_Button_text) Then
            Me.Abort_Button.Text = "Abort"
            Me.Abort_Button.Visible = False
            Abort_Button.Enabled = False
        Else
            Me.Abort_Button.Text = abort_Button_text
            Me.Abort_Button.Visible = True
            Abort_Button.Enabled = True
        End If

        If retry_button_text = "" Or String.IsNullOrEmpty(retry_button_text) Then
            retry_Button.Text = "Retry"
            retry_Button.Visible = False
            retry_Button.Enabled = False
        Else
            retry_Button.Text = retry_button_text
            retry_Button.Visible = True
            retry_Button.Enabled = True
        End If

        chk_CarryChoice.Visible = False
        chk_CarryChoice.Enabled = False
        chk_CarryChoice.Checked = False
        Me.showCarryChoice = False


    End Sub

    ''' <summary>
    ''' An empty OK or Cancel caption here keeps the caption already on the button rather than
    ''' blanking it, and the checkbox caption falls back to "Do this for all..." when it is omitted.
    ''' </summary>
    Public Sub New(ByVal promptText As String, _
                   ByVal winTitle As String, _
                   ByVal OK_Button_Text As String, _
                   ByVal Cancel_Button_text As String, _
                   ByVal abort_Button_text As String, _
                   ByVal retry_button_text As String, _
                   ByVal show_CarryChoice As Boolean, _
                   Optional ByVal carryChoice_Text As String = "Do this for all...")

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        
        Label1.Text = promptText
        Me.Text = winTitle

        ' The empty Then branch means a null or empty caption changes nothing; only a non-empty
        ' caption replaces the current one.
        If OK_Button_Text = "" Or String.IsNullOrEmpty(OK_Button_Text) Then
        Else
            Me.OK_Button.Text = OK_Button_Text
        End If
        
        If Cancel_Button_text = "" Or String.IsNullOrEmpty(Cancel_Button_text) Then
        Else
            Me.Cancel_Button.Text = Cancel_Button_text
        End If

        If abort_Button_text = "" Or String.IsNullOrEmpty(abort_Button_text) Then
            Me.Abort_Button.Text = "Abort"
            Me.Abort_Button.Visible = False
            Abort_Button.Enabled = False
        Else
            Me.Abort_Button.Text = abort_Button_text
            Me.Abort_Button.Visible = True
            Abort_Button.Enabled = True
        End If

        If retry_button_text = "" Or String.IsNullOrEmpty(retry_button_text) Then
            retry_Button.Text = "Retry"
            retry_Button.Visible = False
            retry_Button.Enabled = False
        Else
            retry_Button.Text = retry_button_text
            retry_Button.Visible = True
            retry_Button.Enabled = True
        End If

        ' showCarryChoice and the checkbox visibility come from the same flag, so the field
        ' reports whether the box is on screen; the box starts unchecked whatever caption is
        ' passed.
        Me.showCarryChoice = show_CarryChoice
        chk_CarryChoice.Visible = show_CarryChoice
        chk_CarryChoice.Checked = False
        chk_CarryChoice.Text = carryChoice_Text

    End Sub

    ''' <summary>
    ''' A String in the seventh position, rather than a Boolean, selects this overload; here the
    ''' checkbox appears only when carryChoice_Text is non-empty, and its starting tick comes from
    ''' carryChoice_Value.
    ''' </summary>
    Public Sub New(ByVal promptText As String, _
               ByVal winTitle As String, _
               ByVal OK_Button_Text As String, _
               ByVal Cancel_Button_text As String, _
               ByVal abort_Button_text As String, _
               ByVal retry_button_text As String, _
                    ByVal carryChoice_Text As String, _
                    ByVal carryChoice_Value As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Label1.Text = promptText
        Me.Text = winTitle

        If OK_Button_Text = "" Or String.IsNullOrEmpty(OK_Button_Text) Then
        Else
            Me.OK_Button.Text = OK_Button_Text
        End If

        If Cancel_Button_text = "" Or String.IsNullOrEmpty(Cancel_Button_text) Then
        Else
            Me.Cancel_Button.Text = Cancel_Button_text
        End If

        If abort_Button_text = "" Or String.IsNullOrEmpty(abort_Button_text) Then
            Me.Abort_Button.Text = "Abort"
            Me.Abort_Button.Visible = False
            Abort_Button.Enabled = False
        Else
            Me.Abort_Button.Text = abort_Button_text
            Me.Abort_Button.Visible = True
            Abort_Button.Enabled = True
        End If

        If retry_button_text = "" Or String.IsNullOrEmpty(retry_button_text) Then
            retry_Button.Text = "Retry"
            retry_Button.Visible = False
            retry_Button.Enabled = False
        Else
            retry_Button.Text = retry_button_text
            retry_Button.Visible = True
            retry_Button.Enabled = True
        End If

        If carryChoice_Text = "" Or String.IsNullOrEmpty(carryChoice_Text) Then
            Me.showCarryChoice = False
            chk_CarryChoice.Visible = False
        Else
            Me.showCarryChoice = True
            chk_CarryChoice.Visible = True
            chk_CarryChoice.Text = carryChoice_Text
            ' Any change to Checked raises CheckedChanged, which keeps carryChoice equal to the
            ' tick; for example, passing True to an unchecked box sets carryChoice to True as
            ' well.
            chk_CarryChoice.Checked = carryChoice_Value
        End If

    End Sub
    ''' <summary>
    ''' Y acts like clicking OK, and N or Escape act like Cancel, so both paths set DialogResult and
    ''' close the form; other keys are left to the focused control.
    ''' </summary>
    Private Sub CustomDialog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Y Then OK_Button_Click(sender, e)
        If e.KeyCode = Keys.N Or _
                    e.KeyCode = Keys.Escape Then Cancel_Button_Click(sender, e)
    End Sub
    ''' <summary>
    ''' True when the constructor made the carry-over checkbox visible; every constructor except the
    ''' two that take only a title and captions assigns it.
    ''' </summary>
    Public showCarryChoice As Boolean = False
    ''' <summary>
    ''' Holds the last checkbox state and is changed only by the CheckedChanged handler; a caller
    ''' reads it after the dialog closes to reuse the answer.
    ''' </summary>
    Public carryChoice As Boolean = False
    ''' <summary>
    ''' Copies the tick into carryChoice on every change, so callers read a plain Boolean instead of
    ''' reaching into the checkbox control.
    ''' </summary>
    Private Sub chk_CarryChoice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_CarryChoice.CheckedChanged
        Me.carryChoice = chk_CarryChoice.Checked
    End Sub


    Private Sub Abort_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abort_Button.Click

    End Sub

    Private Sub retry_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles retry_Button.Click

    End Sub

    Private Sub TableLayoutPanel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TableLayoutPanel1.Paint

    End Sub
End Class
