''' <summary>
''' The main window's result jobs on timed heats: results by round and in total, points, Lap
''' Check and lap editing, through CResult, CLapCheck and LapEdit as FormMain uses them.
''' </summary>
Public Class ResultTests

    ''' <summary>
    ''' Reads one column of every row as strings, in row order, so that a ranking can be checked
    ''' against an array in a single Assert.
    ''' </summary>
    Private Shared Function Column(ByVal pTable As DataTable, ByVal pName As String) As String()
        Return pTable.Rows.Cast(Of DataRow).Select(Function(r) r(pName).ToString).ToArray()
    End Function

    ''' <summary>A: 3 laps, 36.0 s, best 11.0; B: 3 laps, 35.5 s, best 11.8; C: 2 laps.</summary>
    Private Shared Function TimedHeat(ByVal pName As String) As CEvent
        ' Each RunHeat record is a transponder and a passing time in milliseconds, and a car's
        ' first passing starts its count. For A, 113000 - 100000 = 13000, then 12000, then 11000,
        ' which gives 3 laps, a 36.0 s total and an 11.0 s best. B has 11800, 11900 and 11800,
        ' which gives 35.5 s with an 11.8 s best. C has two laps of 15000.
        Dim lEvent As CEvent = NewRaceEvent(pName, 10, "7000001", "7000002", "7000003")
        RunHeat(lEvent, "7000001 100000", "7000002 100000", "7000003 100000",
                "7000001 113000", "7000002 111800", "7000003 115000",
                "7000001 125000", "7000002 123700", "7000003 130000",
                "7000001 136000", "7000002 135500")
        Return lEvent
    End Function

    <Fact>
    Public Sub RoundResultsRankAsTheRaceTypeSays()
        OnUi(Sub()
            Dim lEvent As CEvent = TimedHeat("Result Cup")
            Dim lResult As New CResult(FormMain.con)
            ' LapAndTime ranks by laps, then by total time. A and B both have 3 laps and B's 35.5
            ' s beats A's 36.0 s, so B comes first, and C with 2 laps comes last.
            lResult.SummaryResultByRound(lEvent.EventID, 1, CInt(CDecoder_Base.RoundCdType.rcQF), 1, CRaceClass.RaceType.LapAndTime)
            Assert.Equal({"7000002", "7000001", "7000003"}, Column(lResult.DataTableResult, "TpNo"))
            ' BestLap ranks on the single fastest lap, 11.0 (A) < 11.8 (B) < 15.0 (C), so A and B
            ' swap places.
            lResult.SummaryResultByRound(lEvent.EventID, 1, CInt(CDecoder_Base.RoundCdType.rcQF), 1, CRaceClass.RaceType.BestLap)
            Assert.Equal({"7000001", "7000002", "7000003"}, Column(lResult.DataTableResult, "TpNo"))
            ' The round total here covers heat 1 only, so it keeps the BestLap order from the
            ' round result.
            lResult.SummaryResultByRoundTotal(lEvent.EventID, 1, CInt(CDecoder_Base.RoundCdType.rcQF), CRaceClass.RaceType.BestLap)
            Assert.Equal("7000001", lResult.DataTableResultTotal.Rows(0)("TpNo").ToString)
        End Sub)
    End Sub

    <Fact>
    Public Sub PointsCountTheTimeAdjustmentInSeconds()
        OnUi(Sub()
            Dim lEvent As CEvent = TimedHeat("Point Cup")
            Dim lResult As New CResult(FormMain.con)
            Dim lQF As Integer = CInt(CDecoder_Base.RoundCdType.rcQF)
            ' Stored points for this event and round are cleared before each summary, so the
            ' second summary below starts from no rows.
            lResult.PointDeleteResult(lEvent.EventID, 1, lQF)
            lResult.PointSummaryResultPointLapAndTime(lEvent.EventID, 1, lQF, 1, 1)
            lResult.SelectResultPointLapAndTime(lEvent.EventID, 1, lQF, 1)
            ' Without any adjustment B leads, on equal laps and the lower total time.
            Assert.Equal("7000002", lResult.DataTableResultTotalPoint.Rows(0)("TpNo").ToString)
            ' One second added to B's 35.5 s puts it behind A's 36.0 s.
            Query("update session_h set time_adjust = 1 where event_id = @p0 and tp_no = '7000002'", lEvent.EventID)
            lResult.PointDeleteResult(lEvent.EventID, 1, lQF)
            lResult.PointSummaryResultPointLapAndTime(lEvent.EventID, 1, lQF, 1, 1)
            lResult.SelectResultPointLapAndTime(lEvent.EventID, 1, lQF, 1)
            Assert.Equal("7000001", lResult.DataTableResultTotalPoint.Rows(0)("TpNo").ToString)
        End Sub)
    End Sub

    <Fact>
    Public Sub RestartDeletesTheHeatHeadersOfItsOwnEventOnly()
        OnUi(Sub()
            Dim lKept As CEvent = TimedHeat("Kept Cup")
            Dim lRestarted As CEvent = TimedHeat("Restart Cup")
            ' Both events ran an identical heat, so each has three session headers, and only the
            ' restarted event's three should go.
            FormMain.mDecoder.mDB.DeleteHeaderData(lRestarted.RaceIdentify)
            Assert.Equal(0, Query("select * from session_h where event_id = @p0", lRestarted.EventID).Rows.Count)
            Assert.Equal(3, Query("select * from session_h where event_id = @p0", lKept.EventID).Rows.Count)
        End Sub)
    End Sub

    <Fact>
    Public Sub LapCheckListsSessionsAndLapEditRecountsThem()
        OnUi(Sub()
            Dim lEvent As CEvent = TimedHeat("Lap Check Cup")
            Dim lCheck As New CLapCheck(FormMain.con)
            ' SelectSessionByTPN is run as the main window runs it. The session id used next is
            ' read straight from session_h.
            lCheck.SelectSessionByTPN(lEvent.RaceIdentify, 1, "7000001")
            Dim lSession As Integer = CInt(Query("select session_id from session_h where event_id = @p0 and tp_no = '7000001'", lEvent.EventID).Rows(0)(0))
            lCheck.SelectLapBySessionID(lSession)
            ' Four rows: the starting passing counted as lap 0, plus A's three laps.
            Assert.Equal(4, lCheck.DataTableLap.Rows.Count)

            Dim lEdit As New LapEdit(FormMain.con)
            ' Loads lap 1 (13000 ms). Deleting it leaves laps of 12000 and 11000, so the header
            ' must drop to 2 laps while the best stays 11000.
            lEdit.getLapData(lSession, 1)
            lEdit.DeleteLap()
            Dim lHead As DataRow = Query("select laps, best_lap from session_h where session_id = @p0", lSession).Rows(0)
            Assert.Equal(2, CInt(lHead("laps")))
            Assert.Equal(11000, CInt(lHead("best_lap")))
            ' Undeleting lap 1 must recount the header back up to 3 laps.
            lEdit.UnDeleteLap()
            Assert.Equal(3, CInt(Query("select laps from session_h where session_id = @p0", lSession).Rows(0)(0)))
            ' A lap that is not there loads session 0, which has no rows to recount.
            lEdit.getLapData(lSession, 99)
            ' The header still reads 3 laps after this delete, so the loaded row from the failed
            ' lookup did not touch A's session.
            lEdit.DeleteLap()
            Assert.Equal(3, CInt(Query("select laps from session_h where session_id = @p0", lSession).Rows(0)(0)))
        End Sub)
    End Sub

    <Fact>
    Public Sub BestLapChartDrawsTheRacesOfTheRaceDatabase()
        OnUi(Sub()
            Dim lMain As FormMain = Home.Main
            TimedHeat("Chart Cup")
            ' Index 0 picks the first class in the combo box, and the range text is parsed by the
            ' click handler.
            lMain.ComboBoxBestLapClassSelect.SelectedIndex = 0
            lMain.ComboBoxBestLapChartRange.Text = "10"
            CallPrivate(lMain, "ButtonBLChartUpdate_Click")
            ' One series per driver, in entry order, named by driver rather than by transponder.
            Assert.Equal({"Driver 1", "Driver 2", "Driver 3"}, lMain.ChartBestLap.Series.Select(Function(s) s.LegendText).ToArray())
            ' Driver 1's first point is A's best lap, 11000 ms, shown as 11.0 seconds.
            Assert.Equal(11.0, lMain.ChartBestLap.Series(0).Points(0).YValue)
        End Sub)
    End Sub

    <Fact>
    Public Sub ResultBoardWritesBestLapsInSecondsWithTheirDecimals()
        OnUi(Sub()
            TimedHeat("Board Cup")
            ' Timing Board is ticked as the main window opens.
            Answer = Windows.Forms.DialogResult.Yes
            Try
                CallPrivate(Home.Main, "RaceEnd")
            Finally
                Answer = Windows.Forms.DialogResult.OK
            End Try
            Dim lBoard() As String = IO.File.ReadAllLines("resultBoard.txt")
            ' The first place is B, with 3 laps, a total of 35500 ms written as 0:35.500 and a
            ' best of 11800 ms written as 11.800, each with three decimals.
            Assert.Equal("P1" & vbTab & "Driver 2" & vbTab & vbTab & "3" & vbTab & "0:35.500" & vbTab & "11.800" & vbTab, lBoard(1))
            ' The second line ends with A's 11000 ms best written as 11.000, so whole seconds keep
            ' their decimals.
            Assert.EndsWith(vbTab & "11.000" & vbTab, lBoard(2))
        End Sub)
    End Sub

    <Fact>
    Public Sub MainWindowCopesWithNoRowsAndNoCurrentCell()
        OnUi(Sub()
            Dim lMain As FormMain = Home.Main
            ' With no rows to copy and no current cell, both handlers must return without
            ' throwing, and reaching the end of the lambda is the whole check.
            lMain.mResult.DataTableResultTotalPoint.Rows.Clear()
            CallPrivate(lMain, "ButtonPonitResultTotalCopy_Click")
            lMain.DataGridViewMain.CurrentCell = Nothing
            CallPrivate(lMain, "DataGridViewMain_SelectionChanged")
        End Sub)
    End Sub

End Class
