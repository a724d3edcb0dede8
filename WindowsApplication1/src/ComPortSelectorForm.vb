Public Class ComPortSelectorForm
    Private Sub ComPortSelectorForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing only hides the selector, so the chosen port stays for the buttons.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub
End Class
