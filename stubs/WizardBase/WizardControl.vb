' Stand-in for the outside WizardBase library (WizardControl and its events). Not the original:
' a small working wizard written for this project. One step is shown at a time; Back/Next/Cancel
' (and Help/Eula) sit in a button bar, and Next on the last step is the Finish button.
Imports System.ComponentModel

Namespace WizardBase

    Public Class GenericCancelEventArgs(Of T)
        Inherits CancelEventArgs

        Public ReadOnly Property Value As T

        Public Sub New(ByVal value As T)
            Me.Value = value
        End Sub
    End Class

    Public Class WizardStepCollection
        Inherits System.Collections.ObjectModel.Collection(Of WizardStep)

        Private ReadOnly owner As WizardControl

        Friend Sub New(ByVal owner As WizardControl)
            Me.owner = owner
        End Sub

        Public Sub AddRange(ByVal steps() As WizardStep)
            For Each s As WizardStep In steps
                Add(s)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As WizardStep)
            MyBase.InsertItem(index, item)
            item.Dock = DockStyle.Fill
            owner.stepArea.Controls.Add(item)
            owner.ShowStep()
        End Sub
    End Class

    Public Class WizardControl
        Inherits UserControl

        Public Event NextButtonClick(ByVal sender As Object, ByVal e As GenericCancelEventArgs(Of WizardControl))
        Public Event BackButtonClick(ByVal sender As Object, ByVal e As CancelEventArgs)
        Public Event FinishButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Public Event CancelButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Public Event CurrentStepIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        Friend ReadOnly stepArea As New Panel With {.Dock = DockStyle.Fill}
        Private ReadOnly buttonBar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40,
            .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(6)}
        Private ReadOnly cancelBtn As New Button With {.Text = "Cancel"}
        Private ReadOnly nextBtn As New Button With {.Text = "Next >"}
        Private ReadOnly backBtn As New Button With {.Text = "< Back"}
        Private ReadOnly eulaBtn As New Button With {.Text = "eula"}
        Private ReadOnly helpBtn As New Button With {.Text = "Help"}
        Private ReadOnly steps As WizardStepCollection
        Private stepIndex As Integer = 0
        ' Control.Visible reads False until the form is shown, so the set values are kept here.
        Private ReadOnly shown As New HashSet(Of Button)
        Private nextOn As Boolean = True
        Private backOn As Boolean = True

        Public Sub New()
            steps = New WizardStepCollection(Me)
            buttonBar.Controls.AddRange(New Control() {cancelBtn, nextBtn, backBtn, eulaBtn, helpBtn})
            shown.UnionWith(New Button() {cancelBtn, nextBtn, backBtn, eulaBtn, helpBtn})
            Controls.Add(stepArea)
            Controls.Add(buttonBar)
            AddHandler nextBtn.Click, AddressOf OnNextClick
            AddHandler backBtn.Click, AddressOf OnBackClick
            AddHandler cancelBtn.Click, Sub(s, e) RaiseEvent CancelButtonClick(Me, EventArgs.Empty)
        End Sub

        Public ReadOnly Property WizardSteps As WizardStepCollection
            Get
                Return steps
            End Get
        End Property

        Public Property CurrentStepIndex As Integer
            Get
                Return stepIndex
            End Get
            Set(ByVal value As Integer)
                If value = stepIndex Then Return
                stepIndex = value
                ShowStep()
                RaiseEvent CurrentStepIndexChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ' Shows only the current step; Back works from the second step on, and Next reads
        ' Finish on the last one.
        Friend Sub ShowStep()
            For i As Integer = 0 To steps.Count - 1
                steps(i).Visible = (i = stepIndex)
            Next
            nextBtn.Text = If(stepIndex >= steps.Count - 1, "Finish", "Next >")
            nextBtn.Enabled = nextOn
            backBtn.Enabled = backOn And stepIndex > 0
        End Sub

        Private Sub OnNextClick(ByVal sender As Object, ByVal e As EventArgs)
            If stepIndex >= steps.Count - 1 Then
                RaiseEvent FinishButtonClick(Me, EventArgs.Empty)
                Return
            End If
            Dim args As New GenericCancelEventArgs(Of WizardControl)(Me)
            RaiseEvent NextButtonClick(Me, args)
            ' The handler may have moved the index itself; the step after that one is shown.
            If Not args.Cancel Then CurrentStepIndex = Math.Min(stepIndex + 1, steps.Count - 1)
        End Sub

        Private Sub OnBackClick(ByVal sender As Object, ByVal e As EventArgs)
            Dim args As New CancelEventArgs()
            RaiseEvent BackButtonClick(Me, args)
            If Not args.Cancel Then CurrentStepIndex = Math.Max(stepIndex - 1, 0)
        End Sub

        Public Property NextButtonEnabled As Boolean
            Get
                Return nextOn
            End Get
            Set(ByVal value As Boolean)
                nextOn = value
                ShowStep()
            End Set
        End Property

        Public Property BackButtonEnabled As Boolean
            Get
                Return backOn
            End Get
            Set(ByVal value As Boolean)
                backOn = value
                ShowStep()
            End Set
        End Property

        Public Property NextButtonVisible As Boolean
            Get
                Return shown.Contains(nextBtn)
            End Get
            Set(ByVal value As Boolean)
                nextBtn.Visible = value
                If value Then shown.Add(nextBtn) Else shown.Remove(nextBtn)
            End Set
        End Property

        Public Property BackButtonVisible As Boolean
            Get
                Return shown.Contains(backBtn)
            End Get
            Set(ByVal value As Boolean)
                backBtn.Visible = value
                If value Then shown.Add(backBtn) Else shown.Remove(backBtn)
            End Set
        End Property

        Public Property CancelButtonEnabled As Boolean
            Get
                Return cancelBtn.Enabled
            End Get
            Set(ByVal value As Boolean)
                cancelBtn.Enabled = value
            End Set
        End Property

        Public Property CancelButtonVisible As Boolean
            Get
                Return shown.Contains(cancelBtn)
            End Get
            Set(ByVal value As Boolean)
                cancelBtn.Visible = value
                If value Then shown.Add(cancelBtn) Else shown.Remove(cancelBtn)
            End Set
        End Property

        Public Property HelpButtonEnabled As Boolean
            Get
                Return helpBtn.Enabled
            End Get
            Set(ByVal value As Boolean)
                helpBtn.Enabled = value
            End Set
        End Property

        Public Property HelpButtonVisible As Boolean
            Get
                Return shown.Contains(helpBtn)
            End Get
            Set(ByVal value As Boolean)
                helpBtn.Visible = value
                If value Then shown.Add(helpBtn) Else shown.Remove(helpBtn)
            End Set
        End Property

        Public Property EulaButtonEnabled As Boolean
            Get
                Return eulaBtn.Enabled
            End Get
            Set(ByVal value As Boolean)
                eulaBtn.Enabled = value
            End Set
        End Property

        Public Property EulaButtonVisible As Boolean
            Get
                Return shown.Contains(eulaBtn)
            End Get
            Set(ByVal value As Boolean)
                eulaBtn.Visible = value
                If value Then shown.Add(eulaBtn) Else shown.Remove(eulaBtn)
            End Set
        End Property

        Public Property EulaButtonText As String
            Get
                Return eulaBtn.Text
            End Get
            Set(ByVal value As String)
                eulaBtn.Text = value
            End Set
        End Property

    End Class

End Namespace
