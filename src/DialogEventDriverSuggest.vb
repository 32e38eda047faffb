''' <summary>
''' Offers the drivers found by CRaceDriver.Sugest. The rows keep the list order, because the
''' caller takes the selected row index as the list index.
''' </summary>
Public Class DialogEventDriverSuggest

    Public Sub SetData(ByVal pDriverList As List(Of CRaceDriver))
        DataGridViewDriverList.Rows.Clear()
        For Each lDriver As CRaceDriver In pDriverList
            DataGridViewDriverList.Rows.Add(lDriver.TpNo, lDriver.DriverName, lDriver.DriverSub, lDriver.DriverTeam)
        Next
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If DataGridViewDriverList.SelectedRows.Count <> 1 Then Return
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
