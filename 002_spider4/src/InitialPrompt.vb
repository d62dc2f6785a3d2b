''' <summary>
''' The first-run choice. Yes starts the Scan Assistant; No opens a previous scan. The buttons carry
''' those results, so ShowDialog returns them.
''' </summary>
Public Class InitialPrompt

    Private Sub InitialPrompt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = My.Resources.OUR_NAME
        lbl_Prompt.Text = "Welcome to " & My.Resources.OUR_NAME & "." & vbNewLine & vbNewLine & _
            "Start the Scan Assistant to set up and run a new scan, or open a scan you have already saved."
    End Sub
End Class
