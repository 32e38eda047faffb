''' <summary>
''' Swaps an unknown transponder that passed at the start check with a driver who has not passed.
''' The caller fills the driver items ("tpn: carNo name"); OK needs one of them selected.
''' </summary>
Public Class DialogChangeTpNo

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If ComboBoxNotPassedDriver.SelectedIndex < 0 Then Return
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
