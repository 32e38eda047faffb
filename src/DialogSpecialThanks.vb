''' <summary>
''' Dismisses a modal dialog: each method sets the form's DialogResult before calling Close, so the
''' code that opened it with ShowDialog receives OK or Cancel.
''' </summary>
Public Class DialogSpecialThanks

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
