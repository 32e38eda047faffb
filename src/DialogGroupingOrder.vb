''' <summary>
''' Picks the grid order of a grouping: index 0 is entry order (GridOrder.Input), 1 is random
''' (GridOrder.Random).
''' </summary>
Public Class DialogGroupingOrder

    Private Sub DialogGroupingOrder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If ComboBoxOrder.SelectedIndex < 0 Then ComboBoxOrder.SelectedIndex = 0
    End Sub

End Class
