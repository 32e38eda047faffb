' Rebuilds the live standings grid for the current event, class, round and heat on each refresh.
' UpdateViewMain reads session rows from SQLite in one nested query and fills dataTableMain. It
' then computes the difference, gap and grid-position columns in code, binds the table to
' DataGridViewMain and colours its cells. State carries over between calls through posList, which
' holds the previous refresh's transponder order and drives the moved-up and dropped-back
' highlighting. It ends by calling RaceEnd when no car in a started race is flagged only R, and by
' writing the timing board when that box is ticked.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports System.IO.File

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "メンバー変数宣言等"

#End Region

#Region "メソッド"

    ''' <summary>
    ''' Each stage depends on the one before it. The loops read columns that the query leaves as ''
    ''' placeholders, and the colouring reads values those loops wrote, so the stages must keep this
    ''' order.
    ''' </summary>
    Private Sub UpdateViewMain()

        Try

            'データ取得中の場合は更新をスキップ
            If CheckCapturedViewMain() Then
                ' Returning here leaves the previous table, grid and posList untouched, so the
                ' next refresh compares against the last completed one.
                Exit Sub
            End If

            ' The ids are placed into the SQL text as numbers. Only the heat name is passed as a
            ' parameter.
            Dim mEventID As String = mEvent.RaceIdentify.EventID.ToString
            Dim mClassID As String = mEvent.RaceIdentify.ClassID.ToString
            ' RoundCD is converted to its integer value so that the Select below and the round_cd
            ' filter use the number, such as "1", rather than the enum name.
            Dim mRoundCD As String = CInt(mEvent.RaceIdentify.RoundCD).ToString
            Dim mRound As String = mEvent.RaceIdentify.RoundNum.ToString
            Dim mMoto As String = mEvent.RaceIdentify.HeatName
            ' The query's projection uses mTime*60 against the average lap in seconds, so it
            ' treats mTime as minutes. FLaps is cast(mTime*60 / ave_lap * 1000 + 1 as int) with
            ' ave_lap in milliseconds. For mTime 5 and ave_lap 20000 that is 300/20000*1000 + 1 =
            ' 16. FTime is then 16*20000 = 320000 ms, shown as FRunTime 00:05:20.000. A null or
            ' zero ave_lap makes both null, since SQLite returns NULL for division by zero.
            Dim mTime As Integer = mDecoder.RaceTime

            ' pass_time takes hours from characters 12-13 of session_start_time, minutes from
            ' 15-16, seconds from 18-19 and a fraction from 21-24 divided by 1000, then adds
            ' session_time in seconds. The stored start time must keep that layout. The
            ' close-passing check near the end compares these values between rows.
            Dim Sql As String

            ' mExpr becomes the outer ORDER BY. The row order it produces is the standings order
            ' that every later loop treats as position, with row 0 as the leader.
            Dim mExpr As String
            ' mRoundCD is a string, and with Option Strict Off it is compared numerically with 0
            ' and 1. Round codes 0 and 1 take the race-type ordering, and every other code orders
            ' by actual laps and then race time.
            Select Case mRoundCD
                Case 0, 1
                    ' The text must match these labels exactly. Any other text orders by projected
                    ' laps and time. A car with no recorded time sorts below timed cars.
                    Select Case TextBoxRaceType.Text
                        Case "Best Lap"
                            mExpr = "h.BestLap nulls last"
                        Case "Cont. 3Lap Best"
                            mExpr = "h.Cont3 nulls last"
                        Case "G Lap"
                            mExpr = "h.glap nulls last"
                        Case Else
                            ' FLaps and FRunTime hold projected values only for rows flagged R.
                            ' The middle subquery gives every other row its actual Laps and
                            ' RunTime, so finished cars sort by their real result.
                            mExpr = "h.FLaps desc, h.FRunTime"
                    End Select

                Case Else
                    mExpr = "h.Laps desc, h.RunTime"
            End Select

            ' The query has four layers. The innermost reads session_h for one event, class, round
            ' and heat, converting milliseconds to seconds or to HH:MM:SS.mmm text. The next
            ' formats the projected time. The next swaps in the projection only for R rows. The
            ' outer layer joins car numbers and entries and applies mExpr. Columns selected as ''
            ' are placeholders filled below, so their aliases must match the later lookups.
            Sql = "select h.TPNum TPNum, car_no ""Car#"", h.G G, h.R R, m.driver_name Name, m.driver_memo Memo, m.driver_team Team, h.Laps Laps, h.RunTime ""Race Time"", '' Diff, '' Gap, h.LastLap ""Last Lap"", h.BestLap ""Best Lap"", '' DiffB, '' GapB, h.Cont3 Cont3, '' DiffC, '' GapC, h.GLap ""G Lap"", '' DiffG, '' GapG, h.Heat Heat, h.AveLap AveLap, h.FLaps FLaps, h.FRunTime FRunTime, '' Pos, '' PosA, '' NPosB, '' NPosA, '' NPos, session_id, h.event_id, lap_adjust, time_adjust, best_lap_at, cont_best_lap_at, cont2_best_lap_at, pass_time " +
            " from" +
            "(select TPNum, Laps, RunTime, LastLap, BestLap, Cont3, GLap, AveLap, " +
            "case when R='R' then FLaps else Laps end FLaps, case when R='R' then FRunTime else RunTime end FRunTime, R, G, Heat, session_id, class_id, " +
            "event_id, car_no, lap_adjust, time_adjust, best_lap_at, cont_best_lap_at, cont2_best_lap_at, pass_time " +
            "from " +
            "(select TPNum, Laps, RunTime, LastLap, BestLap, Cont3, GLap, AveLap,  FLaps, " +
            "substr(datetime(FTime/1000,'unixepoch'), -8,8)|| '.' || substr(substr(FTime, -3,3)||'00', 1,3) FRunTime, R, G, heat Heat, session_id, class_id, event_id, tp_no, car_no, lap_adjust, time_adjust, best_lap_at, cont_best_lap_at, cont2_best_lap_at, pass_time " +
            "from( " +
            "select h.tp_no TPNum, (h.laps + h.lap_adjust) Laps, substr(datetime((h.session_time/1000 + h.time_adjust),'unixepoch'), -8,8)|| '.' || substr(substr((h.session_time + h.time_adjust/1000), -3,3)||'00', 1,3) RunTime, cast(h.last_lap as real) /1000 LastLap, cast(h.best_lap as real) /1000 BestLap, cast(h.cont_best_lap as real) /1000 Cont3, cast(h.cont2_best_lap as real) /1000 GLap, cast(h.ave_lap as real) /1000 AveLap, case when h.run_flg=1 then 'R' else '' end R, case when h.goal_flg=1 then 'G' else '' end G, " +
            "cast(" & mTime.ToString & "*60/ cast(h.ave_lap as real) *1000+1 as int) FLaps, " +
            " cast(cast(" & mTime.ToString & "*60/ cast(h.ave_lap as real) *1000+1 as int) * cast(h.ave_lap as real) as int) FTime, heat, session_id, class_id, event_id, cast(h.lap_adjust as int) lap_adjust, cast(h.time_adjust as int) time_adjust, best_lap_at, cont_best_lap_at, cont2_best_lap_at, substr(session_start_time, 12, 2) * 3600 + substr(session_start_time, 15, 2) * 60 + substr(session_start_time, 18, 2) + (cast(substr(session_start_time, 21, 4) as real ) / 1000) + (cast(session_time as real ) / 1000) pass_time " +
            "from session_h h where delete_flg = 0 and event_id = " & mEventID & " and class_id = " & mClassID & " and round_cd = " & mRoundCD & " and round_num = " & mRound & " and heat = @heat order by h.ave_lap asc, h.laps desc, h.session_time asc " +
            ")h left join (select tp_no, car_no from m_car_no where event_id = " & mEventID & " and class_id = " & mClassID & " and round_cd = " & mRoundCD & " and round_num = " & mRound & " and heat = @heat) n on h.TPNum = n.tp_no " +
            ")) h left join m_entry m on h.event_id = m.event_id and h.TPNum = m.tp_no and h.class_id = m.class_id " +
            "order by " & mExpr

            ' The command runs on the shared connection con. Fill creates any table columns that
            ' are missing from the query's aliases.
            Dim mCommand As New SQLiteCommand(Sql, con)
            mCommand.Parameters.AddWithValue("@heat", mMoto)
            Dim mDataAdapter As New SQLiteDataAdapter(mCommand)

            ' Rows are cleared before Fill so that the table holds only this refresh's rows.
            dataTableMain.Rows.Clear()
            mDataAdapter.Fill(dataTableMain)

            mDataAdapter.Dispose()
            mCommand.Dispose()

            ' The loop starts at 1 because row 0 is the leader. Diff compares each row with row 0,
            ' and Gap compares it with the row above, so row 0 keeps '' in every difference
            ' column. Example: a leader on 10 laps at 00:05:01.200 and a row on 10 laps at
            ' 00:05:03.450 give a Diff of 2.250. A row on 9 laps gives "1 LAP".
            For i As Integer = 1 To dataTableMain.Rows.Count - 1
                ' topTpNo takes the leader's transponder number. Because it is set inside this
                ' loop, it only changes when there are at least two rows.
                topTpNo = dataTableMain.Rows(0)("TPNum").ToString
                Dim mDiff As Double
                If dataTableMain.Rows(0)("Laps") = dataTableMain.Rows(i)("Laps") Then
                    mDiff = timeStr2Sec(dataTableMain.Rows(i)("Race Time")) - timeStr2Sec(dataTableMain.Rows(0)("Race Time"))
                    dataTableMain.Rows(i)("Diff") = mDiff.ToString("0.000")
                Else
                    dataTableMain.Rows(i)("Diff") = (dataTableMain.Rows(0)("Laps") - dataTableMain.Rows(i)("Laps")).ToString & " LAP"
                End If
                ' Gap follows the same rule as Diff against the row directly above: time on equal
                ' laps, otherwise the lap deficit.
                If (dataTableMain.Rows(i - 1)("Laps") = dataTableMain.Rows(i)("Laps")) Then
                    mDiff = timeStr2Sec(dataTableMain.Rows(i)("Race Time")) - timeStr2Sec(dataTableMain.Rows(i - 1)("Race Time"))
                    dataTableMain.Rows(i)("Gap") = mDiff.ToString("0.000")
                Else
                    dataTableMain.Rows(i)("Gap") = (dataTableMain.Rows(i - 1)("Laps") - dataTableMain.Rows(i)("Laps")).ToString & " LAP"
                End If
                ' An empty time on either side leaves its difference empty.
                If Not IsDBNull(dataTableMain.Rows(i)("Best Lap")) And Not IsDBNull(dataTableMain.Rows(0)("Best Lap")) Then
                    ' The difference is positive when this row's lap is slower than the reference
                    ' row's lap, and it is formatted to three decimals as text.
                    mDiff = CDbl(dataTableMain.Rows(i)("Best Lap")) - CDbl(dataTableMain.Rows(0)("Best Lap"))
                    dataTableMain.Rows(i)("DiffB") = mDiff.ToString("0.000")
                End If
                If Not IsDBNull(dataTableMain.Rows(i)("Best Lap")) And Not IsDBNull(dataTableMain.Rows(i - 1)("Best Lap")) Then
                    mDiff = CDbl(dataTableMain.Rows(i)("Best Lap")) - CDbl(dataTableMain.Rows(i - 1)("Best Lap"))
                    dataTableMain.Rows(i)("GapB") = mDiff.ToString("0.000")
                End If
                If Not IsDBNull(dataTableMain.Rows(i)("Cont3")) And Not IsDBNull(dataTableMain.Rows(0)("Cont3")) Then
                    mDiff = CDbl(dataTableMain.Rows(i)("Cont3")) - CDbl(dataTableMain.Rows(0)("Cont3"))
                    dataTableMain.Rows(i)("DiffC") = mDiff.ToString("0.000")
                End If
                If Not IsDBNull(dataTableMain.Rows(i)("Cont3")) And Not IsDBNull(dataTableMain.Rows(i - 1)("Cont3")) Then
                    mDiff = CDbl(dataTableMain.Rows(i)("Cont3")) - CDbl(dataTableMain.Rows(i - 1)("Cont3"))
                    dataTableMain.Rows(i)("GapC") = mDiff.ToString("0.000")
                End If
                If Not IsDBNull(dataTableMain.Rows(i)("G Lap")) And Not IsDBNull(dataTableMain.Rows(0)("G Lap")) Then
                    mDiff = CDbl(dataTableMain.Rows(i)("G Lap")) - CDbl(dataTableMain.Rows(0)("G Lap"))
                    dataTableMain.Rows(i)("DiffG") = mDiff.ToString("0.000")
                End If
                If Not IsDBNull(dataTableMain.Rows(i)("G Lap")) And Not IsDBNull(dataTableMain.Rows(i - 1)("G Lap")) Then
                    mDiff = CDbl(dataTableMain.Rows(i)("G Lap")) - CDbl(dataTableMain.Rows(i - 1)("G Lap"))
                    dataTableMain.Rows(i)("GapG") = mDiff.ToString("0.000")
                End If
            Next

            ' mGCount counts rows flagged G, and mRCount counts rows with neither flag. Their sum
            ' decides the automatic RaceEnd at the end of the method.
            Dim mGCount As Integer = 0
            Dim mRCount As Integer = 0
            Dim mHeatCount As Integer = 0

            For i As Integer = 0 To dataTableMain.Rows.Count - 1
                ' Pos comes from GetPos, and NPosB from the GetNewPos function chosen by grid
                ' order. FinalPoint and FinalLapAndTime use the row index instead. Any other order leaves both
                ' as ''.
                Select Case mEvent.CurrentGridOrder
                    Case CRaceClass.GridOrder.PointLapAndTime
                        dataTableMain.Rows(i)("Pos") = GetPos(dataTableMain.Rows(i)("TPNum")).ToString
                        dataTableMain.Rows(i)("NPosB") = GetNewPosPoint(dataTableMain.Rows(i)("FLaps"), dataTableMain.Rows(i)("FRunTime")).ToString
                        '2010.05.21 Renewal↓
                    Case CRaceClass.GridOrder.PointGLap
                        dataTableMain.Rows(i)("Pos") = GetPos(dataTableMain.Rows(i)("TPNum")).ToString
                        dataTableMain.Rows(i)("NPosB") = GetNewPosGCup(dataTableMain.Rows(i)("G Lap")).ToString
                        '2010.05.21 Renewal↑
                        '2014.06.04 add↓
                    Case CRaceClass.GridOrder.PointBestLap
                        dataTableMain.Rows(i)("Pos") = GetPos(dataTableMain.Rows(i)("TPNum")).ToString
                        dataTableMain.Rows(i)("NPosB") = GetNewPosBestLapPoint(dataTableMain.Rows(i)("Best Lap")).ToString
                        '2014.06.04 add↑
                    Case CRaceClass.GridOrder.BestLap
                        dataTableMain.Rows(i)("Pos") = GetPos(dataTableMain.Rows(i)("TPNum")).ToString

                        dataTableMain.Rows(i)("NPosB") = GetNewPosBL(dataTableMain.Rows(i)("Best Lap")).ToString
                    Case CRaceClass.GridOrder.CBest3Lap
                        dataTableMain.Rows(i)("Pos") = GetPos(dataTableMain.Rows(i)("TPNum")).ToString

                        dataTableMain.Rows(i)("NPosB") = GetNewPosCont3(dataTableMain.Rows(i)("Cont3")).ToString
                    Case CRaceClass.GridOrder.LapAndTime
                        dataTableMain.Rows(i)("Pos") = GetPos(dataTableMain.Rows(i)("TPNum")).ToString
                        dataTableMain.Rows(i)("NPosB") = GetNewPosBestTime(dataTableMain.Rows(i)("FLaps"), dataTableMain.Rows(i)("FRunTime")).ToString
                    ' The final orders take the row index straight from the query order, so row 0
                    ' gets 0.
                    Case CRaceClass.GridOrder.FinalPoint
                        dataTableMain.Rows(i)("Pos") = i.ToString
                        dataTableMain.Rows(i)("NPosB") = i.ToString
                    Case CRaceClass.GridOrder.FinalLapAndTime
                        dataTableMain.Rows(i)("Pos") = i.ToString
                        dataTableMain.Rows(i)("NPosB") = i.ToString
                    Case CRaceClass.GridOrder.Untouched
                        ' Untouched falls back on the race type. BestLap uses the best-lap
                        ' ranking, and every other type uses the Cont3 ranking.
                        If mEvent.CurrentRaceType = CRaceClass.RaceType.BestLap Then
                            dataTableMain.Rows(i)("Pos") = GetPos(dataTableMain.Rows(i)("TPNum")).ToString

                            dataTableMain.Rows(i)("NPosB") = GetNewPosBL(dataTableMain.Rows(i)("Best Lap")).ToString
                        Else
                            dataTableMain.Rows(i)("Pos") = GetPos(dataTableMain.Rows(i)("TPNum")).ToString

                            dataTableMain.Rows(i)("NPosB") = GetNewPosCont3(dataTableMain.Rows(i)("Cont3")).ToString
                        End If

                End Select

                ' In the check status NPos just copies Pos. Otherwise it is derived from NPosB.
                If mDecoder.RaceStatus <> CDecoder_Base.RaceStatusType.rsCheck Then
                    ' From round 2 on, with the BestLap, LapAndTime or CBest3Lap orders, NPos is
                    ' shifted by the cars ahead that compete for the same slots. All other cases
                    ' simply add the row index to NPosB.
                    If mEvent.RaceIdentify.RoundNum > 1 And (mEvent.CurrentGridOrder = CRaceClass.GridOrder.BestLap Or mEvent.CurrentGridOrder = CRaceClass.GridOrder.LapAndTime Or mEvent.CurrentGridOrder = CRaceClass.GridOrder.CBest3Lap) Then
                        ' This branch covers a car that improves on or holds its slot. It counts
                        ' earlier rows whose NPosB is no later than this Pos and whose Pos is no
                        ' earlier than this NPosB. Example: Pos 5 and NPosB 3, with an earlier row
                        ' at NPosB 2 and Pos 4, counts 1 (2<=5 and 4>=3), so NPosA is 1 and NPos
                        ' is 4.
                        If CInt(dataTableMain.Rows(i)("NPosB")) <= CInt(dataTableMain.Rows(i)("Pos")) Then
                            Dim mPosA As Integer = 0
                            For j As Integer = 0 To i - 1
                                If CInt(dataTableMain.Rows(j)("NPosB")) <= CInt(dataTableMain.Rows(i)("Pos")) And dataTableMain.Rows(j)("Pos") >= CInt(dataTableMain.Rows(i)("NPosB")) Then
                                    mPosA = mPosA + 1
                                End If
                            Next

                            dataTableMain.Rows(i)("NPosA") = mPosA.ToString

                            dataTableMain.Rows(i)("NPos") = CInt(dataTableMain.Rows(i)("NPosB")) + mPosA
                        Else
                            ' This branch covers a car that falls behind its Pos. It counts
                            ' earlier rows whose NPosB is no later than this Pos but whose Pos is
                            ' behind it. Example: Pos 3 and NPosB 6, with an earlier row at NPosB
                            ' 2 and Pos 5, gives PosA 1 and NPos 4.
                            Dim mPosA As Integer = 0
                            For j As Integer = 0 To i - 1
                                If CInt(dataTableMain.Rows(j)("NPosB")) <= CInt(dataTableMain.Rows(i)("Pos")) And dataTableMain.Rows(j)("Pos") > CInt(dataTableMain.Rows(i)("Pos")) Then
                                    mPosA = mPosA + 1
                                End If
                            Next
                            dataTableMain.Rows(i)("PosA") = mPosA.ToString
                            dataTableMain.Rows(i)("NPos") = CInt(dataTableMain.Rows(i)("Pos")) + mPosA
                        End If
                    Else
                        dataTableMain.Rows(i)("NPosA") = i.ToString
                        ' An empty NPosB, left by a grid order the Select does not handle, gives
                        ' 0. The test comes first because CInt of '' would throw and end the
                        ' refresh.
                        If dataTableMain.Rows(i)("NPosB") <> "" Then
                            dataTableMain.Rows(i)("NPos") = CInt(dataTableMain.Rows(i)("NPosB")) + i
                        Else
                            dataTableMain.Rows(i)("NPos") = 0
                        End If
                    End If
                Else
                    dataTableMain.Rows(i)("NPos") = dataTableMain.Rows(i)("Pos")
                End If
                ' A row with no matching m_entry has a null Name, so the transponder number is
                ' shown in its place.
                If IsDBNull(dataTableMain.Rows(i)("Name")) Then
                    dataTableMain.Rows(i)("Name") = dataTableMain.Rows(i)("TPNum")
                End If
                If dataTableMain.Rows(i)("G").ToString = "G" Then
                    mGCount = mGCount + 1
                End If
                ' A row flagged only R falls into neither count, which is what holds back RaceEnd.
                If dataTableMain.Rows(i)("R").ToString <> "R" And dataTableMain.Rows(i)("G").ToString <> "G" Then
                    mRCount = mRCount + 1
                End If
                If dataTableMain.Rows(i)("Heat").ToString = ComboBoxHeat.Text Then
                    mHeatCount = mHeatCount + 1
                End If
            Next

            ' The table is bound only after every computed column is filled. Grid cells below are
            ' addressed by the same index i as the dataTableMain rows, which relies on the grid
            ' never being re-sorted.
            With DataGridViewMain
                .DataSource = dataTableMain

                'ベストラップの背景色変更
                For i As Integer = 0 To dataTableMain.Rows.Count - 1
                    ' These lap colours need more than one lap. Best Lap turns yellow when it
                    ' equals Last Lap, meaning the best was set on the latest lap.
                    If dataTableMain.Rows(i)("Laps") > 1 Then
                        If dataTableMain.Rows(i)("Best Lap") = dataTableMain.Rows(i)("Last Lap") Then
                            DataGridViewMain("Best Lap", i).Style.BackColor = System.Drawing.Color.Yellow

                        Else
                            DataGridViewMain("Best Lap", i).Style.BackColor = System.Drawing.Color.Empty
                        End If
                        DataGridViewMain("Last Lap", i).Style.BackColor = System.Drawing.Color.Empty
                        ' Last Lap turns PapayaWhip when it is faster than AveLap and red when it
                        ' is more than 10% slower. Example: with an AveLap of 20.000, any Last Lap
                        ' above 22.000 is red.
                        If dataTableMain.Rows(i)("AveLap") > dataTableMain.Rows(i)("Last Lap") Then
                            DataGridViewMain("Last Lap", i).Style.BackColor = System.Drawing.Color.PapayaWhip
                        End If
                        If dataTableMain.Rows(i)("AveLap") * 1.1 < dataTableMain.Rows(i)("Last Lap") Then
                            DataGridViewMain("Last Lap", i).Style.BackColor = System.Drawing.Color.Red
                        End If
                    End If
                    If dataTableMain.Rows(i)("Laps") > 2 Then
                        ' The highlight follows each stored lap index relative to the current lap
                        ' count. Example: with 10 laps, G Lap turns yellow when cont2_best_lap_at
                        ' is 9, and Cont3 turns yellow when cont_best_lap_at is 8.
                        If dataTableMain.Rows(i)("cont2_best_lap_at") = dataTableMain.Rows(i)("Laps") - 1 Then
                            DataGridViewMain("G Lap", i).Style.BackColor = System.Drawing.Color.Yellow

                        Else
                            DataGridViewMain("G Lap", i).Style.BackColor = System.Drawing.Color.Empty
                        End If
                    End If
                    If dataTableMain.Rows(i)("Laps") > 3 Then
                        If dataTableMain.Rows(i)("cont_best_lap_at") = dataTableMain.Rows(i)("Laps") - 2 Then
                            DataGridViewMain("Cont3", i).Style.BackColor = System.Drawing.Color.Yellow

                        Else
                            DataGridViewMain("Cont3", i).Style.BackColor = System.Drawing.Color.Empty
                        End If
                    End If
                    ' Only numeric gaps are tested. "n LAP" text fails TryParse and leaves the
                    ' colour as it was. A gap under one second, such as 0.750, turns MistyRose.
                    If Not IsDBNull(dataTableMain.Rows(i)("Gap")) And dataTableMain.Rows(i)("Gap") <> "" Then
                        Dim mGap As Double
                        If Double.TryParse(dataTableMain.Rows(i)("Gap"), mGap) Then
                            If mGap < 1 Then
                                DataGridViewMain("Gap", i).Style.BackColor = System.Drawing.Color.MistyRose
                            Else
                                DataGridViewMain("Gap", i).Style.BackColor = System.Drawing.Color.Empty
                            End If
                        End If
                    End If
                    Dim mPos As Integer
                    ' A missing, '-' or empty position becomes 999, so it never counts as an
                    ' improvement. NPos turns PapayaWhip only when it is ahead of Pos, such as Pos
                    ' 5 with NPos 3.
                    If Not IsDBNull(dataTableMain.Rows(i)("Pos")) And dataTableMain.Rows(i)("Pos").ToString <> "-" And dataTableMain.Rows(i)("Pos").ToString <> "" Then
                        mPos = dataTableMain.Rows(i)("Pos")
                    Else
                        mPos = 999
                    End If
                    Dim mNPos As Integer
                    If Not IsDBNull(dataTableMain.Rows(i)("NPos")) And dataTableMain.Rows(i)("NPos").ToString <> "-" And dataTableMain.Rows(i)("NPos").ToString <> "" Then
                        mNPos = dataTableMain.Rows(i)("NPos")
                    Else
                        mNPos = 999
                    End If
                    If mNPos < mPos Then
                        DataGridViewMain("NPos", i).Style.BackColor = System.Drawing.Color.PapayaWhip
                    Else
                        DataGridViewMain("NPos", i).Style.BackColor = System.Drawing.Color.Empty
                    End If

                    ' The R column is hidden, so a running car's state is moved into G. This
                    ' happens after mGCount and mRCount were taken, so the counts still saw the
                    ' original flags. G then shows green for G, plain for R and red for neither,
                    ' and a row with both flags shows R.
                    If dataTableMain.Rows(i)("R") = "R" Then
                        dataTableMain.Rows(i)("G") = "R"
                    End If

                    If dataTableMain.Rows(i)("G") = "G" Then

                        DataGridViewMain("G", i).Style.BackColor = System.Drawing.Color.LightGreen
                    ElseIf dataTableMain.Rows(i)("G") = "R" Then
                        DataGridViewMain("G", i).Style.BackColor = System.Drawing.Color.Empty
                    Else
                        DataGridViewMain("G", i).Style.BackColor = System.Drawing.Color.Red

                    End If

                Next

                'TPNum
                .Columns("TPNum").Width = 100

                ' Width, alignment and visibility are reapplied on every refresh, so a change to a
                ' checkbox takes effect at the next update.
                If CheckBoxTPNum.Checked Then
                    .Columns("TPNum").Visible = True
                Else
                    .Columns("TPNum").Visible = False
                End If
                'Car#
                .Columns("Car#").Width = 45
                .Columns("Car#").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                'G
                .Columns("G").Width = 30
                .Columns("G").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                'R
                .Columns("R").Width = 30
                .Columns("R").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns("R").Visible = False

                'Driver Name
                .Columns("Name").Width = 200

                .Columns("Memo").Width = 200

                ' Memo replaces Name rather than appearing beside it, so only one of the two is
                ' ever visible.
                If CheckBoxMemo.Checked Then
                    .Columns("Name").Visible = False
                    .Columns("Memo").Visible = True
                Else
                    .Columns("Name").Visible = True
                    .Columns("Memo").Visible = False
                End If

                'Driver Team
                .Columns("Team").Width = 300

                If CheckBoxTeam.Checked Then
                    .Columns("Team").Visible = True
                Else
                    .Columns("Team").Visible = False
                End If

                'Laps
                .Columns("Laps").Width = 65
                .Columns("Laps").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


                'Race Time
                .Columns("Race Time").Width = 150
                .Columns("Race Time").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                'Diff
                .Columns("Diff").Width = 90
                .Columns("Diff").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("Diff").DefaultCellStyle.Format = "##0.000"

                'Gap
                .Columns("Gap").Width = 90
                .Columns("Gap").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("Gap").DefaultCellStyle.Format = "##0.000"

                'Last Lap
                .Columns("Last Lap").Width = 90
                .Columns("Last Lap").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("Last Lap").DefaultCellStyle.Format = "##0.000"

                'Best Lap
                .Columns("Best Lap").Width = 90
                .Columns("Best Lap").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("Best Lap").DefaultCellStyle.Format = "##0.000"

                'DiffB
                .Columns("DiffB").Width = 90
                .Columns("DiffB").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("DiffB").DefaultCellStyle.Format = "##0.000"

                'GapB
                .Columns("GapB").Width = 90
                .Columns("GapB").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("GapB").DefaultCellStyle.Format = "##0.000"

                'Cont3
                .Columns("Cont3").Width = 90
                .Columns("Cont3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("Cont3").DefaultCellStyle.Format = "##0.000"

                'DiffC
                .Columns("DiffC").Width = 90
                .Columns("DiffC").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("DiffC").DefaultCellStyle.Format = "##0.000"

                'GapC
                .Columns("GapC").Width = 90
                .Columns("GapC").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("GapC").DefaultCellStyle.Format = "##0.000"

                'G Lap
                .Columns("G Lap").Width = 90
                .Columns("G Lap").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("G Lap").DefaultCellStyle.Format = "##0.000"

                'DiffG
                .Columns("DiffG").Width = 90
                .Columns("DiffG").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("DiffG").DefaultCellStyle.Format = "##0.000"

                'GapG
                .Columns("GapG").Width = 90
                .Columns("GapG").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("GapG").DefaultCellStyle.Format = "##0.000"

                'Heat
                .Columns("Heat").Width = 40
                .Columns("Heat").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("Heat").Visible = False


                'AveLap
                .Columns("AveLap").Width = 90
                .Columns("AveLap").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("AveLap").DefaultCellStyle.Format = "##0.000"

                'FLaps
                .Columns("FLaps").Width = 50
                .Columns("FLaps").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                'FRunTime
                .Columns("FRunTime").Width = 150
                .Columns("FRunTime").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


                'Position
                .Columns("Pos").Width = 50
                .Columns("Pos").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                'New Position
                .Columns("NPos").Width = 50
                .Columns("NPos").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                '2010.05.20 Renewal↓
                If mDecoder.RaceStatus = CDecoder_Base.RaceStatusType.rsCheck Then
                    .Columns("NPos").Visible = False
                    .Columns("Pos").Visible = True
                Else
                    Select Case mEvent.CurrentGridOrder
                        Case CRaceClass.GridOrder.PointLapAndTime, CRaceClass.GridOrder.Untouched, CRaceClass.GridOrder.PointGLap, CRaceClass.GridOrder.PointBestLap
                            .Columns("Pos").Visible = False
                            .Columns("NPos").Visible = True
                        Case CRaceClass.GridOrder.BestLap, CRaceClass.GridOrder.CBest3Lap, CRaceClass.GridOrder.LapAndTime
                            .Columns("Pos").Visible = True
                            .Columns("NPos").Visible = True
                        Case CRaceClass.GridOrder.FinalPoint
                            .Columns("Pos").Visible = False
                            .Columns("NPos").Visible = False
                        Case CRaceClass.GridOrder.FinalLapAndTime
                            .Columns("Pos").Visible = False
                            .Columns("NPos").Visible = False
                    End Select
                End If
                '2010.05.20 Renewal↑

                .Columns("PosA").Visible = False
                ' These helper and key columns feed the calculations and highlighting above, but
                ' they are not displayed.
                .Columns("NPosB").Visible = False

                .Columns("NPosA").Visible = False
                .Columns("session_id").Visible = False
                .Columns("event_id").Visible = False
                .Columns("lap_adjust").Visible = False
                .Columns("time_adjust").Visible = False
                .Columns("best_lap_at").Visible = False
                .Columns("cont_best_lap_at").Visible = False
                .Columns("cont2_best_lap_at").Visible = False
                .Columns("pass_time").Visible = False
                .Columns("pass_time").Width = 150
                ' The projection columns appear only while an endurance race with a staggered
                ' start and the LapAndTime race type is running.
                If mEvent.CurrentRaceMode = CDecoder_Base.RaceModeType.Endurance And mEvent.CurrentStartMode = CDecoder_Base.StartModeType.smStagger And mDecoder.RaceStatus = CDecoder_Base.RaceStatusType.rsStart And mEvent.CurrentRaceType = CRaceClass.RaceType.LapAndTime Then
                    .Columns("AveLap").Visible = True
                    .Columns("FLaps").Visible = True
                    .Columns("FRunTime").Visible = True
                Else
                    .Columns("AveLap").Visible = False
                    .Columns("FLaps").Visible = False
                    .Columns("FRunTime").Visible = False
                End If

                ' Each race type shows its own lap metric with its difference columns, except that
                ' GLap shows DiffG but not GapG. A race type not listed here keeps the visibility
                ' left by the previous refresh.
                Select Case mEvent.CurrentRaceType
                    Case CRaceClass.RaceType.BestLap
                        .Columns("Diff").Visible = False
                        .Columns("Gap").Visible = False
                        .Columns("Best Lap").Visible = True
                        .Columns("DiffB").Visible = True
                        .Columns("GapB").Visible = True
                        .Columns("Cont3").Visible = False
                        .Columns("DiffC").Visible = False
                        .Columns("GapC").Visible = False
                        .Columns("G Lap").Visible = False
                        .Columns("DiffG").Visible = False
                        .Columns("GapG").Visible = False

                    Case CRaceClass.RaceType.CBest3Lap
                        .Columns("Diff").Visible = False
                        .Columns("Gap").Visible = False
                        .Columns("Best Lap").Visible = False
                        .Columns("DiffB").Visible = False
                        .Columns("GapB").Visible = False
                        .Columns("Cont3").Visible = True
                        .Columns("DiffC").Visible = True
                        .Columns("GapC").Visible = True
                        .Columns("G Lap").Visible = False
                        .Columns("DiffG").Visible = False
                        .Columns("GapG").Visible = False
                    Case CRaceClass.RaceType.LapAndTime
                        .Columns("Diff").Visible = True
                        .Columns("Gap").Visible = True
                        .Columns("Best Lap").Visible = True
                        .Columns("DiffB").Visible = False
                        .Columns("GapB").Visible = False
                        .Columns("Cont3").Visible = False
                        .Columns("DiffC").Visible = False
                        .Columns("GapC").Visible = False
                        .Columns("G Lap").Visible = False
                        .Columns("DiffG").Visible = False
                        .Columns("GapG").Visible = False
                    Case CRaceClass.RaceType.GLap
                        .Columns("Diff").Visible = False
                        .Columns("Gap").Visible = False
                        .Columns("Best Lap").Visible = True
                        .Columns("DiffB").Visible = False
                        .Columns("GapB").Visible = False
                        .Columns("Cont3").Visible = False
                        .Columns("DiffC").Visible = False
                        .Columns("GapC").Visible = False
                        .Columns("G Lap").Visible = True
                        .Columns("DiffG").Visible = True
                        .Columns("GapG").Visible = False
                End Select
                Dim mCol As DataGridViewColumn
                ' Sorting is disabled so that grid row i keeps matching dataTableMain row i and
                ' the posList order, which the colouring above and below relies on.
                For Each mCol In .Columns
                    mCol.SortMode = DataGridViewColumnSortMode.NotSortable
                Next

            End With

            AddNotRunDriverList()

            'エントリーをなくす?? タイム順に戻す
            If mDecoder.RaceStatus = CDecoder_Base.RaceStatusType.rsCheck Then
                ' With posList empty, the comparison below finds no previous order and changes no
                ' Name or Memo colour.
                posList.Clear()
            End If

            ' posList still holds the previous refresh's order here. A car found later in it (j >
            ' i) has moved up and turns yellow. A car found earlier has dropped back and turns
            ' dark grey, and an unchanged place clears the colour. Example: a car at index 3 last
            ' time and at 1 now turns yellow. A car absent from posList keeps its colour.
            For i As Integer = 0 To DataGridViewMain.Rows.Count - 1
                For j As Integer = 0 To posList.Count - 1
                    If posList(j) = dataTableMain.Rows(i)("TPNum") Then
                        If j > i Then
                            DataGridViewMain("Name", i).Style.BackColor = System.Drawing.Color.Yellow
                            DataGridViewMain("Memo", i).Style.BackColor = System.Drawing.Color.Yellow
                            Exit For
                        ElseIf j = i Then
                            DataGridViewMain("Name", i).Style.BackColor = System.Drawing.Color.Empty
                            DataGridViewMain("Memo", i).Style.BackColor = System.Drawing.Color.Empty
                            Exit For
                        ElseIf j < i Then
                            DataGridViewMain("Name", i).Style.BackColor = System.Drawing.Color.DarkGray
                            DataGridViewMain("Memo", i).Style.BackColor = System.Drawing.Color.DarkGray
                            Exit For
                        End If
                    End If
                Next
            Next

            ' posList is rebuilt only after the comparison, so that the next refresh compares
            ' against this refresh's order.
            posList.Clear()

            For i As Integer = 0 To DataGridViewMain.Rows.Count - 1
                posList.Add(dataTableMain.Rows(i)("TPNum"))
            Next


            ' This checks every pair where row j sits above row i. If j passed after i but less
            ' than 0.5 s later, i's Car# turns light blue and j's turns PapayaWhip. Example: j at
            ' 3600.30 and i at 3600.00 differ by 0.30, so both are coloured. A null pass_time on
            ' either side skips the pair.
            For i As Integer = 0 To DataGridViewMain.Rows.Count - 1
                For j As Integer = 0 To i - 1
                    If (IsDBNull(dataTableMain.Rows(j)("pass_time")) = False) And (IsDBNull(dataTableMain.Rows(i)("pass_time")) = False) AndAlso (((dataTableMain.Rows(j)("pass_time") - dataTableMain.Rows(i)("pass_time")) < 0.5) And (dataTableMain.Rows(j)("pass_time") > dataTableMain.Rows(i)("pass_time"))) Then

                        DataGridViewMain("Car#", i).Style.BackColor = System.Drawing.Color.LightBlue
                        DataGridViewMain("Car#", j).Style.BackColor = System.Drawing.Color.PapayaWhip
                    End If
                Next
            Next


            '平成23/8/13 checkendd↓
            If mDecoder.RaceStatus = CDecoder_Base.RaceStatusType.rsStart And mGCount + mRCount = dataTableMain.Rows.Count And dataTableMain.Rows.Count > 0 Then
                RaceEnd()
            End If
            '平成23/8/13 checkskip↑


            If CheckBoxTimingBoard.Checked Then
                WriteTimingBoardTxt()
            End If


        Catch ex As Exception
            ' Any failure, such as CInt on an unexpected value, skips the rest of the refresh,
            ' including the posList update, RaceEnd and the timing board. It is only logged under
            ' the method name.
            mLogger.PostExceptionLog("UpdateViewMain", ex.Message)
        End Try

    End Sub

#End Region

End Class
