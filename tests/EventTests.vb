''' <summary>
''' The event window's jobs, through FormEvent, its dialogs and CEvent / CRaceClass / CRaceDriver.
''' </summary>
Public Class EventTests

    Private Shared Function NewEvent(ByVal pName As String) As CEvent
        Dim lMain As FormMain = Home.Main
        Dim lEvent As New CEvent(FormMain.con)
        lEvent.EventID = lEvent.GetNewEventId
        Forms.DialogEvent.InitInfo(lEvent)
        Forms.DialogEvent.TextBoxEventName.Text = pName
        Forms.DialogEvent.ComboBoxEventDates.SelectedIndex = 1
        Forms.DialogEvent.ComboBoxCPRaceCount.SelectedIndex = 1
        Forms.DialogEvent.ComboBoxQFRaceCount.SelectedIndex = 2
        Forms.DialogEvent.ComboBoxFinalRaceCount.SelectedIndex = 0
        CallPrivate(Forms.DialogEvent, "OK_Button_Click")
        lEvent.Write()
        Return lEvent
    End Function

    <Fact>
    Public Sub EventWrittenThroughDialogReadsBack()
        Dim lEvent As CEvent = NewEvent("Spring Cup")
        Dim lRead As New CEvent(FormMain.con)
        lRead.FindByID(lEvent.EventID)
        Assert.Equal("Spring Cup", lRead.EventName)
        Assert.Equal(2, lRead.EventDates)
        Assert.Equal(1, lRead.CPRaceCount)
        Assert.Equal(2, lRead.QFRaceCount)
        Assert.Equal(1, lRead.FinalRaceCount)
    End Sub

    <Fact>
    Public Sub EventDialogRefusesEmptyNameAndCancelKeepsEvent()
        Dim lEvent As New CEvent(FormMain.con) With {.EventName = "Kept"}
        Forms.DialogEvent.InitInfo(lEvent)
        Forms.DialogEvent.TextBoxEventName.Text = " "
        CallPrivate(Forms.DialogEvent, "OK_Button_Click")
        Assert.Equal("Kept", lEvent.EventName)
    End Sub

End Class
