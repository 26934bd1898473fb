Imports QuabeLio

''' <summary>
''' Checks that the library's message dialog returns the DialogResult of the button pressed on it.
''' </summary>
Public Class QuabeLioTests
    <Fact>
    Public Sub MessageDialogReturnsTheButtonThatWasPressed()
        Dim answer = OnStaThread(Function()
                                     ' The reply is registered before ESSMessage is called,
                                     ' because ESSMessage shows the dialog and returns only after
                                     ' the button is pressed.
                                     WhenOpen("ESSDialog", Sub(dialog) Press(dialog, "NO_Button"))
                                     Return ESS_Generic.ESSMessage(ESS_Generic.DialogType.YesNo, "Check", "Send the return now?", ESS_Generic.DialogImage.Question, "", "")
                                 End Function)
        ' Pressing NO_Button on a YesNo dialog must give DialogResult.No.
        Assert.Equal(DialogResult.No, answer)
    End Sub
End Class
