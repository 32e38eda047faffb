''' <summary>
''' Dialog that returns OK or Cancel through DialogResult, and allows OK only while TextBoxToTPN
''' holds some text.
''' </summary>
Public Class FormTpnEdit

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub TextBoxToTPN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxToTPN.TextChanged
        ' Any non-empty text enables OK, even a single space, and clearing the box disables it
        ' again.
        If TextBoxToTPN.Text.Length > 0 Then
            OK_Button.Enabled = True
        Else
            OK_Button.Enabled = False
        End If
    End Sub

End Class
