' Stand-in for the outside WizardBase library (the wizard's step panels and their appearance
' settings). Not the original: small panels written for this project that paint their own title,
' subtitle and images. TextAppearence and ColorPair are plain serializable classes so that a form's
' .resx can hold them.
Imports System.Drawing.Drawing2D

Namespace WizardBase

    <Serializable()>
    Public Class TextAppearence
        Public Property Font As Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
        Public Property ForeColor As Color = Color.Black
    End Class

    <Serializable()>
    Public Class ColorPair
        Public Property BackColor1 As Color = Color.White
        Public Property BackColor2 As Color = Color.White
    End Class

    ' A step with a white header band (title, subtitle, image on the right) over its own controls.
    Public Class WizardStep
        Inherits Panel

        Private img As Image
        Private ttl As String = ""
        Private subttl As String = ""

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub

        Public Property BindingImage As Image
            Get
                Return img
            End Get
            Set(ByVal value As Image)
                img = value
                Invalidate()
            End Set
        End Property

        Public Property Title As String
            Get
                Return ttl
            End Get
            Set(ByVal value As String)
                ttl = value
                Invalidate()
            End Set
        End Property

        Public Property Subtitle As String
            Get
                Return subttl
            End Get
            Set(ByVal value As String)
                subttl = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.FillRectangle(Brushes.White, 0, 0, Width, 60)
            g.DrawLine(SystemPens.ControlDark, 0, 60, Width, 60)
            If img IsNot Nothing Then g.DrawImage(img, Width - 58, 4, 52, 52)
            Using f As New Font(Font, FontStyle.Bold)
                g.DrawString(ttl, f, Brushes.Black, 10, 8)
            End Using
            g.DrawString(subttl, Font, Brushes.Black, New RectangleF(24, 28, Math.Max(Width - 90, 1), 30))
        End Sub
    End Class

    Public Class IntermediateStep
        Inherits WizardStep
    End Class

    ' The opening page: BindingImage as a strip down the left, Icon at the top right, and the
    ' title and subtitle drawn with their own appearance.
    Public Class StartStep
        Inherits WizardStep

        Public Property Icon As Image
        Public Property TitleAppearence As New TextAppearence
        Public Property SubtitleAppearence As New TextAppearence With {.Font = New Font("Microsoft Sans Serif", 8.25!)}

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(Color.White)
            If BindingImage IsNot Nothing Then g.DrawImage(BindingImage, 0, 0, 164, Height)
            If Icon IsNot Nothing Then g.DrawImage(Icon, Width - Icon.Width - 10, 10)
            Dim ta As TextAppearence = If(TitleAppearence, New TextAppearence)
            Dim sa As TextAppearence = If(SubtitleAppearence, New TextAppearence With {.Font = Font})
            Using b As New SolidBrush(ta.ForeColor)
                g.DrawString(Title, ta.Font, b, New RectangleF(175, 20, Math.Max(Width - 240, 1), 60))
            End Using
            Using b As New SolidBrush(sa.ForeColor)
                g.DrawString(Subtitle, sa.Font, b, New RectangleF(175, 90, Math.Max(Width - 185, 1), Math.Max(Height - 100, 1)))
            End Using
        End Sub
    End Class

    ' The closing page: a gradient from Pair.BackColor1 to BackColor2 with BindingImage at the left.
    Public Class FinishStep
        Inherits WizardStep

        Public Property Pair As New ColorPair

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim p As ColorPair = If(Pair, New ColorPair)
            If Width > 0 AndAlso Height > 0 Then
                Using b As New LinearGradientBrush(ClientRectangle, p.BackColor1, p.BackColor2, LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(b, ClientRectangle)
                End Using
            End If
            If BindingImage IsNot Nothing Then e.Graphics.DrawImage(BindingImage, 0, 0)
        End Sub
    End Class

    ' A licence page: the Warning text over the text of LicenseFile.
    Public Class LicenceStep
        Inherits WizardStep

        Private ReadOnly warningLabel As New Label With {.Location = New Point(10, 68), .AutoSize = False}
        Private ReadOnly licenceText As New RichTextBox With {.ReadOnly = True, .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom}
        Private licPath As String = ""

        Public Sub New()
            Controls.Add(warningLabel)
            Controls.Add(licenceText)
            OnResize(EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            warningLabel.Size = New Size(Math.Max(Width - 20, 1), 40)
            licenceText.Bounds = New Rectangle(10, 112, Math.Max(Width - 20, 1), Math.Max(Height - 120, 1))
        End Sub

        Public Property LicenseFile As String
            Get
                Return licPath
            End Get
            Set(ByVal value As String)
                licPath = value
                If value <> "" AndAlso IO.File.Exists(value) Then
                    licenceText.Text = IO.File.ReadAllText(value)
                Else
                    licenceText.Text = ""
                End If
            End Set
        End Property

        Public Property Warning As String
            Get
                Return warningLabel.Text
            End Get
            Set(ByVal value As String)
                warningLabel.Text = value
            End Set
        End Property

        Public Property WarningFont As Font
            Get
                Return warningLabel.Font
            End Get
            Set(ByVal value As Font)
                warningLabel.Font = value
            End Set
        End Property
    End Class

End Namespace
