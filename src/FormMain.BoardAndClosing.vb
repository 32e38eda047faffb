' Builds the text outputs and chart for the current race, and handles heat navigation and form
' shutdown. ExportTextDataHeat turns the rows of dataTableMain into a tab-separated grid with one
' column per car, then reads each car's laps from session_d; GetMaxLaps sets how many lap rows
' that grid has. WriteResultBoardTxt formats dataTableResult into resultBoard.txt, choosing
' columns by mEvent.CurrentGridOrder. The best-lap chart handlers query the lap database through
' mDecoder.DBConnectionLap and share the tables dataTableBL0, dataTableBL1 and dataTableBL2.
' Closing asks for confirmation, then saves, closes the port and logs, and closes the database
' last.
Option Strict Off
Imports System.IO
Imports System.Reflection
Imports System.Data.SQLite


Partial Public Class FormMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Writes the current heat as a tab-separated grid in which each car is a column. The first
    ''' column holds the row labels, and rows of dataTableMain map to columns in their existing
    ''' order. Any exception, such as a missing column or a failed query, is logged and the file is
    ''' not written.
    ''' </summary>
    Private Sub ExportTextDataHeat()
        Try
            'raceの場合
            Dim content As String = "Run detail" & vbTab & "v1" & vbCrLf
            ' Every value is followed by a tab, so each line ends with a trailing tab after the
            ' last car.
            content = content & "Car #" & vbTab
            For i As Integer = 0 To dataTableMain.Rows.Count - 1
                content = content & dataTableMain.Rows(i).Item("Car#").ToString & vbTab
            Next
            content = content & vbCrLf
            content = content & "Name" & vbTab
            For i As Integer = 0 To dataTableMain.Rows.Count - 1
                content = content & dataTableMain.Rows(i).Item("Name").ToString & vbTab
            Next
            content = content & vbCrLf
            content = content & "Team / Car Name" & vbTab
            For i As Integer = 0 To dataTableMain.Rows.Count - 1
                content = content & dataTableMain.Rows(i).Item("team").ToString & vbTab
            Next
            content = content & vbCrLf
            content = content & "Laps" & vbTab
            For i As Integer = 0 To dataTableMain.Rows.Count - 1
                ' A null cell still gets its tab, so later cars stay under the right column.
                If Not IsDBNull(dataTableMain.Rows(i).Item("Laps")) Then
                    content = content & dataTableMain.Rows(i).Item("Laps").ToString
                End If
                content = content & vbTab
            Next
            content = content & vbCrLf
            content = content & "Race Time" & vbTab
            For i As Integer = 0 To dataTableMain.Rows.Count - 1
                If Not IsDBNull(dataTableMain.Rows(i).Item("Race Time")) Then
                    content = content & dataTableMain.Rows(i).Item("Race Time").ToString
                End If
                content = content & vbTab
            Next
            content = content & vbCrLf
            ' The label of the lap row follows the race type, and the loop below reads the
            ' matching column: Cont3, G Lap, or Best Lap for any other type.
            Select Case mEvent.CurrentRaceType
                Case CRaceClass.RaceType.CBest3Lap
                    content = content & "Cont3 Lap" & vbTab
                Case CRaceClass.RaceType.GLap
                    content = content & "G Lap" & vbTab
                Case Else
                    content = content & "Best Lap" & vbTab
            End Select
            For i As Integer = 0 To dataTableMain.Rows.Count - 1
                ' Values are written with three decimals, so 12.3456 becomes "12.346".
                Select Case mEvent.CurrentRaceType
                    Case CRaceClass.RaceType.CBest3Lap
                        If Not IsDBNull(dataTableMain.Rows(i).Item("Cont3")) Then
                            content = content & CDbl(dataTableMain.Rows(i).Item("Cont3")).ToString("0.000")
                        End If
                    Case CRaceClass.RaceType.GLap
                        If Not IsDBNull(dataTableMain.Rows(i).Item("G Lap")) Then
                            content = content & CDbl(dataTableMain.Rows(i).Item("G Lap")).ToString("0.000")
                        End If
                    Case Else
                        If Not IsDBNull(dataTableMain.Rows(i).Item("Best Lap")) Then
                            content = content & CDbl(dataTableMain.Rows(i).Item("Best Lap")).ToString("0.000")
                        End If
                End Select
                content = content & vbTab
            Next
            content = content & vbCrLf
            ' A VB array bound is the upper index, so a maximum lap of 5 gives slots 0 to 5. Slot
            ' 0 is never filled or written.
            Dim arrLapTime(GetMaxLaps(mEvent.EventID, mEvent.RaceIdentify.ClassID, mEvent.RaceIdentify.RoundCD, mEvent.RaceIdentify.RoundNum, mEvent.RaceIdentify.HeatName)) As String
            Dim dataTableLap As New DataTable
            For i As Integer = 0 To dataTableMain.Rows.Count - 1
                ' A car without a session_id is looked up as session 0.
                Dim lSessionId As Integer = 0
                If Not IsDBNull(dataTableMain.Rows(i).Item("session_id")) Then
                    lSessionId = dataTableMain.Rows(i).Item("session_id")
                End If
                Dim query As String = "select * from session_d where session_id = " & lSessionId.ToString() & " order by lap"
                Dim adapter As New SQLiteDataAdapter(query, con)
                ' One table is reused for every car, so it is cleared before each fill.
                dataTableLap.Clear()
                adapter.Fill(dataTableLap)
                adapter.Dispose()
                ' The loop starts at row 1, so the first lap row returned for each session is not
                ' written. Row j goes into lap slot j as seconds, for example 45678 ms becomes
                ' "45.678".
                For j As Integer = 1 To dataTableLap.Rows.Count - 1
                    arrLapTime(j) = arrLapTime(j) & (CDbl(dataTableLap.Rows(j).Item("lap_time") / 1000).ToString("0.000") & vbTab)
                Next
                ' Slots past this car's rows get an empty tab cell, so a car with fewer laps
                ' leaves blanks and the following cars keep their columns.
                For j As Integer = dataTableLap.Rows.Count To arrLapTime.Count - 1
                    arrLapTime(j) = arrLapTime(j) & vbTab
                Next
            Next
            ' Each lap line starts with its number, then one cell per car.
            For i As Integer = 1 To arrLapTime.Count - 1
                content = content & i.ToString() & vbTab & arrLapTime(i) & vbCrLf
            Next

            ' The folder is csv/<event id as four digits>/<class id> under the executable's
            ' directory; for example event 7 gives "0007". CreateDirectory does nothing when the
            ' folder already exists.
            Dim dirPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "/csv/" & mEvent.RaceIdentify.EventID.ToString("0000") & "/" & mEvent.RaceIdentify.ClassID.ToString
            Directory.CreateDirectory(dirPath)
            ' The file name joins the selected round and heat with spaces removed, so "Round 1"
            ' and "Heat 2" give "Round1_Heat2.csv".
            Dim csvfileName As String = dirPath & "/" & ComboBoxRound.SelectedItem.ToString.Replace(" ", "") & "_" & ComboBoxHeat.SelectedItem.ToString.Replace(" ", "") & ".csv"
            ' The final False overwrites any earlier export of the same heat rather than appending
            ' to it.
            My.Computer.FileSystem.WriteAllText(csvfileName, content & vbCrLf, False)

        Catch ex As Exception
            mLogger.PostExceptionLog("ExportTextData ", ex.Message)
        End Try
        Return

    End Sub
    ''' <summary>
    ''' Returns the highest lap number recorded in any session of the given event, class, round and
    ''' heat, or 0 when no lap rows match.
    ''' </summary>
    Private Function GetMaxLaps(pEventID As Integer, pClassID As Integer, pRoundCd As Integer, pRoundNum As Integer, pHeat As String) As Integer
        Dim retVal As Integer
        Dim mDataTable As New DataTable
        Dim query As String
        query = "select max(d.lap) from session_d d, session_h h where h.session_id = d.session_id and h.event_id =" & pEventID.ToString &
                                                                      " and h.class_id = " & pClassID.ToString &
                                                                      " and h.round_cd =" & pRoundCd.ToString &
                                                                      " and h.round_num =" & pRoundNum.ToString &
                                                                      " and h.heat =@heat"
        Dim adapter As New SQLiteDataAdapter(query, con)
        ' The heat name is bound as a parameter, and Nothing is sent as an empty string.
        adapter.SelectCommand.Parameters.AddWithValue("@heat", If(pHeat, ""))
        mDataTable.Clear()
        adapter.Fill(mDataTable)
        adapter.Dispose()

        ' An aggregate without GROUP BY always returns exactly one row, and its value is null when
        ' nothing matched. The column is read by SQLite's default name for the expression.
        If Not IsDBNull(mDataTable.Rows(0).Item("max(d.lap)")) Then
            retVal = mDataTable.Rows(0).Item("max(d.lap)")
        Else
            retVal = 0
        End If

        Return retVal

    End Function

    ''' <summary>
    ''' Toggling the team, TP number or memo display only sets the decoder's DirtyFlg; nothing is
    ''' redrawn here.
    ''' </summary>
    Private Sub CheckBoxDisp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxTeam.CheckedChanged, CheckBoxTPNum.CheckedChanged, CheckBoxMemo.CheckedChanged
        mDecoder.DirtyFlg = True
    End Sub
    ''' <summary>
    ''' Writes resultBoard.txt with one header line and one line per result row, using columns that
    ''' depend on mEvent.CurrentGridOrder. The path is relative, so the file lands in the process's
    ''' current directory and is overwritten each time.
    ''' </summary>
    Private Sub WriteResultBoardTxt()
        Try
            Dim gridName As String = ""
            ' FinalLapAndTime and FinalPoint leave gridName empty, so their header has an empty
            ' third field.
            Select Case mEvent.CurrentGridOrder
                Case CRaceClass.GridOrder.Untouched
                    gridName = "CP Best L"
                Case CRaceClass.GridOrder.PointLapAndTime
                    gridName = "Point L"
                Case CRaceClass.GridOrder.PointGLap
                    gridName = "Point G"
                Case CRaceClass.GridOrder.PointBestLap
                    gridName = "Point Best L"
                Case CRaceClass.GridOrder.BestLap
                    gridName = "Best LAP"
                Case CRaceClass.GridOrder.CBest3Lap
                    gridName = "Cont. 3L"
                Case CRaceClass.GridOrder.LapAndTime
                    gridName = "Best Time"
                Case CRaceClass.GridOrder.FinalLapAndTime
                Case CRaceClass.GridOrder.FinalPoint
            End Select
            ' The header starts with "#" and contains event name, class name and grid label,
            ' separated by tabs.
            Dim txtContents As String = _
                "#" & mEvent.EventName & vbTab & mEvent.RaceIdentify.ClassName & vbTab & gridName & vbTab & vbCrLf

            Dim lTimeSec As Double
            For i As Integer = 0 To dataTableResult.Rows.Count - 1
                ' The time is reset for each row, so a null time prints as 0:00.000 instead of
                ' repeating the previous driver's time.
                lTimeSec = 0
                Dim lDriverName As String = dataTableResult.Rows(i).Item("driver_name").ToString
                ' A row with no driver name shows its TP number instead.
                If lDriverName = "" Then
                    lDriverName = dataTableResult.Rows(i).Item("tp_no").ToString
                End If

                ' The point-based orders and Untouched show total laps and session time. The
                ' best-lap orders below show best_time_laps and best_time.
                Select Case mEvent.CurrentGridOrder
                    Case CRaceClass.GridOrder.Untouched,
                        CRaceClass.GridOrder.PointLapAndTime,
                        CRaceClass.GridOrder.PointGLap,
                        CRaceClass.GridOrder.PointBestLap

                        If Not IsDBNull(dataTableResult.Rows(i).Item("session_time")) Then
                            lTimeSec = dataTableResult.Rows(i).Item("session_time") / 1000
                        End If
                        ' Milliseconds become m:ss.fff. For example, 125432 ms is 125.432 s, which
                        ' gives 2 minutes, 05 seconds and ".432", so the output is "2:05.432".
                        txtContents = txtContents &
                                    "P" & (i + 1).ToString & vbTab &
                                    lDriverName & vbTab &
                                    dataTableResult.Rows(i).Item("driver_team").ToString & vbTab &
                                    dataTableResult.Rows(i).Item("laps").ToString & vbTab &
                                    Fix(Fix(lTimeSec) / 60).ToString & ":" &
                                    (Fix(lTimeSec) - Fix(Fix(lTimeSec) / 60) * 60).ToString("00") &
                                    (lTimeSec - Fix(lTimeSec)).ToString(".000") & vbTab
                    Case CRaceClass.GridOrder.BestLap,
                        CRaceClass.GridOrder.CBest3Lap,
                        CRaceClass.GridOrder.LapAndTime

                        ' Same layout as above, but the time and lap count come from the best_time
                        ' columns.
                        If Not IsDBNull(dataTableResult.Rows(i).Item("best_time")) Then
                            lTimeSec = dataTableResult.Rows(i).Item("best_time") / 1000
                        End If
                        txtContents = txtContents &
                                    "P" & (i + 1).ToString & vbTab &
                                    lDriverName & vbTab &
                                    dataTableResult.Rows(i).Item("driver_team").ToString & vbTab &
                                    dataTableResult.Rows(i).Item("best_time_laps").ToString & vbTab &
                                    Fix(Fix(lTimeSec) / 60).ToString & ":" &
                                    (Fix(lTimeSec) - Fix(Fix(lTimeSec) / 60) * 60).ToString("00") &
                                    (lTimeSec - Fix(lTimeSec)).ToString(".000") & vbTab
                    Case CRaceClass.GridOrder.FinalLapAndTime
                    Case CRaceClass.GridOrder.FinalPoint
                End Select

                ' This second Select ends each row with its lap column and line break. GO_Finish
                ' and GP_L add nothing here or above, so their rows produce no text. A null lap
                ' cell is written empty.
                Select Case mEvent.CurrentGridOrder
                    Case CRaceClass.GridOrder.FinalLapAndTime
                    Case CRaceClass.GridOrder.FinalPoint
                    Case CRaceClass.GridOrder.PointLapAndTime
                        txtContents = txtContents & If(IsDBNull(dataTableResult.Rows(i).Item("best_lap")), "", CDbl(dataTableResult.Rows(i).Item("best_lap") / 1000).ToString("0.000")) & vbTab & vbCrLf
                    Case CRaceClass.GridOrder.PointGLap
                        txtContents = txtContents & If(IsDBNull(dataTableResult.Rows(i).Item("cont2_best_lap")), "", CDbl(dataTableResult.Rows(i).Item("cont2_best_lap") / 1000).ToString("0.000")) & vbTab & vbCrLf
                    Case CRaceClass.GridOrder.Untouched, CRaceClass.GridOrder.PointBestLap
                        txtContents = txtContents & If(IsDBNull(dataTableResult.Rows(i).Item("best_lap")), "", CDbl(dataTableResult.Rows(i).Item("best_lap") / 1000).ToString("0.000")) & vbTab & vbCrLf
                    Case CRaceClass.GridOrder.BestLap
                        txtContents = txtContents & If(IsDBNull(dataTableResult.Rows(i).Item("best_lap")), "", CDbl(dataTableResult.Rows(i).Item("best_lap") / 1000).ToString("0.000")) & vbTab & vbCrLf
                    Case CRaceClass.GridOrder.CBest3Lap
                        txtContents = txtContents & If(IsDBNull(dataTableResult.Rows(i).Item("cont_best_lap")), "", CDbl(dataTableResult.Rows(i).Item("cont_best_lap") / 1000).ToString("0.000")) & vbTab & vbCrLf
                    Case CRaceClass.GridOrder.LapAndTime
                        txtContents = txtContents & If(IsDBNull(dataTableResult.Rows(i).Item("best_lap")), "", CDbl(dataTableResult.Rows(i).Item("best_lap") / 1000).ToString("0.000")) & vbTab & vbCrLf
                    Case Else
                End Select

            Next
            ' Using closes the writer even if Write throws, and False replaces the previous file.
            Using fileWriter As New StreamWriter("resultBoard.txt", False)
                fileWriter.Write(txtContents)
            End Using
        Catch ex As Exception
            mLogger.PostExceptionLog("WriteResultBoardTxt ", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Moves to the next heat. After the last heat it wraps the heat to the first and advances the
    ''' class, and after the last class it does the same for the round.
    ''' </summary>
    Private Sub ButtonNextRace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNextRace.Click
        With ComboBoxHeat
            ' With no heats loaded, nothing is changed.
            If .Items.Count = 0 Then
                Exit Sub
            End If
            ' The inner levels are changed first, and the heat is set to 0 last, after the class
            ' and round selections have moved.
            If .SelectedIndex = .Items.Count - 1 Then
                With ComboBoxClass
                    If .SelectedIndex = .Items.Count - 1 Then
                        With ComboBoxRound
                            If .SelectedIndex = .Items.Count - 1 Then
                                MsgBox("Race Finish!")
                                ' At the last heat of the last class in the last round, the finish
                                ' message is shown and the round wraps to the first, so every
                                ' combo restarts at index 0.
                                .SelectedIndex = 0
                            Else
                                .SelectedIndex += 1
                            End If
                        End With
                        .SelectedIndex = 0
                    Else
                        .SelectedIndex += 1
                    End If
                End With
                .SelectedIndex = 0
            Else
                .SelectedIndex += 1
                ' Focus moves to the start button only on a simple heat advance, not when the
                ' class or round wraps.
                ButtonStart.Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the shutdown in a fixed order while a splash shows progress: settings, then serial port
    ''' and timeout check, then the end-status log and license last-use, and the database last.
    ''' </summary>
    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Answering No cancels the close and leaves every resource open.
        If MessageBox.Show(My.Resources.MainString2, "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            e.Cancel = True
            Exit Sub
        End If

        FormSplash.Show()
        FormSplash.LabelStat.Text = "save setting..."
        My.Settings.Save()

        FormSplash.LabelStat.Text = "close port..."
        ' The port is closed before ChkTimeOutForce runs and before the database closes.
        mDecoder.SerialClose()
        mDecoder.ChkTimeOutForce()

        FormSplash.LabelStat.Text = "save data..."
        mLogger.PostPGStatus("PG", "END")
        mLicense.SetLastUse()

        FormSplash.LabelStat.Text = "close db..."
        ' The database is closed only after all other shutdown steps have run.
        mDecoder.DBClose()
        FormSplash.Close()

    End Sub

    Private Sub ButtonAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAbout.Click
        DialogAbout.ShowDialog()
    End Sub

    ''' <summary>
    ''' Marking Enter, Up and Down as handled stops the grid from moving its current cell on those
    ''' keys. The two handlers below do the same for the other Lap Check grids.
    ''' </summary>
    Private Sub DataGridViewLapCheckDriver_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridViewLapCheckDriver.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            e.Handled = True
        End If
    End Sub

    Private Sub DataGridViewLapCheckSession_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridViewLapCheckSession.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            e.Handled = True
        End If
    End Sub

    Private Sub DataGridViewLapCheckLap_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridViewLapCheckLap.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            e.Handled = True
        End If
    End Sub

    Private Sub TabControlMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControlMain.SelectedIndexChanged
        ' Only the Main tab (0) and the Lap Check tab (3) are refreshed on selection.
        Select Case TabControlMain.SelectedIndex
            Case 0
                UpdateViewMain()
            Case 3
                UpdateDataGridViewLapCheckDriver()
                UpdateDataGridViewLapCheckSession()
                UpdateDataGridViewLapCheckLap()
        End Select

    End Sub

    ''' <summary>
    ''' Loads the session dates inside the chart range, with a session count per date, into
    ''' dataTableBL0. This sub has no Handles clause, so it runs only if it is wired up elsewhere.
    ''' </summary>
    Private Sub ComboBoxBestLapDateSelect_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ' With chartRange 30, the query keeps dates strictly after the local date 30 days ago.
            Dim query As String = "select date(session_start_time) s_date, count(*) from session_h where date(session_start_time) > date('now','localtime', '-" & My.Settings.chartRange.ToString & " days') group by date(session_start_time)"
            Dim adapter As New SQLiteDataAdapter(query, mDecoder.DBConnectionLap)
            dataTableBL0.Clear()
            adapter.Fill(dataTableBL0)
            adapter.Dispose()
        Catch ex As Exception
            mLogger.PostExceptionLog("ComboBoxBestLapDateSelect_MouseDown", ex.Message)
        End Try


    End Sub

    Private Sub ComboBoxBestLapClassSelect_MouseCaptureChanged(sender As Object, e As EventArgs) Handles ComboBoxBestLapClassSelect.MouseCaptureChanged
        ' Under Option Strict Off, a Nothing selection also equals "", so an empty choice falls
        ' back to "< ALL >".
        If ComboBoxBestLapClassSelect.SelectedItem = "" Then
            ComboBoxBestLapClassSelect.SelectedItem = "< ALL >"
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds the class list each time the combo is pressed. It lists only classes that have at
    ''' least one session in the current event, sorted by name.
    ''' </summary>
    Private Sub ComboBoxBestLapClassSelect_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBoxBestLapClassSelect.MouseDown
        Try
            Dim query As String = "select c.class_name class from session_h h, m_entry e, m_class c where h.tp_no = e.tp_no And h.event_id = e.event_id and e.class_id = c.id and e.event_id = c.event_id " _
                    & " and h.event_id = " & mEvent.EventID.ToString & " group by c.class_name order by class_name"
            Dim adapter As New SQLiteDataAdapter(query, mDecoder.DBConnectionLap)
            dataTableBL0.Clear()
            adapter.Fill(dataTableBL0)
            adapter.Dispose()
            ComboBoxBestLapClassSelect.Items.Clear()
            ' "< ALL >" is always the first item, and blank class names are skipped.
            ComboBoxBestLapClassSelect.Items.Add("< ALL >")
            For i As Integer = 0 To dataTableBL0.Rows.Count - 1
                If dataTableBL0.Rows(i).Item("class").ToString <> "" Then
                    ComboBoxBestLapClassSelect.Items.Add(dataTableBL0.Rows(i).Item("class"))
                End If
            Next
        Catch ex As Exception
            mLogger.PostExceptionLog("ComboBoxBestLapClassSelect_MouseDown", ex.Message)
        End Try
    End Sub

    Private Sub ButtonBLChartUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBLChartUpdate.Click
        Try
            Dim query As String
            Dim classCondition As String
            ' "< ALL >" drops the class filter; any other text is bound as @className.
            If ComboBoxBestLapClassSelect.Text = "< ALL >" Then
                classCondition = ""
            Else
                classCondition = " and c.class_name=@className "
            End If
            Dim dataHide As String = ""
            Dim tpJoin As String = ""
            ' In secretMode, TP numbers whose m_tp.data_hide is nonzero are excluded. TP numbers
            ' with no m_tp row or a null flag are kept.
            If My.Settings.secretMode Then
                tpJoin = " left join m_tp on m_tp.tp_no = h.tp_no"
                dataHide = " and (m_tp.data_hide = 0 or m_tp.data_hide is null)"
            End If
            ' One row per TP number, ordered by its lowest best_lap, so series and legend entries
            ' run from fastest to slowest.
            query = "select h.tp_no TPNum, c.class_name Class, e.driver_name Driver from session_h h" & tpJoin & ", m_entry e, m_class c " _
                & " where h.tp_no = e.tp_no And h.event_id = e.event_id and e.class_id = c.id and e.event_id = c.event_id " _
                & " and h.event_id = " & mEvent.EventID.ToString & classCondition & dataHide & " group by h.tp_no order by min(best_lap)"
            Dim adapter As New SQLiteDataAdapter(query, mDecoder.DBConnectionLap)
            ' The parameter is added only when the query actually contains @className.
            If classCondition <> "" Then
                adapter.SelectCommand.Parameters.AddWithValue("@className", ComboBoxBestLapClassSelect.Text)
            End If
            dataTableBL1.Rows.Clear()
            adapter.Fill(dataTableBL1)
            adapter.Dispose()
            ChartBestLap.Series.Clear()
            For i As Integer = 0 To dataTableBL1.Rows.Count - 1
                ' SQLite's substr counting from 0 with length 20 returns the first 19 characters,
                ' which matches the "yyyy-MM-dd HH:mm:ss" pattern parsed below. Lap times are
                ' converted from milliseconds to seconds.
                query = "select substr(session_start_time, 0, 20) StartTime, cast(best_lap as real)/1000 BestLap, best_lap_at at, " _
                        & "round(cast(session_time as real)/1000/laps, 3) AveLap " _
                        & "from session_h where tp_no=@tpNo and session_h.event_id = " & mEvent.EventID.ToString & " order by session_id"
                adapter = New SQLiteDataAdapter(query, mDecoder.DBConnectionLap)
                adapter.SelectCommand.Parameters.AddWithValue("@tpNo", dataTableBL1.Rows(i).Item("TPNum").ToString)
                dataTableBL2.Clear()
                adapter.Fill(dataTableBL2)
                adapter.Dispose()
                ' Series were cleared above, so the series added for row i is Series(i). Its name
                ' is i converted to a string.
                ChartBestLap.Series.Add(i)
                ChartBestLap.Series(i).ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point
                ' The legend uses the driver name, and falls back to the TP number when the name
                ' is null or empty.
                If TypeOf (dataTableBL1.Rows(i).Item("Driver")) Is DBNull Then
                    ChartBestLap.Series(i).LegendText = dataTableBL1.Rows(i).Item("TPNum").ToString
                ElseIf dataTableBL1.Rows(i).Item("Driver") = "" Then
                    ChartBestLap.Series(i).LegendText = dataTableBL1.Rows(i).Item("TPNum").ToString
                Else
                    ChartBestLap.Series(i).LegendText = dataTableBL1.Rows(i).Item("Driver").ToString
                End If

                For j As Integer = 0 To dataTableBL2.Rows.Count - 1
                    ' Sessions with a best lap of 0 or less are not plotted. Each point is placed
                    ' at its session start time.
                    If dataTableBL2.Rows(j).Item("BestLap") > 0 Then
                        ChartBestLap.Series(i).Points.AddXY(
                        DateTime.ParseExact(dataTableBL2.Rows(j).Item("StartTime"), "yyyy-MM-dd HH:mm:ss", Nothing), dataTableBL2.Rows(j).Item("BestLap"))
                    End If

                Next
            Next
            ' The Y axis spans from lapMin to lapMin plus the selected range; for example, lapMin
            ' 10 with range 5 gives 10 to 15 seconds.
            ChartBestLap.ChartAreas(0).AxisY.Minimum = My.Settings.lapMin
            ChartBestLap.ChartAreas(0).AxisY.Maximum = ChartBestLap.ChartAreas(0).AxisY.Minimum + CInt(ComboBoxBestLapChartRange.Text)

        Catch ex As Exception
            mLogger.PostExceptionLog("ButtonBLChart_Click", ex.Message)
        End Try

    End Sub

End Class
