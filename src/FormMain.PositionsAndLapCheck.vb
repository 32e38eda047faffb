' Helpers for the main race form: live position lookups, export of the main grid to a text board,
' spoken countdown timers and the three-level lap-check tab. Each GetNewPos function scans
' dataTableResult in row order and returns the one-based slot where a new result would fall. That
' scan gives a true rank only when the rows are already in ranking order. WriteTimingBoardTxt
' turns dataTableMain into a tab-separated file, picking columns by the current race type. The
' lap-check grids cascade from driver to session to lap, because each reload reads the selection
' of the grid before it, and a lap edit re-runs the result summary.
Imports System.Threading
Imports System.Data.SQLite

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    '/* ======================================================================= */
    '/*  Check where Capture has be lookd.                    */
    '/* ======================================================================= */
    Private Function CheckCapturedViewMain() As Boolean
        ' Returns True while the main grid's vertical scroll bar holds mouse capture, as when the
        ' thumb is being dragged. Only the first VScrollBar among the grid's child controls is
        ' checked.
        Dim vScrollBar As VScrollBar = Nothing

        ' The grid's scroll bar is not exposed as a property, so it is found by type among the
        ' grid's child controls.
        For Each c As Control In DataGridViewMain.Controls
            If TypeOf c Is VScrollBar Then
                vScrollBar = CType(c, VScrollBar)
                Exit For
            End If
        Next

        If Not vScrollBar Is Nothing And vScrollBar.Capture Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Converts a time string laid out as two-digit fields at fixed offsets into seconds. It reads
    ''' minutes at offset 3, seconds at offset 6 and milliseconds at offset 9, and ignores the
    ''' characters before offset 3. For example "00:01:23.456" gives 1*60 + 23 + 456/1000 = 83.456.
    ''' A shorter string throws from Substring.
    ''' </summary>
    Private Function timeStr2Sec(pTimeStr As String) As Double
        Return (CType(pTimeStr.Substring(3, 2), Integer) * 60 + CType(pTimeStr.Substring(6, 2), Integer)) + CType(pTimeStr.Substring(9, 3), Integer) / 1000
    End Function

    '/* ======================================================================= */
    '/*  タイミングボードへの書き込み                          */
    '/* ======================================================================= */
    Private Sub WriteTimingBoardTxt()
        ' Builds the whole board text in memory, then writes it in one go. Any failure, including
        ' a missing column or a bad cast, is caught and only its message is logged, so the file is
        ' left untouched for that call.
        Try
            Dim timeRace As String = "0"
            Dim contents As String
            Dim ri As CRaceIdentify = mEvent.RaceIdentify
            ' Elapsed race time is written only while the decoder reports start or finish. In
            ' every other status the header carries "0".
            If mDecoder.RaceStatus = CDecoder_Base.RaceStatusType.rsStart Or mDecoder.RaceStatus = CDecoder_Base.RaceStatusType.rsFinish Then
                timeRace = mEvent.CurrentRaceTime.ToString
            End If
            ' The header line starts with "#" so a reader can tell it apart from driver lines. Its
            ' fields are event name, race number text, round, class, heat, race time and decoder
            ' start time, separated by tabs.
            contents = "#" + mEvent.EventName + vbTab + TextBoxRaceNum.Text + vbTab + ri.RoundName + vbTab + ri.ClassName + vbTab + ri.HeatName + vbTab + timeRace + vbTab + mDecoder.StartTime.ToString + vbCrLf
            ri = Nothing
            For i = 0 To dataTableMain.Rows.Count - 1
                Dim row As DataRow = dataTableMain.Rows(i)

                Dim car As String
                ' A missing car number is written as "0" rather than left empty.
                If Not IsDBNull(row("Car#")) Then
                    car = row("Car#").ToString
                Else
                    car = "0"
                End If

                Dim time As String
                If Not IsDBNull(row("Race Time")) Then
                    ' Drops the first three characters of the race time. With an "HH:MM:SS.fff"
                    ' value such as "00:01:23.456" this leaves "01:23.456".
                    time = row("Race Time").ToString.Substring(3)
                Else
                    time = ""
                End If

                Dim bestLap As String = ""
                ' The "best" column depends on the race type. BestLap and LapAndTime use Best Lap,
                ' CBest3Lap uses Cont3 and GLap uses G Lap, each formatted to three decimals.
                ' Other race types leave the field empty.
                Select Case mEvent.CurrentRaceType
                    Case CRaceClass.RaceType.BestLap, CRaceClass.RaceType.LapAndTime
                        If Not IsDBNull(row("Best Lap")) Then bestLap = CType(row("Best Lap"), Double).ToString("0.000")
                    Case CRaceClass.RaceType.CBest3Lap
                        If Not IsDBNull(row("Cont3")) Then bestLap = CType(row("Cont3"), Double).ToString("0.000")
                    Case CRaceClass.RaceType.GLap
                        If Not IsDBNull(row("G Lap")) Then bestLap = CType(row("G Lap"), Double).ToString("0.000")
                End Select

                Dim lastLap As String
                If Not IsDBNull(row("Last Lap")) Then
                    lastLap = CType(row("Last Lap"), Double).ToString("0.000")
                Else
                    lastLap = ""
                End If

                Dim diff As String = ""
                Dim gap As String = ""
                ' Diff and gap come from a column set that matches the race type: DiffB/GapB,
                ' DiffC/GapC, Diff/Gap or DiffG/GapG. They are copied as strings. Any other race
                ' type writes empty fields.
                Select Case mEvent.CurrentRaceType
                    Case CRaceClass.RaceType.BestLap
                        If Not IsDBNull(row("DiffB")) Then
                            diff = CType(row("DiffB"), String)
                        Else
                            diff = ""
                        End If
                        If Not IsDBNull(row("GapB")) Then
                            gap = CType(row("GapB"), String)
                        Else
                            gap = ""
                        End If
                    Case CRaceClass.RaceType.CBest3Lap
                        If Not IsDBNull(row("DiffC")) Then
                            diff = CType(row("DiffC"), String)
                        Else
                            diff = ""
                        End If
                        If Not IsDBNull(row("GapC")) Then
                            gap = CType(row("GapC"), String)
                        Else
                            gap = ""
                        End If
                    Case CRaceClass.RaceType.LapAndTime
                        If Not IsDBNull(row("Diff")) Then
                            diff = CType(row("Diff"), String)
                        Else
                            diff = ""
                        End If
                        If Not IsDBNull(row("Gap")) Then
                            gap = CType(row("Gap"), String)
                        Else
                            gap = ""
                        End If
                    Case CRaceClass.RaceType.GLap
                        If Not IsDBNull(row("DiffG")) Then
                            diff = CType(row("DiffG"), String)
                        Else
                            diff = ""
                        End If
                        If Not IsDBNull(row("GapG")) Then
                            gap = CType(row("GapG"), String)
                        Else
                            gap = ""
                        End If
                End Select

                ' Each driver line has eleven tab-separated fields followed by a trailing tab and
                ' CRLF. Name, Team, Laps, Pos and NPos are written through ToString, so DBNull
                ' values come out as empty text.
                contents = contents + car + vbTab + row("Name").ToString + vbTab + row("Team").ToString + vbTab + row("Laps").ToString + vbTab + time + vbTab + bestLap + vbTab + lastLap + vbTab + row("Pos").ToString + vbTab + row("NPos").ToString + vbTab + diff + vbTab + gap + vbTab + vbCrLf
                row = Nothing
            Next
            ' Opens timingBoard.txt relative to the process's current directory. Passing False for
            ' append replaces the previous contents on every call.
            Using w As New IO.StreamWriter("timingBoard.txt", False)
                w.Write(contents)
            End Using
        Catch ex As Exception
            ' Only the message is logged, so the stack trace is not kept.
            mLogger.PostExceptionLog("WriteTimingBoardTxt", ex.Message)
        End Try
    End Sub

    '/* ======================================================================= */
    '/*  順位取得                                             */
    '/* ======================================================================= */
    Private Function GetPos(ByVal pTPNum As String) As Integer
        ' Returns the one-based row index of the transponder in dataTableResult, so the position
        ' matches the row order of that table. Both sides are compared as strings.
        Dim i As Integer

        For i = 0 To dataTableResult.Rows.Count - 1
            If dataTableResult.Rows(i).Item("tp_no").ToString = pTPNum.ToString Then
                Return i + 1
            End If
        Next

        ' 999 marks an entry that has no row in dataTableResult. Callers must treat it as a
        ' sentinel and not as a real place.
        Return 999 'はエントリーしてるのにデータベースにない。この場合リタイアか、最後尾を走っている(???)
    End Function

    '/* ======================================================================= */
    '/*  新しい順位の取得　高ポイント順　計時・計周方式                            */
    '/*  ベストラップがBestLapよりも遅い人を探していく                              */
    '/* ======================================================================= */
    Private Function GetNewPosBestTime(ByVal pLaps As Integer, ByVal pRaceTime As String) As Integer
        ' Finds the place for a result of pLaps laps finished at race time pRaceTime. More laps
        ' ranks higher, and at equal laps the lower time ranks higher. The answer is the first row
        ' that this result would beat or tie.
        Dim i As Integer
        Dim racetimeSecondsD As Double
        Dim rowT As Double

        ' Parses "HH:MM:SS.fff" into seconds. The last part is read as a six-character Double, so
        ' fractions survive. For example "00:05:12.345" gives 0*3600 + 5*60 + 12.345 = 312.345.
        racetimeSecondsD = CType(pRaceTime.Substring(0, 2), Integer) * 3600 + CType(pRaceTime.Substring(3, 2), Integer) * 60 + CType(pRaceTime.Substring(6, 6), Double)

        For i = 1 To dataTableResult.Rows.Count
            ' Rows with no best_time_laps are skipped, so they never block or take a place.
            If Not IsDBNull(dataTableResult.Rows(i - 1).Item("best_time_laps")) Then
                ' A row with fewer laps sits behind the new result, so the new result takes that
                ' row's place.
                If dataTableResult.Rows(i - 1).Item("best_time_laps") < pLaps Then
                    Return i
                ElseIf dataTableResult.Rows(i - 1).Item("best_time_laps") = pLaps Then
                    ' best_time is held in milliseconds. Dividing by 1000 puts it on the same
                    ' seconds scale as the parsed race time.
                    rowT = CType(dataTableResult.Rows(i - 1).Item("best_time") / 1000, Double)
                    ' Slower or equal times both return this row. On a tie, the new result is
                    ' placed ahead of the existing one.
                    If rowT > racetimeSecondsD Then
                        Return i
                    ElseIf rowT = racetimeSecondsD Then
                        Return i
                    End If
                End If
            End If
        Next

        ' When no row is beaten, the For loop ends with i one past the row count. The result then
        ' goes last, for example 6 with 5 rows, or 1 with an empty table.
        Return i
    End Function

    '/* ======================================================================= */
    '/*  新しい順位の取得　ベストラップ順                         */
    '/*  ベストラップがBestLapよりも遅い人を探していく               */
    '/* ======================================================================= */
    Private Function GetNewPosBL(ByVal pBestLap As Double) As Integer
        ' Ranks by single best lap in seconds, lower being better. It returns the first row whose
        ' best_lap is slower than or equal to pBestLap, or one past the last row.
        Dim i As Integer
        Dim rowD As Double

        For i = 1 To dataTableResult.Rows.Count
            ' best_lap is stored in milliseconds. A stored 12345 becomes 12.345 and is compared
            ' with pBestLap in seconds. A DBNull value here would fail the division.
            rowD = CType(dataTableResult.Rows(i - 1).Item("best_lap") / 1000, Double)
            If rowD > pBestLap Then
                Return i
            ElseIf rowD = pBestLap Then
                Return i
            End If
        Next

        ' Reached only when every row is faster, so i is Rows.Count + 1.
        Return i
    End Function
    '/* ======================================================================= */
    '/*  新しい順位の取得　連続ベストラップ順                         */
    '/*  ベストラップがBestLapよりも遅い人を探していく               */
    '/* ======================================================================= */
    Private Function GetNewPosCont3(ByVal pBestLap As Double) As Integer
        ' Same scan as GetNewPosBL but keyed on cont_best_lap, the consecutive-laps best. Ties
        ' also place the new result ahead of the tied row.
        Dim i As Integer
        Dim rowD As Double

        For i = 1 To dataTableResult.Rows.Count
            ' Milliseconds to seconds, as in the other best-lap scans.
            rowD = CType(dataTableResult.Rows(i - 1).Item("cont_best_lap") / 1000, Double)
            If rowD > pBestLap Then
                Return i
            ElseIf rowD = pBestLap Then
                Return i
            End If
        Next

        Return i
    End Function

    '/* ======================================================================= */
    '/*  新しい順位の取得　ポイント順                             */
    '/*  ベストラップがBestLapよりも遅い人を探していく               */
    '/* ======================================================================= */
    Private Function GetNewPosPoint(ByVal pLaps As Integer, ByVal pRaceTime As String) As Integer
        ' Same laps-then-time ranking as GetNewPosBestTime but on the laps and session_time
        ' columns. Rows with null laps are skipped and the result goes last when nothing is
        ' beaten.
        Dim i As Integer

        Dim racetimeSecondsD As Double
        Dim rowT As Double

        racetimeSecondsD = CType(pRaceTime.Substring(0, 2), Integer) * 3600 + CType(pRaceTime.Substring(3, 2), Integer) * 60 + CType(pRaceTime.Substring(6, 6), Double)

        For i = 1 To dataTableResult.Rows.Count
            ' A null lap count leaves the row out of the comparison entirely.
            If Not IsDBNull(dataTableResult.Rows(i - 1).Item("laps")) Then
                If dataTableResult.Rows(i - 1).Item("laps") < pLaps Then
                    Return i
                ElseIf dataTableResult.Rows(i - 1).Item("laps") = pLaps Then
                    ' session_time is in milliseconds. For example 312345 becomes 312.345 s and is
                    ' compared with the parsed pRaceTime.
                    rowT = CType(dataTableResult.Rows(i - 1).Item("session_time") / 1000, Double)
                    If rowT > racetimeSecondsD Then
                        Return i
                    ElseIf rowT = racetimeSecondsD Then
                        Return i
                    End If
                End If
            End If
        Next

        Return i
    End Function

    '/* ======================================================================= */
    '/*  新しい順位の取得　Gカップ順                         */
    '/*  ベストラップがBestLapよりも遅い人を探していく               */
    '/* ======================================================================= */
    Private Function GetNewPosGCup(ByVal pBestLap As Double) As Integer
        ' Same ascending best-lap scan keyed on cont2_best_lap. The first row slower than or equal
        ' to pBestLap gives the slot.
        Dim i As Integer
        Dim rowD As Double

        For i = 1 To dataTableResult.Rows.Count
            ' Milliseconds to seconds before comparing with pBestLap.
            rowD = CType(dataTableResult.Rows(i - 1).Item("cont2_best_lap") / 1000, Double)
            If rowD > pBestLap Then
                Return i
            ElseIf rowD = pBestLap Then
                Return i
            End If
        Next

        Return i
    End Function

    '/* ======================================================================= */
    '/*  新しい順位の取得　BestLapポイント順　2013年、ベストラップよりも遅い人を探していく      */
    '/*                                                                         */
    '/* ======================================================================= */
    Private Function GetNewPosBestLapPoint(ByVal pBestLap As Double) As Integer
        ' Uses the same best_lap column and comparison as GetNewPosBL, so both return the same
        ' slot for the same table and input.
        Dim i As Integer
        Dim rowD As Double

        For i = 1 To dataTableResult.Rows.Count
            ' Milliseconds to seconds, then the usual slower-or-equal test.
            rowD = CType(dataTableResult.Rows(i - 1).Item("best_lap") / 1000, Double)
            If rowD > pBestLap Then
                Return i
            ElseIf rowD = pBestLap Then
                Return i
            End If
        Next

        Return i
    End Function

    '/* ======================================================================= */
    '/*  Add rookies.
    '/* ======================================================================= */
    Private Sub AddNotRunDriverList()
        ' Appends to dataTableMain every start-order entry whose transponder has no row there yet.
        ' Entrants who never crossed the line then still appear on the main grid. Entries already
        ' present are left unchanged, and the method adds nothing when run twice in a row.
        Dim i As Integer, i2 As Integer
        For i = 0 To DialogStart.dataTableStartOrder.Rows.Count - 1
            Dim found As Boolean = False
            For i2 = 0 To dataTableMain.Rows.Count - 1
                ' Matching is by transponder number compared as strings, TPNum in the main table
                ' against tp_no in the start order.
                If dataTableMain.Rows(i2).Item("TPNum").ToString = DialogStart.dataTableStartOrder.Rows(i).Item("tp_no").ToString Then
                    found = True
                    Exit For
                End If
            Next i2
            ' Rows.Add() appends an empty row, and the following lines fill the last row by index.
            ' This relies on the new row being the last one in the collection.
            If Not found Then
                '見つからなかったので、追加
                dataTableMain.Rows.Add()
                dataTableMain.Rows(dataTableMain.Rows.Count - 1).Item("TPNum") = DialogStart.dataTableStartOrder.Rows(i).Item("tp_no")
                dataTableMain.Rows(dataTableMain.Rows.Count - 1).Item("Car#") = DialogStart.dataTableStartOrder.Rows(i).Item("CarNo")
                dataTableMain.Rows(dataTableMain.Rows.Count - 1).Item("Name") = DialogStart.dataTableStartOrder.Rows(i).Item("Name")
                dataTableMain.Rows(dataTableMain.Rows.Count - 1).Item("Memo") = DialogStart.dataTableStartOrder.Rows(i).Item("Memo")
                dataTableMain.Rows(dataTableMain.Rows.Count - 1).Item("Team") = DialogStart.dataTableStartOrder.Rows(i).Item("Team")
                ' "-" in R and G marks these added rows as having no result data. Timing columns
                ' stay DBNull, which the board export turns into empty fields or "0".
                dataTableMain.Rows(dataTableMain.Rows.Count - 1).Item("R") = "-"
                dataTableMain.Rows(dataTableMain.Rows.Count - 1).Item("G") = "-"
            End If
        Next
    End Sub

    '/* ======================================================================= */
    '/*  DataGridViewMain_CellPainting
    '/* ======================================================================= */
    Private Sub DataGridViewMain_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridViewMain.CellPainting
        ' Handles only row-header cells (column index -1) of data rows. Column headers and normal
        ' cells keep the grid's default painting.
        If e.ColumnIndex < 0 And e.RowIndex >= 0 Then
            ' Paints the default header first, including background and border, so the number is
            ' drawn over a complete cell.
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            Dim rtAR As Rectangle = e.CellBounds
            ' Inflate grows the rectangle on every side by the left and top padding, so the text
            ' area is larger than the cell bounds by that amount.
            rtAR.Inflate(e.CellStyle.Padding.Left, e.CellStyle.Padding.Top)
            ' Draws the one-based row number, so the first row shows "1", right-aligned and
            ' vertically centred in the header's font and colour.
            TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), e.CellStyle.Font, rtAR, e.CellStyle.ForeColor,
                TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)
            ' Marking the event handled stops the grid from painting the header again over the
            ' number.
            e.Handled = True
        End If
    End Sub

    '/* ======================================================================= */
    '/*  DataGridViewMain_SelectionChanged
    '/* ======================================================================= */
    Private Sub DataGridViewMain_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridViewMain.SelectionChanged
        ' Clears the highlight on the current row each time the selection changes, so the main
        ' grid never shows a selected row. With no current cell there is no row to clear.
        If DataGridViewMain.CurrentCell Is Nothing Then Return
        DataGridViewMain.Rows(DataGridViewMain.CurrentCell.RowIndex).Selected = False
    End Sub

    '/* ======================================================================= */
    '/*  TimerSayMinToGo_Tick
    '/* ======================================================================= */
    Private Sub TimerSayMinToGo_Tick(sender As Object, e As EventArgs) Handles TimerSayMinToGo.Tick
        SayMinToGo()
    End Sub

    '/* ======================================================================= */
    '/*  SayMinToGo 残り時間のアナウンス
    '/* ======================================================================= */
    Private Sub SayMinToGo()
        ' Announces the current minutes-to-go value, then sets up the next tick. The timer
        ' interval therefore always describes the gap until the following announcement.
        mDecoder.mMTSound.SayMinToGo(CType(minToGo, String))
        '内部値設定
        If minToGo = 1 Then
            ' At one minute the countdown switches to half-minute steps. The value becomes 0.5 and
            ' the next announcement comes after 30 s instead of 60 s. Any other value drops by one
            ' with a 60 s gap.
            minToGo = 0.5
            TimerSayMinToGo.Interval = 30000
        Else
            minToGo = minToGo - 1
            TimerSayMinToGo.Interval = 60000
        End If
        ' Once the value reaches zero or below, the timer stops. Its interval is put back to 60 s
        ' so a later countdown starts with a full-minute gap.
        If minToGo <= 0 Then
            TimerSayMinToGo.Stop()
            TimerSayMinToGo.Interval = 60000
        End If
    End Sub

    Private Sub TimerSayTimeUp_Tick(sender As Object, e As EventArgs) Handles TimerSayTimeUp.Tick
        ' Plays the time-up sound and stops its timer, so each start of TimerSayTimeUp yields
        ' exactly one announcement.
        mDecoder.mMTSound.PlayTimeUp()
        TimerSayTimeUp.Stop()
    End Sub

    Private Sub UpdateDataGridViewLapCheckDriver()
        ' With no class chosen there is nothing to load, and the driver grid keeps its previous
        ' contents.
        If ComboBoxLapCheckClass.SelectedIndex = -1 Then
            Exit Sub
        End If

        'クラス
        Dim wClassID As Integer
        Dim wStringSplited As String()
        ' The class ID is the text before the first ":" in the combo item. For example "3:Open"
        ' gives 3. Text before the colon that is not a number makes the cast throw.
        wStringSplited = ComboBoxLapCheckClass.SelectedItem.ToString.Split(New Char() {CType(":", Char)})
        wClassID = CType(wStringSplited(0), Integer)

        '表示するデータを取得
        mLapList.SelectDriverByClassID(mEvent.RaceIdentify, wClassID)

        'データグリッドにセット
        With DataGridViewLapCheckDriver
            ' Rebinding replaces the grid's columns with those of the new table, so widths must be
            ' set again after every load.
            .DataSource = mLapList.DataTableDriver
            .Columns("TPN").Width = 50
            .Columns("DriverName").Width = 200
            .Columns("DriverMemo").Width = 200
            .Columns("Team").Width = 200
        End With
    End Sub

    Private Sub UpdateDataGridViewLapCheckSession()
        '表示するデータを取得
        If DataGridViewLapCheckDriver.SelectedRows.Count > 0 Then
            'クラス
            Dim wClassID As Integer
            ' Runs only when a driver row is selected, because the sessions are looked up by that
            ' row's TPN together with the class from the combo.
            wClassID = GetClassIDfromComboText(CType(ComboBoxLapCheckClass.SelectedItem, String))

            mLapList.SelectSessionByTPN(mEvent.RaceIdentify, wClassID, CType(DataGridViewLapCheckDriver.SelectedRows(0).Cells("TPN").Value, String))

            'データグリッドにセット
            With DataGridViewLapCheckSession
                .DataSource = mLapList.DataTableSession
                ' session_id, round_cd, R, lap_adjust, time_adjust and delete_flg are hidden but
                ' stay in the data. Other code reads session_id, round_cd and R from the selected
                ' row.
                .Columns("session_id").Visible = False
                .Columns("Round").Width = 50
                .Columns("round_cd").Visible = False
                .Columns("Heat").Width = 50
                .Columns("Laps").Width = 50
                .Columns("Laps").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("RunTime").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("BestLap").Width = 60
                .Columns("BestLap").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("BestLap").DefaultCellStyle.Format = "##0.000"
                .Columns("C3LBest").Width = 60
                .Columns("C3LBest").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("C3LBest").DefaultCellStyle.Format = "##0.000"
                .Columns("GLBest").Width = 60
                .Columns("GLBest").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("GLBest").DefaultCellStyle.Format = "##0.000"
                .Columns("R").Visible = False
                .Columns("lap_adjust").Visible = False
                .Columns("time_adjust").Visible = False
                .Columns("delete_flg").Visible = False

                Dim myStyleB As New DataGridViewCellStyle
                Dim myStyleA As New DataGridViewCellStyle
                ' Style A adds strikeout to the grid's current font. Style B is empty, which
                ' resets cells that may carry the strikeout from an earlier load.
                myStyleA.Font = New Font(DataGridViewLapCheckSession.Font, DataGridViewLapCheckSession.Font.Style Or FontStyle.Strikeout)
                Dim dt As DataTable = mLapList.DataTableSession
                For i = 0 To dt.Rows.Count - 1
                    ' Rows with delete_flg "1" get struck through on Laps, RunTime, BestLap and
                    ' C3LBest. The grid row index i is assumed to match DataTable row i.
                    If dt.Rows(i).Item("delete_flg") = "1" Then
                        Me.DataGridViewLapCheckSession.Item("Laps", i).Style = myStyleA
                        Me.DataGridViewLapCheckSession.Item("RunTime", i).Style = myStyleA
                        Me.DataGridViewLapCheckSession.Item("BestLap", i).Style = myStyleA
                        Me.DataGridViewLapCheckSession.Item("C3LBest", i).Style = myStyleA
                    Else
                        Me.DataGridViewLapCheckSession.Item("Laps", i).Style = myStyleB
                        Me.DataGridViewLapCheckSession.Item("RunTime", i).Style = myStyleB
                        Me.DataGridViewLapCheckSession.Item("BestLap", i).Style = myStyleB
                        Me.DataGridViewLapCheckSession.Item("C3LBest", i).Style = myStyleB
                    End If
                Next

                dt = Nothing
                ' Turning sorting off keeps grid rows in the same order as the table rows, which
                ' the per-index strikeout above depends on.
                For Each dc As DataGridViewColumn In .Columns
                    dc.SortMode = DataGridViewColumnSortMode.NotSortable
                Next
            End With
        End If
    End Sub

    Private Sub UpdateDataGridViewLapCheckLap()
        If DataGridViewLapCheckSession.SelectedRows.Count > 0 Then
            ' Laps are loaded by the session_id of the selected session row. With no session
            ' selected the lap grid is left as it was.
            mLapList.SelectLapBySessionID(CType(DataGridViewLapCheckSession.SelectedRows(0).Cells("session_id").Value, Integer))

            'データグリッドにセット
            With DataGridViewLapCheckLap
                .DataSource = mLapList.DataTableLap
                ' Diff and Stat are hidden but still get widths and formats, so only the Visible
                ' setting needs changing to show them.
                .Columns("PassTime").Visible = False
                .Columns("Lap").Width = 35
                .Columns("Lap").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("Time").Width = 80
                .Columns("Time").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("LapTime").Width = 55
                .Columns("LapTime").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("LapTime").DefaultCellStyle.Format = "##0.000"
                .Columns("Diff").Visible = False
                .Columns("Diff").Width = 40
                .Columns("Diff").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("Diff").DefaultCellStyle.Format = "##0.000"
                .Columns("Hit").Width = 40
                .Columns("Hit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("Strength").Width = 40
                .Columns("Strength").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("Stat").Visible = False
                .Columns("Stat").Width = 40
                .Columns("Stat").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                Dim myStyleA As New DataGridViewCellStyle
                Dim myStyleB As New DataGridViewCellStyle
                ' Here style B carries the strikeout and style A is the plain reset. The letters
                ' are the reverse of the session grid's naming.
                myStyleB.Font = New Font(DataGridViewLapCheckLap.Font, DataGridViewLapCheckLap.Font.Style Or FontStyle.Strikeout)
                Dim dt As DataTable = mLapList.DataTableLap
                For i = 0 To dt.Rows.Count - 1
                    ' Laps whose Stat is "NG" are struck through on Lap, Time and LapTime, row by
                    ' row by index as in the session grid.
                    If dt.Rows(i).Item("Stat") = "NG" Then
                        Me.DataGridViewLapCheckLap.Item("Lap", i).Style = myStyleB
                        Me.DataGridViewLapCheckLap.Item("Time", i).Style = myStyleB
                        Me.DataGridViewLapCheckLap.Item("LapTime", i).Style = myStyleB
                    Else
                        Me.DataGridViewLapCheckLap.Item("Lap", i).Style = myStyleA
                        Me.DataGridViewLapCheckLap.Item("Time", i).Style = myStyleA
                        Me.DataGridViewLapCheckLap.Item("LapTime", i).Style = myStyleA
                    End If
                Next
                dt = Nothing
            End With
        End If
    End Sub

    '/* ======================================================================= */
    '/*  ComboBoxLapCheckClass_SelectedIndexChanged
    '/*  クラス選択コンボが変更されたときに、ドライバーの一覧を表示する
    '/* ======================================================================= */
    Private Sub ComboBoxLapCheckClass_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboBoxLapCheckClass.SelectedIndexChanged
        ' A class change reloads all three grids in order. The session and lap loads read
        ' selections in the grids refreshed just before them.
        UpdateDataGridViewLapCheckDriver()
        UpdateDataGridViewLapCheckSession()
        UpdateDataGridViewLapCheckLap()
    End Sub

    '/* ======================================================================= */
    '/*  DataGridViewLapCheckDriver_CellClick
    '/*  ドライバーが選択されたときに、その選手の有効なセッションを表示
    '/* ======================================================================= */
    Private Sub DataGridViewLapCheckDriver_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewLapCheckDriver.CellClick
        ' A driver click refreshes the sessions and then the laps of whichever session is selected
        ' afterwards.
        UpdateDataGridViewLapCheckSession()
        UpdateDataGridViewLapCheckLap()
    End Sub

    '/* ======================================================================= */
    '/*  DataGridViewLapCheckSession_CellClick
    '/*  セッションが選択されたときに、そのラップの一覧を表示
    '/* ======================================================================= */
    Private Sub DataGridViewLapCheckSession_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewLapCheckSession.CellClick
        ' A session click needs only the lap list refreshed.
        UpdateDataGridViewLapCheckLap()
    End Sub

    Private Sub ToolStripMenuItemEdit_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemEdit.Click
        ' Any error from the edit flow is logged by message and not shown to the user.
        Try
            ShowLapEdit()
        Catch ex As Exception
            mLogger.PostExceptionLog("ToolStripMenuItemEdit_Click", ex.Message)
        End Try
    End Sub

    Private Sub ShowLapEdit()
        If DataGridViewLapCheckDriver.SelectedRows.Count > 0 Then
            Dim wTPNum As String = DataGridViewLapCheckDriver.SelectedRows(0).Cells("TPN").Value.ToString
        End If
        ' Editing needs a selected lap row, and it also reads the selected session row.
        If DataGridViewLapCheckLap.SelectedRows.Count > 0 Then
            '確定済みならば、Editできない
            If DataGridViewLapCheckSession.SelectedRows(0).Cells("R").Value = "1" Then
                ' A session whose R value is "1" is refused with a message, and the editor is not
                ' opened.
                MsgBox(My.Resources.MainString11, MsgBoxStyle.Information, "LAP Edit")
                Exit Sub
            End If
            '0ラップ目の場合は、スキップ
            If DataGridViewLapCheckLap.SelectedRows(0).Cells("Lap").Value = "0" Then
                ' Lap 0 cannot be edited, so it is refused with a message before the editor opens.
                MsgBox(My.Resources.MainString12, MsgBoxStyle.Information, "LAP Edit")
                Exit Sub
            End If

            ' FormLap receives the session ID and lap number as strings and is shown modally. The
            ' code after this line runs only once the dialog closes.
            FormLap.SetLap(DataGridViewLapCheckSession.SelectedRows(0).Cells("session_id").Value.ToString, DataGridViewLapCheckLap.SelectedRows(0).Cells("Lap").Value.ToString)
            FormLap.ShowDialog()

            'Reloadして順位を更新
            UpdateDataGridViewLapCheckSession()
            ' Session and lap grids are reloaded first so they show the edited data. The round
            ' code below is then read from the session row selected after the reload.
            UpdateDataGridViewLapCheckLap()
            Dim wClassID As Integer
            wClassID = GetClassIDfromComboText(CType(ComboBoxLapCheckClass.SelectedItem, String))
            Dim wRoundCD As Integer
            wRoundCD = CType(DataGridViewLapCheckSession.SelectedRows(0).Cells("round_cd").Value, Integer)
            ' Re-summarizes the results for this event, class and round, then refreshes both
            ' result views so positions take the edit into account.
            SummarizeResult(mEvent.RaceIdentify.EventID, wClassID, wRoundCD)
            UpdateViewResult()
            UpdateViewResultTotal()
        End If
    End Sub
End Class
