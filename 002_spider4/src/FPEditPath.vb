''' <summary>
''' The caller fills FPPath with the entry's path and reads it back on OK.
''' </summary>
Public Class FPEditPath

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Trim(FPPath.Text) = "" Then
            MsgBox("Enter a path.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
