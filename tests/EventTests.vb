''' <summary>
''' The event window's jobs, through FormEvent, its dialogs and CEvent / CRaceClass / CRaceDriver.
''' </summary>
Public Class EventTests

    ''' <summary>
    ''' Reading Home.Main first runs the one-time start (working folder, main window) before
    ''' FormMain.con is used. The event gets its fields only from DialogEvent's controls, and the
    ''' dialog's OK handler fills the CEvent before Write stores it.
    ''' </summary>
    Private Shared Function NewEvent(ByVal pName As String) As CEvent
        Dim lMain As FormMain = Home.Main
        Dim lEvent As New CEvent(FormMain.con)
        lEvent.EventID = lEvent.GetNewEventId
        Forms.DialogEvent.InitInfo(lEvent)
        Forms.DialogEvent.TextBoxEventName.Text = pName
        ' The read-back test expects these indexes to give 2 dates, 1 CP race, 2 QF races and 1
        ' final race. So dates and finals are index plus one, while CP and QF counts equal their
        ' index.
        Forms.DialogEvent.ComboBoxEventDates.SelectedIndex = 1
        Forms.DialogEvent.ComboBoxCPRaceCount.SelectedIndex = 1
        Forms.DialogEvent.ComboBoxQFRaceCount.SelectedIndex = 2
        Forms.DialogEvent.ComboBoxFinalRaceCount.SelectedIndex = 0
        ' With no arguments, CallPrivate passes (Nothing, EventArgs.Empty), as a click on the
        ' dialog's OK button would.
        CallPrivate(Forms.DialogEvent, "OK_Button_Click")
        lEvent.Write()
        Return lEvent
    End Function

    <Fact>
    Public Sub EventWrittenThroughDialogReadsBack()
        OnUi(Sub()
            Dim lEvent As CEvent = NewEvent("Spring Cup")
            ' A second CEvent loads the row by ID, so the assertions check what reached the
            ' database, not the object the dialog filled.
            Dim lRead As New CEvent(FormMain.con)
            lRead.FindByID(lEvent.EventID)
            Assert.Equal("Spring Cup", lRead.EventName)
            Assert.Equal(2, lRead.EventDates)
            Assert.Equal(1, lRead.CPRaceCount)
            Assert.Equal(2, lRead.QFRaceCount)
            Assert.Equal(1, lRead.FinalRaceCount)
        End Sub)
    End Sub

    <Fact>
    Public Sub EventDialogRefusesEmptyNameAndCancelKeepsEvent()
        OnUi(Sub()
            Dim lEvent As New CEvent(FormMain.con) With {.EventName = "Kept"}
            Forms.DialogEvent.InitInfo(lEvent)
            ' A name of only a space counts as empty: OK leaves the event's name as InitInfo found
            ' it.
            Forms.DialogEvent.TextBoxEventName.Text = " "
            CallPrivate(Forms.DialogEvent, "OK_Button_Click")
            Assert.Equal("Kept", lEvent.EventName)
        End Sub)
    End Sub

    <Fact>
    Public Sub CopyMakesNewEventWithItsClassesAndDeleteHidesIt()
        OnUi(Sub()
            Dim lEvent As CEvent = NewRaceEvent("Copy Cup", 10)
            Dim lOldId As Integer = lEvent.EventID
            ' Copy is expected to give a new EventID, append " copy" to the name and carry the
            ' class "Junior" over to the new ID.
            lEvent.Copy()
            lEvent.Write()
            Assert.NotEqual(lOldId, lEvent.EventID)
            Assert.Equal("Copy Cup copy", Query("select event_name from m_event where id = @p0", lEvent.EventID).Rows(0)(0))
            Assert.Equal(1, Query("select * from m_class where event_id = @p0 and class_name = 'Junior'", lEvent.EventID).Rows.Count)
            ' After Delete, the copy no longer appears in the event name list, while the event it
            ' was copied from still does.
            lEvent.Delete()
            Dim lList As New CEvent(FormMain.con)
            lList.GetEventNameList()
            Assert.DoesNotContain(lList.EventNameList, Function(x) x.EventID = lEvent.EventID)
            Assert.Contains(lList.EventNameList, Function(x) x.EventID = lOldId)
        End Sub)
    End Sub

    <Fact>
    Public Sub ClassDialogWritesItsFieldsAndRefusesEmptyHeats()
        OnUi(Sub()
            Dim lEvent As CEvent = NewRaceEvent("Class Cup", 10)
            Dim lClass As CRaceClass = lEvent.ClassList(0)
            Forms.DialogEventClass.InitInfo(lClass)
            ' A QF heat size of 0 is refused, so QFHeatMaxSize keeps the 10 that NewRaceEvent gave
            ' the class.
            Forms.DialogEventClass.TextBoxQFDrivers.Text = "0"
            CallPrivate(Forms.DialogEventClass, "OK_Button_Click")
            Assert.Equal(10, lClass.QFHeatMaxSize)
            Forms.DialogEventClass.TextBoxClassName.Text = "Senior"
            Forms.DialogEventClass.TextBoxQFDrivers.Text = "8"
            Forms.DialogEventClass.ComboBoxQFRaceType.SelectedIndex = 1
            ' With no QF point number chosen, grid order index 3 is read as LapAndTime. Once index
            ' 1 is chosen below, the same index 3 is read as PointGLap, so the mapping depends on
            ' that combo.
            Forms.DialogEventClass.ComboBoxFinalGridOrder.SelectedIndex = 3
            Forms.DialogEventClass.ComboBoxQFPointNumber.SelectedIndex = -1
            CallPrivate(Forms.DialogEventClass, "OK_Button_Click")
            Assert.Equal(CRaceClass.GridOrder.LapAndTime, lClass.FinalGridOrder)
            Forms.DialogEventClass.ComboBoxQFPointNumber.SelectedIndex = 1
            CallPrivate(Forms.DialogEventClass, "OK_Button_Click")
            ' OK only fills the CRaceClass; Update stores it, and FindByID reloads the class list
            ' from the database.
            lClass.Update(FormMain.con)
            lEvent.FindByID(lEvent.EventID)
            With lEvent.ClassList(0)
                Assert.Equal("Senior", .ClassName)
                Assert.Equal(8, .QFHeatMaxSize)
                Assert.Equal(CRaceClass.RaceType.GLap, .QFRaceType)
                Assert.Equal(CRaceClass.GridOrder.PointGLap, .FinalGridOrder)
                Assert.Equal(2, .QFPointNumber)
            End With
        End Sub)
    End Sub

    <Fact>
    Public Sub ClassWriteLeavesTheCallersTransactionAndRollsBackAFailedInsert()
        OnUi(Sub()
            Dim lEvent As CEvent = NewRaceEvent("Class Write Cup", 10)
            Using lBegin As New System.Data.SQLite.SQLiteCommand("begin", FormMain.con)
                lBegin.ExecuteNonQuery()
            End Using
            ' Write runs inside the transaction opened by hand. When the rollback removes its row,
            ' Write has not committed on its own.
            Call New CRaceClass With {.EventId = lEvent.EventID, .ID = 2, .ClassName = "Senior"}.Write(FormMain.con)
            Using lRollback As New System.Data.SQLite.SQLiteCommand("rollback", FormMain.con)
                lRollback.ExecuteNonQuery()
            End Using
            Assert.Equal(0, Query("select * from m_class where event_id = @p0 and id = 2", lEvent.EventID).Rows.Count)
            ' Class ID 1 already exists from NewRaceEvent, so this insert fails. AutoCommit being
            ' true afterwards shows no transaction is left open.
            Assert.ThrowsAny(Of Exception)(Sub() Call New CRaceClass With {.EventId = lEvent.EventID, .ID = 1, .ClassName = "Junior"}.Write(FormMain.con))
            Assert.True(FormMain.con.AutoCommit)
        End Sub)
    End Sub

    <Fact>
    Public Sub ImportSkipsShortRowsAndNumbersBlankTransponders()
        OnUi(Sub()
            Dim lEvent As CEvent = NewRaceEvent("Import Cup", 10)
            ' The file is expected to yield four entries. The third row has a blank transponder,
            ' and the import numbers it with an "E" prefix.
            Call New CRaceDriver().DriverListImport(FormMain.con, lEvent.EventID, 1, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "entries.txt"))
            Dim lRows As DataTable = Query("select tp_no, driver_name, driver_memo, driver_team from m_entry where event_id = @p0 order by id", lEvent.EventID)
            Assert.Equal(4, lRows.Rows.Count)
            Assert.Equal("サトウ", lRows.Rows(0)("driver_memo"))
            Assert.StartsWith("E", lRows.Rows(2)("tp_no").ToString)
            Assert.Equal("タカハシ", lRows.Rows(2)("driver_memo"))
            Assert.Equal("Tanaka Shiro", lRows.Rows(3)("driver_name"))
            Assert.Equal("Team Blue", lRows.Rows(3)("driver_team"))
            ' Import with no class selected does nothing.
            Forms.FormEvent.ComboBoxDriverClass.SelectedIndex = -1
            ' With no class selected in the driver combo, the import button does nothing and the
            ' test only needs it not to throw.
            CallPrivate(Forms.FormEvent, "ButtonDriverImport_Click")
            ' A file that cannot be opened leaves the class's entries as they were.
            Assert.ThrowsAny(Of Exception)(Sub() Call New CRaceDriver().DriverListImport(FormMain.con, lEvent.EventID, 1, IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".txt")))
            Assert.Equal(4, Query("select * from m_entry where event_id = @p0", lEvent.EventID).Rows.Count)
        End Sub)
    End Sub

    <Fact>
    Public Sub QualifyingHeatsSpreadFromTheLastAndFinalFillsMainAFirst()
        OnUi(Sub()
            ' With heats of 2 and five entrants, heats are filled from the highest number down.
            ' Heat 3 and Heat 2 get two each, the leftover one lands in Heat 1, and car numbers
            ' restart at 1 in each heat.
            Dim lEvent As CEvent = NewRaceEvent("Grouping Cup", 2, "5000001", "5000002", "5000003", "5000004", "5000005")
            Dim lQF As DataTable = Query("select tp_no, qf_heat, qf_car_no from m_entry where event_id = @p0 order by id", lEvent.EventID)
            Assert.Equal({"Heat 3", "Heat 3", "Heat 2", "Heat 2", "Heat 1"}, lQF.Rows.Cast(Of DataRow).Select(Function(r) r("qf_heat").ToString))
            Assert.Equal({"1", "2", "1", "2", "1"}, lQF.Rows.Cast(Of DataRow).Select(Function(r) r("qf_car_no").ToString))

            ' Main A holds 3 and later mains 1. Five entrants become Main A with cars 1 to 3, then
            ' Main B and Main C with one car each.
            Query("update m_class set final_heat_max_size_a = 3, final_heat_max_size = 1 where event_id = @p0", lEvent.EventID)
            CallPrivate(Forms.FormEvent, "SetOrderType", FormEvent.TargetGrid.final, CRaceClass.GridOrder.Input)
            CallPrivate(Forms.FormEvent, "GroupingFinal")
            Dim lFinal As DataTable = Query("select final_heat, final_car_no from m_entry where event_id = @p0 order by id", lEvent.EventID)
            Assert.Equal({"Main A", "Main A", "Main A", "Main B", "Main C"}, lFinal.Rows.Cast(Of DataRow).Select(Function(r) r("final_heat").ToString))
            Assert.Equal({"1", "2", "3", "1", "1"}, lFinal.Rows.Cast(Of DataRow).Select(Function(r) r("final_car_no").ToString))
            ' Fewer entrants than Main A holds still make that one heat.
            Query("update m_class set final_heat_max_size_a = 10, final_heat_max_size = 2 where event_id = @p0", lEvent.EventID)
            CallPrivate(Forms.FormEvent, "GroupingFinal")
            Assert.Equal(1, CInt(Query("select final_heat_count from m_class where event_id = @p0", lEvent.EventID).Rows(0)(0)))
        End Sub)
    End Sub

    <Fact>
    Public Sub RegroupingCountsTheHeatsOfItsOwnEventsClassOnly()
        OnUi(Sub()
            ' Both events' classes have ID 1, so only the event ID keeps this class's heat counts
            ' apart from the regrouped one.
            Dim lOther As CEvent = NewRaceEvent("Other Cup", 10, "5100001")
            Dim lBefore As DataRow = Query("select cp_heat_count, qf_heat_count from m_class where event_id = @p0", lOther.EventID).Rows(0)
            ' NewRaceEvent makes this the main window's event, so FormEvent's grouping acts on it.
            Dim lEvent As CEvent = NewRaceEvent("Regroup Cup", 2, "5200001", "5200002", "5200003", "5200004", "5200005")
            Query("update m_class set cp_heat_max_size = 2 where event_id = @p0", lEvent.EventID)
            CallPrivate(Forms.FormEvent, "GroupingQFRe")
            CallPrivate(Forms.FormEvent, "GroupingCP")
            ' Five entrants in CP heats of 2 give 3 heats (5 / 2 rounded up).
            Assert.Equal(3, CInt(Query("select cp_heat_count from m_class where event_id = @p0", lEvent.EventID).Rows(0)(0)))
            Dim lKept As DataRow = Query("select cp_heat_count, qf_heat_count from m_class where event_id = @p0", lOther.EventID).Rows(0)
            Assert.Equal(lBefore("cp_heat_count"), lKept("cp_heat_count"))
            Assert.Equal(lBefore("qf_heat_count"), lKept("qf_heat_count"))
        End Sub)
    End Sub

    <Fact>
    Public Sub HeatEditSeparatesDriversSharingACarAndPlacesCardsUnderTheScroll()
        OnUi(Sub()
            ' A heat size of 1 puts each of the nine entrants alone in its own QF heat as car 1.
            Dim lEvent As CEvent = NewRaceEvent("Heat Edit Cup", 1, "5300001", "5300002", "5300003", "5300004", "5300005", "5300006", "5300007", "5300008", "5300009")
            ' Two more drivers are moved into Heat 1 as car 1, so three share that car number. The
            ' heat editor is expected to renumber them 1, 2, 3.
            Query("update m_entry set qf_heat = 'Heat 1', qf_car_no = 1 where event_id = @p0 and tp_no in ('5300001', '5300002')", lEvent.EventID)
            Dim lEdit As FormHeatEdit = Forms.FormHeatEdit
            lEdit.EventID = lEvent.EventID
            lEdit.ClassID = 1
            lEdit.RoundType = CDecoder_Base.RoundCdType.rcQF
            Try
                lEdit.Show()
                Windows.Forms.Application.DoEvents()
                ' The cards are read from the form's private DriverList field.
                Dim lCards As List(Of UserControlDriver) = CType(GetType(FormHeatEdit).GetField("DriverList", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(lEdit), List(Of UserControlDriver))
                Assert.Equal({1, 2, 3}, lCards.Where(Function(c) c.Heat = 1).Select(Function(c) c.CarNo).OrderBy(Function(n) n))
                lEdit.Panel1.AutoScrollPosition = New Drawing.Point(300, 0)
                lCards(0).Heat = 5
                ' Heat 5 is the fifth column: four card widths plus 12-pixel gaps, plus the
                ' leading 12. The 300 the panel is scrolled right is subtracted from that.
                Assert.Equal(4 * (lCards(0).Width + 12) + 12 - 300, lCards(0).Location.X)
            Finally
                ' Closing the form in Finally keeps the shared default instance from staying shown
                ' for later tests.
                lEdit.Close()
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub TransponderChangeAndNameSuggestion()
        OnUi(Sub()
            Dim lEvent As CEvent = NewRaceEvent("Entry Cup", 10, "6000001", "6000002")
            Dim lDriver As New CRaceDriver With {.EventID = lEvent.EventID, .ClassID = 1, .TpNo = "6000001"}
            Forms.DialogEventDriverChangeTPN.tmpDriverInfo = lDriver
            CallPrivate(Forms.DialogEventDriverChangeTPN, "DialogEventDriverChangeTPN_Load")
            ' Entering the driver's current transponder changes nothing.
            Forms.DialogEventDriverChangeTPN.TextBoxNewTpNo.Text = "6000001"
            CallPrivate(Forms.DialogEventDriverChangeTPN, "OK_Button_Click")
            Assert.Equal("6000001", lDriver.TpNo)
            Forms.DialogEventDriverChangeTPN.TextBoxNewTpNo.Text = "6000009"
            CallPrivate(Forms.DialogEventDriverChangeTPN, "OK_Button_Click")
            ' The dialog only sets TpNo on the CRaceDriver. ChangeTPN moves the stored entry from
            ' the old number to the new one.
            FormMain.mDecoder.mDB.ChangeTPN("6000001", lDriver.TpNo, lEvent.EventID, 1)
            Assert.Equal(1, Query("select * from m_entry where event_id = @p0 and tp_no = '6000009'", lEvent.EventID).Rows.Count)

            ' "Driver" matches the names NewRaceEvent gives entrants, in this and earlier events
            ' of the shared database.
            Dim lFound As List(Of CRaceDriver) = New CRaceDriver().Sugest(FormMain.con, "", "Driver", "", "")
            Forms.DialogEventDriverSuggest.SetData(lFound)
            ' The suggestion grid's first column must list the same transponders, in the order
            ' Sugest returned them.
            Assert.Equal(lFound.Select(Function(d) d.TpNo), Forms.DialogEventDriverSuggest.DataGridViewDriverList.Rows.Cast(Of Windows.Forms.DataGridViewRow).Select(Function(r) r.Cells(0).Value.ToString))
        End Sub)
    End Sub

End Class
