' Builds the noise, signal, lap-time and gap charts on FormMain and runs the season point summary,
' reading from the two SQLite connections held by mDecoder. The noise date dropdown is filled from
' noise_data on mouse-down, and its text, either a date or the "< Today >" entry, then picks the
' day the noise update button charts. The lap and gap buttons list the entries of the race in
' mEvent.RaceIdentify in race-type order, then draw one line series per entry from that entry's
' session_d laps. The point button clamps the round selections, deletes and recomputes points
' through mResult, then lays out DataGridViewResultTotalPoint.
Option Explicit On

Imports System.Data.SQLite

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "グラフ描画（ノイズ）"

    '----------------------------------------
    'イベント：グラフ用日付コンボボックスのドロップダウン時処理
    '----------------------------------------
    Private Sub ComboBoxNoiseDateSelect_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBoxNoiseDateSelect.MouseDown
        Try
            '  前処理
            Dim sql As String
            ' Lists each day with noise data and its row count, newest limit set by
            ' My.Settings.chartRange. With chartRange 7 the cutoff is seven days before today, and
            ' the strict > keeps only the last seven calendar days, today included.
            sql = "select date(log_time) l_date, count(*) from noise_data where date(log_time) > date('now','localtime', '-" & My.Settings.chartRange.ToString & " days') " & _
                    " group by date(log_time)"

            ' The adapter opens the connection if needed and fills dataTableNoise0 with one row
            ' per date, in l_date column order from the group by.
            Dim da As New SQLiteDataAdapter(sql, mDecoder.DBConnectionNoise)
            ' DataTable.Clear removes the previous rows so repeated drops do not pile up duplicate
            ' dates.
            dataTableNoise0.Clear()
            da.Fill(dataTableNoise0)
            da.Dispose()
            ComboBoxNoiseDateSelect.Items.Clear()
            ' This sentinel entry is matched by exact text in ButtonNoiseChartUpdate_Click, so its
            ' wording must stay identical in both places.
            ComboBoxNoiseDateSelect.Items.Add("< Today >")
            For i As Integer = 0 To dataTableNoise0.Rows.Count - 1
                ComboBoxNoiseDateSelect.Items.Add(dataTableNoise0.Rows(i).Item("l_date"))
            Next
        Catch ex As Exception
            mLogger.PostExceptionLog("ComboBoxNoiseDateSelect_MouseDown", ex.Message)
        End Try

    End Sub

    '----------------------------------------
    'イベント：グラフ更新ボタン押下時処理
    '----------------------------------------
    Private Sub ButtonNoiseChartUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNoiseChartUpdate.Click
        Try
            '  処理
            ' ノイズチャート
            Dim sql As String
            ' For today, log_time is compared as text with 'YYYY-MM-DD'; any 'YYYY-MM-DD HH:MM:SS'
            ' of today sorts after that shorter prefix, so midnight onwards is included.
            If ComboBoxNoiseDateSelect.Text = "< Today >" Then
                sql = "select log_time, max, min, ave, cnt from noise_data where log_time > date('now', 'localtime') order by log_time"
            Else
                ' A chosen date is passed as the @date parameter and matched against
                ' date(log_time), so any time on that day qualifies.
                sql = "select log_time, max, min, ave, cnt from noise_data where date(log_time) = @date order by log_time"

            End If
            Dim da As New SQLiteDataAdapter(sql, mDecoder.DBConnectionNoise)
            ' The parameter is bound only in the dated case because the today query has no @date
            ' placeholder.
            If ComboBoxNoiseDateSelect.Text <> "< Today >" Then
                da.SelectCommand.Parameters.AddWithValue("@date", ComboBoxNoiseDateSelect.Text)
            End If
            ' Only the rows are cleared, so columns from earlier fills stay in the table schema
            ' and new query columns are added beside them.
            dataTableNoise.Rows.Clear()
            da.Fill(dataTableNoise)
            da.Dispose()
            ' All three noise series are emptied first so a new day replaces, not extends, the
            ' previous lines.
            ChartNoise.Series("Noise Max").Points.Clear()
            ChartNoise.Series("Noise Min").Points.Clear()
            ChartNoise.Series("Noise Ave").Points.Clear()
            For i As Integer = 0 To dataTableNoise.Rows.Count - 1
                ' log_time must be text in exactly yyyy-MM-dd HH:mm:ss form or ParseExact throws
                ' and the catch below ends the whole refresh. Item("Max") finds the lowercase max
                ' column because DataTable column lookup falls back to a case-insensitive match.
                ChartNoise.Series("Noise Max").Points.AddXY(Date.ParseExact(CStr(dataTableNoise.Rows(i).Item("log_time")), "yyyy-MM-dd HH:mm:ss", Nothing), dataTableNoise.Rows(i).Item("Max"))
                ChartNoise.Series("Noise Min").Points.AddXY(Date.ParseExact(CStr(dataTableNoise.Rows(i).Item("log_time")), "yyyy-MM-dd HH:mm:ss", Nothing), dataTableNoise.Rows(i).Item("Min"))
                ChartNoise.Series("Noise Ave").Points.AddXY(Date.ParseExact(CStr(dataTableNoise.Rows(i).Item("log_time")), "yyyy-MM-dd HH:mm:ss", Nothing), dataTableNoise.Rows(i).Item("Ave"))
            Next
            ' シグナルチャート
            If ComboBoxNoiseDateSelect.Text = "< Today >" Then
                ' substr(rec_time, 0, 20) in SQLite yields the first 19 characters, which is the
                ' length of the yyyy-MM-dd HH:mm:ss pattern parsed below.
                sql = "select strength, hit, substr(rec_time, 0, 20) rec_time from session_d where rec_time > date('now', 'localtime') order by rec_time"
            Else
                sql = "select strength, hit, substr(rec_time, 0, 20) rec_time from session_d where date(rec_time) = @date order by rec_time"
            End If
            ' The signal data comes from the lap connection, not the noise one, yet uses the same
            ' date choice so both charts share one time axis.
            da = New SQLiteDataAdapter(sql, mDecoder.DBConnectionLap)
            If ComboBoxNoiseDateSelect.Text <> "< Today >" Then
                da.SelectCommand.Parameters.AddWithValue("@date", ComboBoxNoiseDateSelect.Text)
            End If
            ' The same table is reused; after this fill it also carries strength, hit and rec_time
            ' columns alongside the noise columns.
            dataTableNoise.Rows.Clear()
            da.Fill(dataTableNoise)
            da.Dispose()
            ChartNoise.Series("Signal Strength").Points.Clear()
            ChartNoise.Series("Signal Hit").Points.Clear()
            For i As Integer = 0 To dataTableNoise.Rows.Count - 1
                ' Strength and hit share rec_time as X, so each session_d row yields one point in
                ' each signal series.
                ChartNoise.Series("Signal Strength").Points.AddXY(Date.ParseExact(CStr(dataTableNoise.Rows(i).Item("rec_time")), "yyyy-MM-dd HH:mm:ss", Nothing), dataTableNoise.Rows(i).Item("strength"))
                ChartNoise.Series("Signal Hit").Points.AddXY(Date.ParseExact(CStr(dataTableNoise.Rows(i).Item("rec_time")), "yyyy-MM-dd HH:mm:ss", Nothing), dataTableNoise.Rows(i).Item("hit"))
            Next
        Catch ex As Exception
            ' Any failure in either query or parse is logged and the chart is left as far as it
            ' got.
            mLogger.PostExceptionLog("ButtonNoiseChartUpdate_Click", ex.Message)
        End Try

    End Sub

#End Region

#Region " グラフ描画 Lap Time "

    '' グラフ用データセット
    Private Sub ButtonLapChartUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLapChartUpdate.Click


        ' 出力用データテーブル
        Dim dataTableEntry As New DataTable
        ' Holds the laps of one entry at a time; it is cleared and refilled for each entry in the
        ' loop.
        Dim dataTableSessionX As New DataTable
        Dim sql As String
        Dim sqlPart As String = ""
        Try

            ' 読み込みクエリの編集
            Select Case mEvent.CurrentRaceType
                ' sqlPart is spliced in front of cn.car_no in the order by, so it keeps its
                ' trailing comma; for race types not listed it stays empty and entries sort by car
                ' number only.
                Case CRaceClass.RaceType.BestLap
                    sqlPart = " h.best_lap, "
                Case CRaceClass.RaceType.CBest3Lap
                    sqlPart = " h.cont_best_lap, "
                Case CRaceClass.RaceType.GLap
                    sqlPart = " h.cont2_best_lap, "
                Case CRaceClass.RaceType.LapAndTime
                    ' Lap-and-time orders by adjusted laps descending, then adjusted time
                    ' ascending, so more laps first and, on equal laps, the shorter time first.
                    sqlPart = " (h.laps + h.lap_adjust) desc, (h.session_time + h.time_adjust), "
            End Select

            With ChartLap
                Dim da As SQLiteDataAdapter
                ' The left joins keep an entry even without a car number or entry record, which is
                ' why CarNo and Driver can be DBNull below.
                sql = "select h.tp_no TPNum, e.driver_name Driver, cn.car_no CarNo,  h.session_id session_id" & _
                           " from session_h h " & _
                           " left join m_car_no cn on (h.tp_no = cn.tp_no and h.event_id = cn.event_id and h.class_id = cn.class_id and h.round_cd = cn.round_cd and h.round_num = cn.round_num and h.heat = cn.heat) " & _
                           " left join m_entry e on (h.tp_no = e.tp_no and h.event_id = e.event_id and h.class_id = e.class_id)" & _
                           " left join m_class c on (h.class_id = c.id and h.event_id = c.event_id)" & _
                           " where " & _
                           "     h.event_id = " & mEvent.EventID.ToString & _
                           " and h.class_id = " & mEvent.RaceIdentify.ClassID.ToString & _
                           " and h.round_cd = " & CInt(mEvent.RaceIdentify.RoundCD).ToString & _
                           " and h.round_num = " & mEvent.RaceIdentify.RoundNum.ToString & _
                           " and h.heat = @heat" & _
                           " order by " & sqlPart & _
                           "cn.car_no"
                da = New SQLiteDataAdapter(sql, mDecoder.DBConnectionLap)
                ' A Nothing heat name is bound as an empty string so the h.heat comparison still
                ' has a value.
                da.SelectCommand.Parameters.AddWithValue("@heat", If(mEvent.RaceIdentify.HeatName, ""))
                dataTableEntry.Rows.Clear()
                da.Fill(dataTableEntry)
                da.Dispose()
                ' Removing all series makes series index i line up with entry row i in the loop.
                .Series.Clear()
                ' Despite its name this holds the smallest lap time seen, starting from 999 so the
                ' first real lap replaces it.
                Dim maxValue As Double = 999

                For i = 0 To dataTableEntry.Rows.Count - 1
                    ' Dividing the cast real by 1000 keeps fractions, e.g. 12345 becomes 12.345
                    ' rather than 12. Only rows with error_flg = 0 are charted.
                    sql = "select cast(lap_time as real)/1000 lap_time, lap " & _
                                 " from session_d " & _
                                 " where session_id = " & dataTableEntry.Rows(i).Item("session_id").ToString & _
                                 " and error_flg = 0 order by lap"
                    da = New SQLiteDataAdapter(sql, mDecoder.DBConnectionLap)
                    dataTableSessionX.Clear()
                    da.Fill(dataTableSessionX)
                    da.Dispose()
                    .Series.Add(i.ToString)
                    .Series(i).ChartType = DataVisualization.Charting.SeriesChartType.Point
                    Dim catchStr As String = ""
                    ' The legend is "#" plus car number plus a space when a car number exists,
                    ' then the driver name, or the TP number when the name is null or empty, e.g.
                    ' car 7 with no name and TP 1234 gives "#7 1234".
                    If Not TypeOf dataTableEntry.Rows(i).Item("CarNo") Is DBNull Then
                        catchStr = "#" + dataTableEntry.Rows(i).Item("CarNo").ToString + " "
                    End If

                    If TypeOf dataTableEntry.Rows(i).Item("Driver") Is DBNull Then
                        catchStr = catchStr + dataTableEntry.Rows(i).Item("TPNum").ToString
                    ElseIf dataTableEntry.Rows(i).Item("Driver") = "" Then
                        catchStr = catchStr + dataTableEntry.Rows(i).Item("TPNum").ToString
                    Else
                        catchStr = catchStr + dataTableEntry.Rows(i).Item("Driver").ToString
                    End If
                    .Series(i).LegendText = catchStr
                    ' The Line type set here replaces the Point type set when the series was
                    ' added, so the series draws as a line.
                    .Series(i).ChartType = DataVisualization.Charting.SeriesChartType.Line
                    .Series(i).BorderWidth = 3
                    ' The loop starts at row 1, so the first row returned for each entry is
                    ' neither plotted nor counted toward the minimum.
                    For j = 1 To dataTableSessionX.Rows.Count - 1
                        .Series(i).Points.AddXY(dataTableSessionX.Rows(j).Item("lap"), dataTableSessionX.Rows(j).Item("lap_time"))
                        If dataTableSessionX.Rows(j).Item("lap_time") < maxValue Then maxValue = CDbl(dataTableSessionX.Rows(j).Item("lap_time"))
                    Next
                Next i
                ' Y axis runs from one below the fastest lap to half again above it, e.g. fastest
                ' 12.34 gives CInt(11.34)=11 to CInt(18.51)=19.
                .ChartAreas(0).AxisY.Minimum = CInt(maxValue - 1)
                .ChartAreas(0).AxisY.Maximum = CInt(maxValue * 1.5)
            End With
            dataTableEntry.Dispose()
            dataTableSessionX.Dispose()
        Catch ex As Exception
            mLogger.PostExceptionLog("ButtonLapChartUpdate_Click", ex.Message)
        End Try

    End Sub

#End Region

#Region " グラフ描画 Gap "

    '' グラフ用データセット
    Private Sub ButtonGapChartUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGapChartUpdate.Click


        ' 出力用データテーブル
        Dim dataTableEntry As New DataTable
        ' Reused for each entry's laps, cleared before every fill.
        Dim dataTableSessionX As New DataTable
        Dim sql As String
        Dim sqlPart As String = ""
        Try

            ' 読み込みクエリの編集
            Select Case mEvent.CurrentRaceType
                ' Same ordering rule as the lap chart, so the first entry row is the top entry
                ' under the current race type.
                Case CRaceClass.RaceType.BestLap
                    sqlPart = " h.best_lap, "
                Case CRaceClass.RaceType.CBest3Lap
                    sqlPart = " h.cont_best_lap, "
                Case CRaceClass.RaceType.GLap
                    sqlPart = " h.cont2_best_lap, "
                Case CRaceClass.RaceType.LapAndTime
                    sqlPart = " (h.laps + h.lap_adjust) desc, (h.session_time + h.time_adjust), "
            End Select

            With ChartChartGap
                Dim da As SQLiteDataAdapter
                ' Adds ave_lap, divided by 1000 as a real, and laps so the reference pace and axis
                ' limit can be taken from the first-ordered entry.
                sql = "select h.tp_no TPNum, e.driver_name Driver, cn.car_no CarNo, h.session_id session_id, cast(ave_lap as real)/1000 ave_lap, laps" & _
                           " from session_h h " & _
                           " left join m_car_no cn on (h.tp_no = cn.tp_no and h.event_id = cn.event_id and h.class_id = cn.class_id and h.round_cd = cn.round_cd and h.round_num = cn.round_num and h.heat = cn.heat) " & _
                           " left join m_entry e on (h.tp_no = e.tp_no and h.event_id = e.event_id and h.class_id = e.class_id)" & _
                           " left join m_class c on (h.class_id = c.id and h.event_id = c.event_id)" & _
                           " where " & _
                           "     h.event_id = " & mEvent.EventID.ToString & _
                           " and h.class_id = " & mEvent.RaceIdentify.ClassID.ToString & _
                           " and h.round_cd = " & CInt(mEvent.RaceIdentify.RoundCD).ToString & _
                           " and h.round_num = " & mEvent.RaceIdentify.RoundNum.ToString & _
                           " and h.heat = @heat" & _
                           " order by " & sqlPart & _
                           "cn.car_no"
                da = New SQLiteDataAdapter(sql, mDecoder.DBConnectionLap)
                ' Heat is bound as a parameter, empty string when the heat name is Nothing.
                da.SelectCommand.Parameters.AddWithValue("@heat", If(mEvent.RaceIdentify.HeatName, ""))
                dataTableEntry.Rows.Clear()
                da.Fill(dataTableEntry)
                da.Dispose()
                .Series.Clear()
                ' gapValue is the reference average lap and maxGap the Y axis top; both are
                ' recomputed below from row 0.
                Dim gapValue As Double = 10
                Dim maxGap As Double = 0
                For i = 0 To dataTableEntry.Rows.Count - 1
                    sql = "select cast(lap_time as real)/1000 lap_time, lap " & _
                                 " from session_d " & _
                                 " where session_id = " & dataTableEntry.Rows(i).Item("session_id").ToString & _
                                 " and error_flg = 0 order by lap"
                    da = New SQLiteDataAdapter(sql, mDecoder.DBConnectionLap)
                    dataTableSessionX.Clear()
                    da.Fill(dataTableSessionX)
                    da.Dispose()
                    ' Series are named by index after the earlier clear, so Series(i) matches
                    ' entry row i.
                    .Series.Add(i.ToString)
                    .Series(i).ChartType = DataVisualization.Charting.SeriesChartType.Point
                    Dim catchStr As String = ""
                    If Not TypeOf dataTableEntry.Rows(i).Item("CarNo") Is DBNull Then
                        catchStr = "#" + dataTableEntry.Rows(i).Item("CarNo").ToString + " "
                    End If

                    If TypeOf dataTableEntry.Rows(i).Item("Driver") Is DBNull Then
                        catchStr = catchStr + dataTableEntry.Rows(i).Item("TPNum").ToString
                    ElseIf dataTableEntry.Rows(i).Item("Driver") = "" Then
                        catchStr = catchStr + dataTableEntry.Rows(i).Item("TPNum").ToString
                    Else
                        catchStr = catchStr + dataTableEntry.Rows(i).Item("Driver").ToString
                    End If
                    ' Series width 5 makes these lines thicker than the lap chart's.
                    .Series(i).LegendText = catchStr
                    .Series(i).ChartType = DataVisualization.Charting.SeriesChartType.Line
                    .Series(i).BorderWidth = 5
                    ' captureTime accumulates this entry's lap times from row 1 on and resets for
                    ' each entry.
                    Dim captureTime As Double = 0.0#
                    ' Both values come from row 0, the first entry in race order, for every
                    ' series, so all lines share one reference pace.
                    gapValue = CDbl(dataTableEntry.Rows(0).Item("ave_lap"))
                    ' Axis top is 20 percent of the reference race length, e.g. ave_lap 10.0 over
                    ' 20 laps gives 10 x 0.2 x 20 = 40.
                    maxGap = gapValue * 0.2 * dataTableEntry.Rows(0).Item("laps")
                    For j = 1 To dataTableSessionX.Rows.Count - 1
                        captureTime += dataTableSessionX.Rows(j).Item("lap_time")
                        ' Each point is elapsed time minus reference pace times the lap number;
                        ' with gapValue 10 and 31.5 seconds accumulated by lap 3 the point is 31.5
                        ' - 30 = 1.5, so higher means further behind that pace.
                        .Series(i).Points.AddXY(dataTableSessionX.Rows(j).Item("lap"), captureTime - (gapValue * dataTableSessionX.Rows(j).Item("lap")))
                    Next
                Next i
                ' Only the maximum is set here; the minimum is left to the chart's own scaling.
                .ChartAreas(0).AxisY.Maximum = CInt(maxGap)
            End With
            dataTableEntry.Dispose()
            dataTableSessionX.Dispose()
        Catch ex As Exception
            mLogger.PostExceptionLog("ButtonGapChartUpdate_Click", ex.Message)
        End Try

    End Sub

#End Region

#Region " Point Summary "

    ''' <summary>
    ''' No Try wraps this handler, so an exception from the point routines leaves the wait cursor
    ''' set until the next cursor change.
    ''' </summary>
    Private Sub ButtonPointSummary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPointSummary.Click
        Cursor.Current = Cursors.WaitCursor
        Dim pRoundCnt As Integer        ' 総計レース数
        Dim pVRoundCnt As Integer       ' 有効ポイント数

        ' The effective-round count may not exceed the total-round count, so its index is pulled
        ' down to match the round index.
        If Me.ComboBoxPointRound.SelectedIndex < Me.ComboBoxPointRoundEffective.SelectedIndex Then
            Me.ComboBoxPointRoundEffective.SelectedIndex = Me.ComboBoxPointRound.SelectedIndex
        End If
        ' An unselected effective combo, index -1, is forced to the first entry so pVRoundCnt is
        ' at least 1.
        If Me.ComboBoxPointRoundEffective.SelectedIndex < 0 Then
            Me.ComboBoxPointRoundEffective.SelectedIndex = 0
        End If
        ' Combo indexes are zero-based, so index 2 means three rounds.
        pRoundCnt = Me.ComboBoxPointRound.SelectedIndex + 1
        pVRoundCnt = Me.ComboBoxPointRoundEffective.SelectedIndex + 1
        Dim pClassId As Integer
        ' pClassId is filled by reference from the class combo index.
        mEvent.ComboIndexToClassId(Me.ComboBoxPointResultTotalClass.SelectedIndex, pClassId)

        ' 既存のポイントを削除
        mResult.PointDeleteResult(mEvent.EventID, pClassId, 1)
        ' The class list is indexed by the same combo index as the class id conversion, so the
        ' combo and ClassList must stay in the same order. A class whose grid order matches
        ' neither case still has its points deleted but gets nothing recomputed or displayed.
        Select Case mEvent.ClassList.Item(Me.ComboBoxPointResultTotalClass.SelectedIndex).FinalGridOrder
            Case CRaceClass.GridOrder.PointLapAndTime
                ' ポイント集計処理 
                mResult.PointSummaryResultPointLapAndTime(mEvent.EventID, pClassId, 1, pRoundCnt, pVRoundCnt)
                ' 表示用データに問い合わせ
                Me.UpdateViewPointPoint(pClassId, pVRoundCnt, pRoundCnt)
            Case CRaceClass.GridOrder.PointGLap
                ' ポイント集計処理 GLap Cup
                mResult.PointSummaryResultGCup(mEvent.EventID, pClassId, 1, pRoundCnt, pVRoundCnt)
                ' 表示用データに問い合わせ
                Me.UpdateViewPointGCup(pClassId, pVRoundCnt, pRoundCnt)
        End Select
        ' Restored only after the grid layout, so the wait cursor covers the summary and display
        ' work.
        Cursor.Current = Cursors.Default

    End Sub

#Region "ポイント集計（周回-時間方式）"

    '----------------------------------------
    '総合ポイント集計（周回-時間方式）の表示
    '　表示フォーマットの調整
    '----------------------------------------
    Private Sub UpdateViewPointPoint(ByVal pClassId As Integer, ByVal pVRoundCnt As Integer, ByVal pRoundCnt As Integer)

        ' Shared by the three column loops below.
        Dim i As Integer
        ' Runs before the grid is bound to mResult.DataTableResultTotalPoint, using the
        ' effective-round count.
        mResult.SelectResultPointLapAndTime(mEvent.EventID, pClassId, 1, pVRoundCnt)
        ' Every column named here must exist in the bound table; a missing name makes the property
        ' access on it fail with an exception.
        With Me.DataGridViewResultTotalPoint
            ' ポイント合計表示用データグリッドの調整
            .DataSource = mResult.DataTableResultTotalPoint       ' CResult.DataTableResultTotalPoint
            .Columns.Item("Pos").Width = 50
            .Columns.Item("Pos").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Name").Width = 200
            .Columns.Item("id").Visible = False
            .Columns.Item("TPNo").Visible = False
            .Columns.Item("Team").Width = 150

            .Columns.Item("Total1").Width = 50
            .Columns.Item("Total1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Total1 to Total10 are all hidden first, then only the one matching the
            ' effective-round count is shown.
            .Columns.Item("Total1").Visible = False    ' 集計列は非表示
            .Columns.Item("Total2").Width = 50
            .Columns.Item("Total2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Total2").Visible = False    ' 集計列は非表示
            .Columns.Item("Total3").Width = 50
            .Columns.Item("Total3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Total3").Visible = False    ' 集計列は非表示
            .Columns.Item("Total4").Width = 50
            .Columns.Item("Total4").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Total4").Visible = False    ' 集計列は非表示
            .Columns.Item("Total5").Width = 50
            .Columns.Item("Total5").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Total5").Visible = False    ' 集計列は非表示
            .Columns.Item("Total6").Width = 50
            .Columns.Item("Total6").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Total6").Visible = False    ' 集計列は非表示
            .Columns.Item("Total7").Width = 50
            .Columns.Item("Total7").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Total7").Visible = False    ' 集計列は非表示
            .Columns.Item("Total8").Width = 50
            .Columns.Item("Total8").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Total8").Visible = False    ' 集計列は非表示
            .Columns.Item("Total9").Width = 50
            .Columns.Item("Total9").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Total9").Visible = False    ' 集計列は非表示
            .Columns.Item("Total10").Width = 50
            .Columns.Item("Total10").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Total10").Visible = False    ' 集計列は非表示

            ' With pVRoundCnt 3, only Total3 is shown; a value above 10 names a column not set up
            ' above.
            .Columns.Item("Total" & pVRoundCnt.ToString).Visible = True  ' 有効レース分の集計を表示

            ' ポイント表示用データグリッドの調整
            .Columns.Item("Point1").Width = 50
            .Columns.Item("Point1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Point2").Width = 50
            .Columns.Item("Point2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Point3").Width = 50
            .Columns.Item("Point3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Point4").Width = 50
            .Columns.Item("Point4").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Point5").Width = 50
            .Columns.Item("Point5").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Point6").Width = 50
            .Columns.Item("Point6").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Point7").Width = 50
            .Columns.Item("Point7").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Point8").Width = 50
            .Columns.Item("Point8").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Point9").Width = 50
            .Columns.Item("Point9").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Point10").Width = 50
            .Columns.Item("Point10").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Point columns for rounds held are shown and the rest hidden, e.g. pRoundCnt 4 shows
            ' Point1 to Point4 and hides Point5 to Point10.
            For i = 1 To pRoundCnt
                .Columns.Item("Point" & i.ToString).Visible = True    ' 実施レース分のポイントを表示
            Next
            For i = pRoundCnt + 1 To 10
                .Columns.Item("Point" & i.ToString).Visible = False   ' 未実施レースのポイントは非表示
            Next
            ' The valid_point1 to valid_point10 columns stay in the table but are never shown.
            For i = 1 To 10
                .Columns.Item("valid_point" & i.ToString).Visible = False   ' 有効フラグは全て非表示
            Next

            ' ポイント表示用データグリッドの調整
            .Columns.Item("Laps").Width = 40
            .Columns.Item("Laps").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("BestTime").Width = 80
            .Columns.Item("BestTime").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns.Item("Rnd").Width = 30
            .Columns.Item("Rnd").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        End With
    End Sub

#End Region


#End Region

End Class
