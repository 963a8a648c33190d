' Clicking the accept button on this form ends the whole application.
Imports ButtonsControl
Imports TextBoxControl
Public Class fmTestFactory

    Private Sub bnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnAccept.Click
        End
    End Sub
End Class
