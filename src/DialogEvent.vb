''' <summary>
''' Shows one event's fields. OK writes them back to the CEvent given to InitInfo; Cancel leaves
''' it untouched. Dates and final count start at 1, CP and QF counts at 0, as in FormEvent.
''' </summary>
Public Class DialogEvent

    Private mEvent As CEvent

    Public Sub InitInfo(ByVal pEvent As CEvent)
        mEvent = pEvent
        TextBoxEventName.Text = pEvent.EventName
        DateTimePickerFirstDay.Value = pEvent.Firstdate
        ComboBoxEventDates.SelectedIndex = pEvent.EventDates - 1
        ComboBoxCPRaceCount.SelectedIndex = pEvent.CPRaceCount
        ComboBoxQFRaceCount.SelectedIndex = pEvent.QFRaceCount
        ComboBoxFinalRaceCount.SelectedIndex = pEvent.FinalRaceCount - 1
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If TextBoxEventName.Text.Trim = "" Then
            TextBoxEventName.Focus()
            Return
        End If
        With mEvent
            .EventName = TextBoxEventName.Text
            .Firstdate = DateTimePickerFirstDay.Value.Date
            .EventDates = ComboBoxEventDates.SelectedIndex + 1
            .CPRaceCount = ComboBoxCPRaceCount.SelectedIndex
            .QFRaceCount = ComboBoxQFRaceCount.SelectedIndex
            .FinalRaceCount = ComboBoxFinalRaceCount.SelectedIndex + 1
        End With
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
