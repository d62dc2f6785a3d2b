''' <summary>
''' Form whose save and cancel buttons both just close it; neither sets a DialogResult, so both give
''' the same result.
''' </summary>
Public Class Comment

    Private Sub save_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save_button.Click
        Me.Close()
    End Sub

    Private Sub cancel_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancel_button.Click
        Me.Close()
    End Sub
End Class
