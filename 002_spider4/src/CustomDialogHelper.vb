Module CustomDialogHelper

    ' Display a custom dialog box, showing any text, giving the option of changing button names, 
    ' bool options, etc.
    Public Function CustomDialogBox(ByVal promptText As String, ByVal winTitle As String, _
    Optional ByVal OK_Button_Text As String = "OK", _
    Optional ByVal Cancel_Button_Text As String = "Cancel", _
    Optional ByVal Abort_Button_Text As String = "", _
    Optional ByVal Retry_Button_Text As String = "", _
    Optional ByVal carry_Choice_Text As String = "", _
    Optional ByRef carry_Choice_Value As Boolean = False) As DialogResult

        ' Display the prompt
        sDebugPrint("Custom Dialog text: " & promptText)

        ' Show the nag screen, but customize it with the options given
        Dim nagScreen As CustomDialog = New CustomDialog(promptText, winTitle, OK_Button_Text, Cancel_Button_Text, _
        Abort_Button_Text, Retry_Button_Text, carry_Choice_Text, carry_Choice_Value)
        nagScreen.ShowDialog()
        Dim result As DialogResult = nagScreen.DialogResult
        ' carry_Choice_Value is passed ByRef, so copying the dialog's carryChoice back here is how
        ' the caller sees the checkbox state. It must be read before Dispose.
        carry_Choice_Value = nagScreen.carryChoice
        ' ShowDialog does not dispose the form when it closes, so it is disposed here once its
        ' results have been read.
        nagScreen.Dispose()
        Return result
    End Function

End Module
