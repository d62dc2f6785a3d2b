' A Windows Forms dialog for choosing a low and high SSN area range. The constructor stores the
' caller's range in two fields, Load shows them in the text boxes, and the Validating handlers
' check each box as focus leaves it. The close button parses both boxes, requires low not to
' exceed high, stores them and closes. Reset stores zeros and cancel leaves the fields untouched,
' so callers should read the two properties after the dialog has closed.
Option Explicit On 
Option Strict On

Imports System.ComponentModel

Public Class PrefixSelector

    ''' <summary>
    ''' These fields hold the range passed in and handed back. They change only on a successful
    ''' close or a reset.
    ''' </summary>
    Private local_SSNAreaHi As Integer
    Private local_SSNAreaLo As Integer

    Public Sub New(ByVal area_hi As Integer, ByVal area_lo As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        local_SSNAreaHi = area_hi
        local_SSNAreaLo = area_lo
    End Sub

    Public ReadOnly Property getSSNAreaHi() As Integer
        Get
            Return local_SSNAreaHi
        End Get
    End Property


    Public ReadOnly Property getSSNAreaLo() As Integer
        Get
            Return local_SSNAreaLo
        End Get
    End Property

    Private Sub ssn_area_lo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ssn_area_lo.Validated
        ' Validated runs only when Validating was not cancelled, so this clears any icon left by
        ' an earlier failed check.
        ErrorProvider1.SetError(ssn_area_lo, "")
    End Sub

    Private Sub ssn_area_lo_validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles ssn_area_lo.Validating

        Debug.WriteLine("validating low area: " + ssn_area_lo.Text)

        ' Each failed check sets the error icon and then throws, so the single Catch shows the
        ' message box. The Catch also sets e.Cancel, so focus stays in the box.
        Try
            If ssn_area_lo.Text.Length = 0 Then
                ErrorProvider1.SetError(ssn_area_lo, "Enter a three-digit SSN area")
                Throw New Exception("Please enter a value")
            End If

            If Not IsNumeric(ssn_area_lo.Text) Then
                ErrorProvider1.SetError(ssn_area_lo, "Enter a numeric three-digit SSN area")
                Throw New Exception("Please enter a numeric value")
            End If

            ' IsNumeric also accepts text such as "12.5", which makes Convert.ToInt32 throw a
            ' FormatException. That exception reaches the same Catch and shows its own message.
            ' The range is inclusive, so 800 passes and 801 fails.
            If Convert.ToInt32(ssn_area_lo.Text) > 800 Or Convert.ToInt32(ssn_area_lo.Text) < 0 Then
                ErrorProvider1.SetError(ssn_area_lo, "Area out of range")
                Throw New Exception("Area out of range")
            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.OUR_NAME)
            e.Cancel = True
        End Try

    End Sub

    Private Sub ssn_area_hi_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ssn_area_hi.Validated
        ErrorProvider1.SetError(ssn_area_hi, "")

    End Sub

    Private Sub ssn_area_hi_validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ssn_area_hi.Validating

        Debug.WriteLine("validating high area: " + ssn_area_hi.Text)
        Try
            If ssn_area_hi.Text.Length = 0 Then
                ErrorProvider1.SetError(ssn_area_hi, "Enter a three-digit SSN area")
                Throw New Exception("Please enter a value")
            End If

            If Not IsNumeric(ssn_area_hi.Text) Then
                ErrorProvider1.SetError(ssn_area_hi, "Enter a numeric three-digit SSN area")
                Throw New Exception("Please enter a numeric value")
            End If

            ' The checks match the low box: both boxes need a whole number from 0 to 800.
            If Convert.ToInt32(ssn_area_hi.Text) > 800 Or Convert.ToInt32(ssn_area_hi.Text) < 0 Then
                Debug.WriteLine("Area out of range")
                ErrorProvider1.SetError(ssn_area_hi, "Area out of range")
                Throw New Exception("Area out of range")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.OUR_NAME)
            e.Cancel = True
        End Try

    End Sub

    Private Sub close_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles close_button.Click
        Dim area_lo As Integer
        Dim area_hi As Integer
        ' Both boxes are parsed again here because a box the user never focused may not have been
        ' validated. OrElse skips parsing the high box once the low box fails.
        If Not Integer.TryParse(ssn_area_lo.Text, area_lo) OrElse Not Integer.TryParse(ssn_area_hi.Text, area_hi) Then
            MsgBox("Please enter a numeric value", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
            ' Setting DialogResult to None keeps a modal dialog open after this click.
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If
        ' Equal values pass, so low 100 with high 100 is accepted even though the message says
        ' "greater".
        If area_lo > area_hi Then
            ErrorProvider1.SetError(ssn_area_hi, "Must be greater than low area")
            MsgBox("High area must be greater than low area", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If
        local_SSNAreaLo = area_lo
        local_SSNAreaHi = area_hi
        Me.Close()
    End Sub

    Private Sub cancel_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancel_button.Click
        ' Closing without storing keeps the range the constructor received.
        Me.Close()
    End Sub

    Private Sub reset_areas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles reset_areas.Click
        ' Zeros replace the range, and Load shows "0" in both boxes if this instance is shown
        ' again.
        local_SSNAreaLo = 0
        local_SSNAreaHi = 0
        Me.Close()
    End Sub

    Private Sub PrefixSelector_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ssn_area_lo.Text = local_SSNAreaLo.ToString()
        ssn_area_hi.Text = local_SSNAreaHi.ToString()
    End Sub
End Class
