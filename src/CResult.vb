' Builds race result tables from a SQLite database and computes championship points per entry.
' SummaryResultByRound and SummaryResultByRoundTotal left-join one round's sessions, or the stored
' best records, onto the entry list and then fill the Pos and Diff columns in memory. The two
' PointSummary methods rank every round's sessions into points, keep the best pERoundCount scores
' as running totals, and write one result_point row per entry through InsertData. The matching
' SelectResultPoint method reads those rows back and ranks them. PointDeleteResult clears
' result_point for an event, class and round, since InsertData only inserts. The display methods
' refill one of three DataTables held by the instance, so a later call replaces the rows the
' previous call of the same kind left there.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Public Class CResult

#Region " Privates "
    ''' <summary>
    ''' Used by every query and command and never opened, closed or disposed here. It must already
    ''' be open before PointDeleteResult or a point summary runs, because those call ExecuteNonQuery
    ''' on commands created from it.
    ''' </summary>
    Private _connection As SQLiteConnection
    ''' <summary>
    ''' Created once and refilled by SummaryResultByRound. DataTableResult keeps returning this same
    ''' object, and only its rows change.
    ''' </summary>
    Private _dataTableResult As New DataTable
    ''' <summary>
    ''' Refilled by SummaryResultByRoundTotal in the same way.
    ''' </summary>
    Private _dataTableResultTotal As New DataTable
    ''' <summary>
    ''' Shared by both SelectResultPoint methods, so whichever ran last decides the rows and the
    ''' BestTime format.
    ''' </summary>
    Private _dataTableResultTotalPoint As New DataTable
#End Region

#Region " Publics "
    ''' <summary>
    ''' Only stores the connection. No query runs until a method is called.
    ''' </summary>
    Public Sub New(ByVal pConnection As SQLiteConnection)
        _connection = pConnection

    End Sub

    ''' <summary>
    ''' Returns the live table rather than a copy, so holders of it see the rows change on the next
    ''' SummaryResultByRound.
    ''' </summary>
    Public ReadOnly Property DataTableResult() As DataTable
        Get
            Return _dataTableResult
        End Get
    End Property

    Public ReadOnly Property DataTableResultTotal() As DataTable
        Get
            Return _dataTableResultTotal
        End Get
    End Property

    Public ReadOnly Property DataTableResultTotalPoint() As DataTable
        Get
            Return _dataTableResultTotalPoint
        End Get
    End Property

    ''' <summary>
    ''' Lists every entry of the event and class with its session for one round. The left join keeps
    ''' entries with no session row, showing null times and laps. The sort key is built from the
    ''' round kind and the race type. An unmatched race type adds nothing, leaving the order by heat
    ''' (finals only) and then e.id.
    ''' </summary>
    Public Sub SummaryResultByRound(ByVal pEventID As Integer, ByVal pClassID As Integer, ByVal pRoundCD As Integer, ByVal pRoundNum As Integer, ByVal pRaceType As CRaceClass.RaceType)
        Dim sql As String
        Dim orderby As String = ""
        ' In a final, rows are grouped by heat first. "heat is null asc" sorts false (0) before
        ' true (1), so entries without a heat fall to the end.
        If pRoundCD = CDecoder_Base.RoundCdType.rcFinal Then
            orderby = "heat is null asc, heat, "
        End If
        Select Case pRaceType
            ' Null lap values go last by the same trick, and the remaining rows are ordered
            ' fastest first.
            Case CRaceClass.RaceType.BestLap
                orderby &= "best_lap is null asc, best_lap asc, "
            Case CRaceClass.RaceType.CBest3Lap
                orderby &= "cont_best_lap is null asc, cont_best_lap asc, "
            Case CRaceClass.RaceType.GLap
                orderby &= "cont2_best_lap is null asc, cont2_best_lap asc, "
            ' Most adjusted laps first, then the shorter adjusted time. time_adjust is multiplied
            ' by 1000 to match session_time, which the formatting below treats as milliseconds.
            Case CRaceClass.RaceType.LapAndTime
                orderby &= " (laps + lap_adjust) desc, (session_time+(time_adjust * 1000)), "
        End Select

        ' Race Time turns adjusted milliseconds into HH:MM:SS.mmm. For 83456,
        ' datetime(83,'unixepoch') ends in 00:01:23, and the last three digits 456 are padded with
        ' 00 and cut back to three, giving 00:01:23.456. Lap columns are divided by 1000 as reals
        ' to give seconds. Pos and the Diff columns come back as empty strings and are filled
        ' after the query.
        sql = _
                "select '' Pos, " & _
                "e.driver_name Name, " & _
                "e.tp_no TpNo, " & _
                "e.driver_team Team, " & _
                "(laps + lap_adjust) Laps,  " & _
                "substr(datetime((session_time + time_adjust * 1000)/1000,'unixepoch'), -8,8)|| '.' || substr(substr((session_time + time_adjust * 1000), -3,3)||'00', 1,3)  ""Race Time"", " & _
                "cast(h.best_lap as real) /1000 ""Best Lap"", " & _
                "'' DiffB, " & _
                "cast(h.cont_best_lap as real) /1000 ""Cont3"", " & _
                "'' DiffC, " & _
                "cast(h.cont2_best_lap as real) /1000 ""GLap"", " & _
                "'' DiffG, " & _
                "heat " & _
                "from m_entry e left join (select * from session_h where delete_flg = 0 and round_cd = " & pRoundCD.ToString & " and round_num = " & pRoundNum.ToString & ") h " & _
                "on e.event_id = h.event_id and e.class_id = h.class_id and e.tp_no = h.tp_no " & _
                "where e.event_id = " & pEventID.ToString & " and e.class_id = " & pClassID.ToString & " " & _
                "order by " & orderby & " e.id"

        Dim adapter As New SQLiteDataAdapter(sql, _connection)
        ' Only the rows are cleared and the columns stay. Fill then maps the query's columns onto
        ' them by name.
        _dataTableResult.Rows.Clear()
        adapter.Fill(_dataTableResult)
        adapter.Dispose()

        With _dataTableResult
            ' Final positions restart per heat. Pos is the last character of the heat value
            ' followed by the place within that heat, so heats A then B give A1, A2, B1. This
            ' relies on the query having sorted rows by heat, because the counter resets whenever
            ' the value changes.
            If pRoundCD = CDecoder_Base.RoundCdType.rcFinal Then
                Dim lastheat As Integer = 0
                Dim CurrentHeat As String = ""
                For i As Integer = 0 To .Rows.Count - 1
                    If Not (IsDBNull(.Rows(i)("heat"))) Then
                        ' With Option Strict Off the heat value is compared as a string.
                        ' CurrentHeat starts empty and lastheat at 0, so counting begins at 1.
                        If Not .Rows(i)("heat") = CurrentHeat Then
                            CurrentHeat = .Rows(i)("heat")
                            lastheat = 0
                        End If
                        lastheat += 1
                        .Rows(i)("Pos") = CurrentHeat.Substring(CurrentHeat.Length - 1) & lastheat.ToString
                    Else
                        ' Entries with no session row, or a session without a heat, get a blank
                        ' position.
                        .Rows(i)("Pos") = ""
                    End If
                Next
            Else
                ' Other rounds number rows 1, 2, 3 in sort order, including entries that have no
                ' result.
                For i As Integer = 0 To .Rows.Count - 1
                    .Rows(i)("Pos") = (i + 1).ToString
                Next
            End If

            'Set diff of Timming
            For i As Integer = 1 To .Rows.Count - 1
                ' Each gap is measured against row 0, the first row in the sort order, not the
                ' smallest value in that column. Row 0's own Diff stays empty. Example: 62.345
                ' against 61.900 gives "0.445". If row 0 has no value for a column, that column's
                ' gaps stay empty on every row.
                If Not (IsDBNull(.Rows(i)("Best Lap"))) And Not (IsDBNull(.Rows(0)("Best Lap"))) Then
                    .Rows(i)("DiffB") = (CDbl(.Rows(i)("Best Lap")) - CDbl(.Rows(0)("Best Lap"))).ToString("0.000")
                End If
                If Not (IsDBNull(.Rows(i)("Cont3"))) And Not (IsDBNull(.Rows(0)("Cont3"))) Then
                    .Rows(i)("DiffC") = (CDbl(.Rows(i)("Cont3")) - CDbl(.Rows(0)("Cont3"))).ToString("0.000")
                End If
                If Not (IsDBNull(.Rows(i)("GLap"))) And Not (IsDBNull(.Rows(0)("GLap"))) Then
                    .Rows(i)("DiffG") = (CDbl(.Rows(i)("GLap")) - CDbl(.Rows(0)("GLap"))).ToString("0.000")
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Reads result_best for one round kind across all its round numbers and joins it onto the
    ''' entry list, again keeping entries with no record. RT, RB, RC and RG give the round number
    ''' each best value came from. Unlike SummaryResultByRound, Pos here is a plain count even in
    ''' finals.
    ''' </summary>
    Public Sub SummaryResultByRoundTotal(ByVal pEventID As Integer, ByVal pClassID As Integer, ByVal pRoundCD As Integer, ByVal pRaceType As CRaceClass.RaceType)
        Dim sql As String
        Dim orderby As String = ""
        If pRoundCD = CDecoder_Base.RoundCdType.rcFinal Then
            ' final_heat groups the standings before the race-type key when pRoundCD is rcFinal.
            orderby = "final_heat, "
        End If
        Select Case pRaceType
            Case CRaceClass.RaceType.BestLap
                orderby &= "best_lap is null asc, best_lap asc, "
            Case CRaceClass.RaceType.CBest3Lap
                orderby &= "cont_best_lap is null asc, cont_best_lap asc, "
            Case CRaceClass.RaceType.GLap
                orderby &= "cont2_best_lap is null asc, cont2_best_lap asc, "
            Case CRaceClass.RaceType.LapAndTime
                ' best_time_laps and best_time take the place of the per-session laps and time,
                ' and no adjustments are applied to them.
                orderby &= "best_time_laps desc, best_time, "
        End Select

        ' Race Time is formatted from best_time with the same substr and datetime steps as in
        ' SummaryResultByRound.
        sql = _
                "select '' Pos, " & _
                "driver_name Name, " & _
                "e.tp_no TpNo, " & _
                "driver_team Team, " & _
                "best_time_laps Laps, " & _
                "substr(datetime(best_time/1000,'unixepoch'), -8,8)|| '.' || substr(substr(best_time, -3,3)||'00', 1,3) ""Race Time"", " & _
                "best_time_round_num RT, " & _
                "cast(best_lap as real) /1000 ""Best Lap"", " & _
                "'' DiffB, " & _
                "best_lap_round_num RB, " & _
                "cast(cont_best_lap as real) /1000 ""Cont3"", " & _
                "'' DiffC, " & _
                "cont_best_lap_round_num RC, " & _
                "cast(cont2_best_lap as real) /1000 ""GLap"", " & _
                "'' DiffG, " & _
                "cont2_best_lap_round_num RG " & _
                "from m_entry e left join (select * from result_best where event_id = " & pEventID.ToString & " and class_id = " & pClassID.ToString & " and round_cd = " & pRoundCD.ToString & ") r " & _
                "on e.event_id = r.event_id and e.class_id = r.class_id and e.tp_no = r.tp_no " & _
                "where e.event_id = " & pEventID.ToString & " and e.class_id = " & pClassID.ToString & " " & _
                "order by " & orderby & " e.id"

        Dim adapter As New SQLiteDataAdapter(sql, _connection)
        _dataTableResultTotal.Rows.Clear()
        adapter.Fill(_dataTableResultTotal)
        adapter.Dispose()

        'Set Position
        With _dataTableResultTotal
            ' Positions follow the sort order 1, 2, 3 with no restart per final_heat.
            For i As Integer = 0 To .Rows.Count - 1
                .Rows(i)("Pos") = (i + 1).ToString
            Next

            'Set diff of Timming
            For i As Integer = 1 To .Rows.Count - 1
                ' Gaps are again taken against row 0 for each lap column, and stay empty where
                ' either value is null.
                If Not (IsDBNull(.Rows(i)("Best Lap"))) And Not (IsDBNull(.Rows(0)("Best Lap"))) Then
                    .Rows(i)("DiffB") = (CDbl(.Rows(i)("Best Lap")) - CDbl(.Rows(0)("Best Lap"))).ToString("0.000")
                End If
                If Not (IsDBNull(.Rows(i)("Cont3"))) And Not (IsDBNull(.Rows(0)("Cont3"))) Then
                    .Rows(i)("DiffC") = (CDbl(.Rows(i)("Cont3")) - CDbl(.Rows(0)("Cont3"))).ToString("0.000")
                End If
                If Not (IsDBNull(.Rows(i)("GLap"))) And Not (IsDBNull(.Rows(0)("GLap"))) Then
                    .Rows(i)("DiffG") = (CDbl(.Rows(i)("GLap")) - CDbl(.Rows(0)("GLap"))).ToString("0.000")
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' InsertData only inserts, so calling this before a point summary for the same event, class
    ''' and round keeps earlier rows from sitting alongside the new ones. pRoundId is compared with
    ''' round_id, which InsertData fills from RoundCd.
    ''' </summary>
    Public Sub PointDeleteResult(ByVal pEventId As Integer, ByVal pClassId As Integer, ByVal pRoundId As Integer)
        Dim deleteCommand As SQLiteCommand = _connection.CreateCommand

        deleteCommand.CommandText = _
               "delete from result_point where " & _
               " event_id = " & pEventId.ToString & _
               " and class_id = " & pClassId.ToString & _
               " and round_id = " & pRoundId.ToString

        deleteCommand.ExecuteNonQuery()
        deleteCommand.Dispose()
    End Sub

    ''' <summary>
    ''' Linear search that returns the index of the first entry whose TpN equals pTpN, or -1 if
    ''' there is none. Callers pass a raw DataRow value, which Option Strict Off converts for the
    ''' string comparison.
    ''' </summary>
    Private Function FindByTpN(ByVal pList As List(Of PointResult), ByVal pTpN As String) As Integer
        FindByTpN = -1
        For i As Integer = 0 To pList.Count - 1
            If pList(i).TpN = pTpN Then
                FindByTpN = i
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Writes one result_point row per list item, using a new command each time. Only slots 1
    ''' through 10 of every per-round array are stored. tp_no is bound as a parameter. All other
    ''' values are written into the SQL text through ToString.
    ''' </summary>
    Private Sub InsertData(ByVal pList As List(Of PointResult))
        Dim insertCommand As SQLiteCommand

        For i As Integer = 0 To pList.Count - 1
            insertCommand = _connection.CreateCommand
            With pList(i)
                insertCommand.CommandText = _
                                "insert into result_point (" & _
                                                     " event_id, " & _
                                                     "class_id, " & _
                                                     "round_id, " & _
                                                     "tp_no, " & _
                                                     " point1, " & _
                                                     "point2, point3, point4, point5, " & _
                                                     "point6, point7, point8, point9, " & _
                                                     "point10, " & _
                                                     "valid_point1, " & _
                                                     "valid_point2, valid_point3, valid_point4, valid_point5, " & _
                                                     "valid_point6, valid_point7, valid_point8, valid_point9, " & _
                                                     "valid_point10, " & _
                                                     "laps1, " & _
                                                     "laps2, laps3, laps4, laps5, " & _
                                                     "laps6, laps7, laps8, laps9, " & _
                                                     "laps10, " & _
                                                     "race_time1, " & _
                                                     "race_time2, race_time3, race_time4, race_time5, " & _
                                                     "race_time6, race_time7, race_time8, race_time9, " & _
                                                     "race_time10, " & _
                                                     "total_point1, " & _
                                                     "total_point2, total_point3, total_point4, total_point5, " & _
                                                     "total_point6, total_point7, total_point8, total_point9, " & _
                                                     "total_point10, " & _
                                                     "best_round1, " & _
                                                     "best_round2, best_round3, best_round4, best_round5, " & _
                                                     "best_round6, best_round7, best_round8, best_round9, " & _
                                                     "best_round10,  " & _
                                                     "best_time1, best_time2, best_time3, best_time4, best_time5, " & _
                                                     "best_time6, best_time7, best_time8, best_time9, " & _
                                                     "best_time10,  " & _
                                                     "best_laps1, best_laps2, best_laps3, best_laps4, best_laps5, " & _
                                                     "best_laps6, best_laps7, best_laps8, best_laps9, best_laps10) " & _
                                    "values (" & _
                                                     .EventID.ToString & ", " & _
                                                     .ClassID.ToString & ", " & _
                                                     .RoundCd.ToString & ", " & _
                                                     "@tp_no, " & _
                                                     .Point(1).ToString & ", " & _
                                                     .Point(2).ToString & ", " & .Point(3).ToString & ", " & .Point(4).ToString & ", " & .Point(5).ToString & ", " & _
                                                     .Point(6).ToString & ", " & .Point(7).ToString & ", " & .Point(8).ToString & ", " & .Point(9).ToString & ", " & _
                                                     .Point(10).ToString & ", " & _
                                                     .ValidPoint(1).ToString & ", " & _
                                                     .ValidPoint(2).ToString & ", " & .ValidPoint(3).ToString & ", " & .ValidPoint(4).ToString & ", " & .ValidPoint(5).ToString & ", " & _
                                                     .ValidPoint(6).ToString & ", " & .ValidPoint(7).ToString & ", " & .ValidPoint(8).ToString & ", " & .ValidPoint(9).ToString & ", " & _
                                                     .ValidPoint(10).ToString & ", " & _
                                                     .Laps(1).ToString & ", " & _
                                                     .Laps(2).ToString & ", " & .Laps(3).ToString & ", " & .Laps(4).ToString & ", " & .Laps(5).ToString & ", " & _
                                                     .Laps(6).ToString & ", " & .Laps(7).ToString & ", " & .Laps(8).ToString & ", " & .Laps(9).ToString & ", " & _
                                                     .Laps(10).ToString & ", " & _
                                                     .RaceTime(1).ToString & ", " & _
                                                     .RaceTime(2).ToString & ", " & .RaceTime(3).ToString & ", " & .RaceTime(4).ToString & ", " & .RaceTime(5).ToString & ", " & _
                                                     .RaceTime(6).ToString & ", " & .RaceTime(7).ToString & ", " & .RaceTime(8).ToString & ", " & .RaceTime(9).ToString & ", " & _
                                                     .RaceTime(10).ToString & ", " & _
                                                     .TotalPoint(1).ToString & ", " & _
                                                     .TotalPoint(2).ToString & ", " & .TotalPoint(3).ToString & ", " & .TotalPoint(4).ToString & ", " & .TotalPoint(5).ToString & ", " & _
                                                     .TotalPoint(6).ToString & ", " & .TotalPoint(7).ToString & ", " & .TotalPoint(8).ToString & ", " & .TotalPoint(9).ToString & ", " & _
                                                     .TotalPoint(10).ToString & ", " & _
                                                     .BestRound(1).ToString & ", " & _
                                                     .BestRound(2).ToString & ", " & .BestRound(3).ToString & ", " & .BestRound(4).ToString & ", " & .BestRound(5).ToString & ", " & _
                                                     .BestRound(6).ToString & ", " & .BestRound(7).ToString & ", " & .BestRound(8).ToString & ", " & .BestRound(9).ToString & ", " & _
                                                     .BestRound(10).ToString & ", " & _
                                                     .BestRaceTime(1).ToString & ", " & .BestRaceTime(2).ToString & ", " & .BestRaceTime(3).ToString & ", " & .BestRaceTime(4).ToString & ", " & .BestRaceTime(5).ToString & ", " & _
                                                     .BestRaceTime(6).ToString & ", " & .BestRaceTime(7).ToString & ", " & .BestRaceTime(8).ToString & ", " & .BestRaceTime(9).ToString & ", " & _
                                                     .BestRaceTime(10).ToString & ", " & _
                                                     .BestLaps(1).ToString & ", " & .BestLaps(2).ToString & ", " & .BestLaps(3).ToString & ", " & .BestLaps(4).ToString & ", " & .BestLaps(5).ToString & ", " & _
                                                     .BestLaps(6).ToString & ", " & .BestLaps(7).ToString & ", " & .BestLaps(8).ToString & ", " & .BestLaps(9).ToString & ", " & .BestLaps(10).ToString & ")"
                ' Added after the text is built. It binds the @tp_no placeholder when
                ' ExecuteNonQuery runs.
                insertCommand.Parameters.AddWithValue("@tp_no", .TpN.ToString)
            End With
            insertCommand.ExecuteNonQuery()
            insertCommand.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Scores each entry per round number of pSrcRoundId by its cont2_best_lap place, keeps running
    ''' totals of the best pERoundCount scores, and inserts the result through InsertData. Both
    ''' counts are used as 1-based slot numbers. pERoundCount must not exceed pRoundCount, or the
    ''' total loop indexes below zero.
    ''' </summary>
    Public Sub PointSummaryResultGCup(ByVal pEventId As Integer, ByVal pClassId As Integer, ByVal pSrcRoundId As Integer, ByVal pRoundCount As Integer, ByVal pERoundCount As Integer)
        Dim mEntry As New DataTable
        Dim sql As String = _
            "select * from m_entry where " & _
            " event_id = " & pEventId.ToString & _
            " and class_id = " & pClassId.ToString & _
            " order by id"

        Dim adp As New SQLiteDataAdapter(sql, _connection)
        mEntry.Rows.Clear()
        adp.Fill(mEntry)
        adp.Dispose()

        Dim rPoint As New List(Of PointResult)
        ' rPoint follows m_entry id order, and that order carries through to the inserted rows.
        For i As Integer = 0 To mEntry.Rows.Count - 1
            rPoint.Add(New PointResult)
            rPoint(i).EventID = pEventId
            rPoint(i).ClassID = pClassId
            rPoint(i).RoundCd = pSrcRoundId
            rPoint(i).TpN = mEntry.Rows(i)("tp_no")
        Next

        Dim dt As New DataTable
        For roundnum As Integer = 1 To pRoundCount
            ' Sorted by cont2_best_lap ascending, so the quickest lap scores most. A session with
            ' none counts as 999999, the value for no lap, and comes last.
            sql = _
                "select * from session_h where " & _
                " delete_flg = 0 and event_id = " & pEventId.ToString & _
                " and class_id = " & pClassId.ToString & _
                " and round_cd = " & pSrcRoundId.ToString & _
                " and round_num = " & roundnum.ToString & _
                " order by ifnull(cont2_best_lap, 999999)"

            ' dt is reused for every round. Clearing its rows before Fill stops one round's list
            ' from carrying rows of the previous round.
            adp = New SQLiteDataAdapter(sql, _connection)
            dt.Rows.Clear()
            adp.Fill(dt)
            adp.Dispose()

            ' laps and raceTime hold the result that started the current run of equal values.
            ' point counts how far that tie has run, so tied rows can be lifted to the score of
            ' the first row in their group.
            Dim laps As Integer = -1
            Dim raceTime As Integer = -1
            Dim point As Integer = 0

            For i As Integer = 0 To dt.Rows.Count - 1
                ' The session's tp_no is looked up among the entries. A session whose driver is
                ' not an entry gets no points and does not touch the tie tracking.
                Dim n As Integer = FindByTpN(rPoint, dt.Rows(i)("tp_no"))
                If n >= 0 Then
                    With dt.Rows(i)
                        ' lapsGCup is fixed at 1, so the tie test below compares cont2_best_lap
                        ' alone, and all sessions without one tie with each other.
                        Dim lapsGCup As Integer = 1
                        Dim raceTimeGCup As Integer = If(IsDBNull(.Item("cont2_best_lap")), 999999, .Item("cont2_best_lap"))
                        With rPoint(n)
                            .Laps(roundnum) = lapsGCup
                            .RaceTime(roundnum) = raceTimeGCup
                            ' Base score by place: first gets 155, then 154 - i, so second gets
                            ' 153 and third 152. The step from first to second is 2, and every
                            ' later step is 1.
                            If i = 0 Then
                                .Point(roundnum) = 155
                            Else
                                .Point(roundnum) = (154 - i)
                            End If
                        End With

                        With dt.Rows(i)
                            ' A tie with the current run adds point, which grows with each further
                            ' tied row. If places 1 and 2 tie, place 2 gets 153 + 2 = 155, the
                            ' extra 1 at i = 1 covering the wider first step. A third tied row
                            ' gets 152 + 3 = 155. If places 4 and 5 tie, place 5 gets 150 + 1 =
                            ' 151, the same as place 4.
                            If laps = lapsGCup And raceTime = raceTimeGCup Then
                                point += 1
                                If i = 1 Then
                                    point += 1
                                End If
                                rPoint(n).Point(roundnum) = rPoint(n).Point(roundnum) + point
                            Else
                                ' A different value starts a new run with no bonus.
                                point = 0
                                laps = lapsGCup
                                raceTime = raceTimeGCup
                            End If
                        End With
                    End With
                End If
            Next
        Next

        ' Each entry's round points are sorted ascending and read from the top, so TotalPoint(r)
        ' is the sum of the r best rounds. With points 150, 155, 140, pRoundCount 3 and
        ' pERoundCount 2, the sorted list is 140, 150, 155. That gives TotalPoint(1) = 155 and
        ' TotalPoint(2) = 305.
        For i As Integer = 0 To rPoint.Count - 1
            Dim listPoint As New ArrayList
            For r As Integer = 1 To pRoundCount
                listPoint.Add(rPoint(i).Point(r))
            Next
            listPoint.Sort()
            Dim totalPoint As Integer = 0
            For r As Integer = 1 To pERoundCount
                totalPoint += listPoint(pRoundCount - r)
                rPoint(i).TotalPoint(r) = totalPoint
            Next
        Next


        ' Holds one PersonalResult per round for the current entry. It is reused for every entry,
        ' hence the Clear at the end of each pass.
        Dim pregPoint As New List(Of PersonalResult)
        For i As Integer = 0 To rPoint.Count - 1
            For r As Integer = 1 To pRoundCount
                Dim pReg As New PersonalResult
                pReg.RoundNumber = r
                pReg.Point = rPoint(i).Point(r)
                pReg.Laps = rPoint(i).Laps(r)
                pReg.RaceTime = rPoint(i).RaceTime(r)
                pregPoint.Add(pReg)
            Next
            ' The first pERoundCount rounds in PointOrderComparer order get ValidPoint = 1. The
            ' flag stays on each object through the later re-sorts.
            pregPoint.Sort(New PersonalResult.PointOrderComparer)
            For r As Integer = 0 To pERoundCount - 1
                pregPoint(r).ValidPoint = 1
            Next

            ' The first pERoundCount rounds in BestTimeOrderComparer order fill BestRound,
            ' BestLaps and BestRaceTime. Slot 1 is what the SelectResultPoint queries show and
            ' sort by.
            pregPoint.Sort(New PersonalResult.BestTimeOrderComparer)
            For r As Integer = 1 To pERoundCount
                rPoint(i).BestRound(r) = pregPoint(r - 1).RoundNumber
                rPoint(i).BestLaps(r) = pregPoint(r - 1).Laps
                rPoint(i).BestRaceTime(r) = pregPoint(r - 1).RaceTime
            Next

            ' The default sort must bring the list back to round order, because ValidPoint(r) is
            ' read from index r - 1.
            pregPoint.Sort()
            For r As Integer = 1 To pRoundCount
                rPoint(i).ValidPoint(r) = pregPoint(r - 1).ValidPoint
            Next
            pregPoint.Clear()
        Next

        ' Runs once, after every entry is scored. Nothing is deleted here first.
        InsertData(rPoint)

    End Sub

    ''' <summary>
    ''' Uses the same scoring, totals and best-round steps as PointSummaryResultGCup. Here each
    ''' round is ranked by adjusted laps, most first, then adjusted time, and a tie needs both
    ''' values equal.
    ''' </summary>
    Public Sub PointSummaryResultPointLapAndTime(ByVal pEventId As Integer, ByVal pClassId As Integer, ByVal pSrcRoundId As Integer, ByVal pRoundCount As Integer, ByVal pERoundCount As Integer)
        Dim mEntry As New DataTable
        Dim sql As String = _
            "select * from m_entry where " & _
            " event_id = " & pEventId.ToString & _
            " and class_id = " & pClassId.ToString & _
            " order by id"

        Dim adp As New SQLiteDataAdapter(sql, _connection)
        mEntry.Rows.Clear()
        adp.Fill(mEntry)
        adp.Dispose()

        Dim rPoint As New List(Of PointResult)
        ' rPoint follows m_entry id order, as in the GCup variant.
        For i As Integer = 0 To mEntry.Rows.Count - 1
            rPoint.Add(New PointResult)
            rPoint(i).EventID = pEventId
            rPoint(i).ClassID = pClassId
            rPoint(i).RoundCd = pSrcRoundId
            rPoint(i).TpN = mEntry.Rows(i)("tp_no")
        Next

        Dim dt As New DataTable
        For roundnum As Integer = 1 To pRoundCount
            sql = _
                "select * from session_h where " & _
                " delete_flg = 0 and event_id = " & pEventId.ToString & _
                " and class_id = " & pClassId.ToString & _
                " and round_cd = " & pSrcRoundId.ToString & _
                " and round_num = " & roundnum.ToString & _
                " order by (laps + lap_adjust) desc, (session_time + time_adjust * 1000)"

            ' dt is cleared before each round's Fill so rounds do not mix.
            adp = New SQLiteDataAdapter(sql, _connection)
            dt.Rows.Clear()
            adp.Fill(dt)
            adp.Dispose()

            Dim laps As Integer = -1
            Dim raceTime As Integer = -1
            Dim point As Integer = 0

            For i As Integer = 0 To dt.Rows.Count - 1
                Dim n As Integer = FindByTpN(rPoint, dt.Rows(i)("tp_no"))
                If n >= 0 Then
                    Dim lapsGCup As Integer
                    Dim raceTimeGCup As Integer

                    With dt.Rows(i)
                        ' These mirror the ORDER BY: laps plus lap_adjust, and session_time plus
                        ' time_adjust times 1000. The four columns need values, because DBNull
                        ' cannot be converted to Integer.
                        lapsGCup = .Item("laps") + .Item("lap_adjust")
                        raceTimeGCup = .Item("session_time") + .Item("time_adjust") * 1000
                    End With

                    With rPoint(n)
                        .Laps(roundnum) = lapsGCup
                        .RaceTime(roundnum) = raceTimeGCup
                        ' Place points step the same way as in the GCup variant: 155, 153, 152,
                        ' and so on.
                        If i = 0 Then
                            .Point(roundnum) = 155
                        Else
                            .Point(roundnum) = (154 - i)
                        End If
                    End With

                    With dt.Rows(i)
                        ' Both laps and time must match the current run. With 10 laps at 300000
                        ' for places 1 and 2, the second row also scores 155.
                        If laps = lapsGCup And raceTime = raceTimeGCup Then
                            point += 1
                            If i = 1 Then
                                point += 1
                            End If
                            rPoint(n).Point(roundnum) = rPoint(n).Point(roundnum) + point
                        Else
                            point = 0
                            laps = lapsGCup
                            raceTime = raceTimeGCup
                        End If
                    End With
                End If
            Next
        Next

        ' Sums the best pERoundCount round scores into TotalPoint(1..pERoundCount) as running
        ' totals, as in the GCup variant.
        For i As Integer = 0 To rPoint.Count - 1
            Dim listPoint As New ArrayList
            For r As Integer = 1 To pRoundCount
                listPoint.Add(rPoint(i).Point(r))
            Next
            listPoint.Sort()
            Dim totalPoint As Integer = 0
            For r As Integer = 1 To pERoundCount
                totalPoint += listPoint(pRoundCount - r)
                rPoint(i).TotalPoint(r) = totalPoint
            Next
        Next


        Dim pregPoint As New List(Of PersonalResult)
        For i As Integer = 0 To rPoint.Count - 1
            For r As Integer = 1 To pRoundCount
                Dim pReg As New PersonalResult
                pReg.RoundNumber = r
                pReg.Point = rPoint(i).Point(r)
                pReg.Laps = rPoint(i).Laps(r)
                pReg.RaceTime = rPoint(i).RaceTime(r)
                pregPoint.Add(pReg)
            Next
            ' The first pERoundCount rounds in PointOrderComparer order are flagged valid before
            ' the list is re-sorted.
            pregPoint.Sort(New PersonalResult.PointOrderComparer)
            For r As Integer = 0 To pERoundCount - 1
                pregPoint(r).ValidPoint = 1
            Next

            ' The best-time order fills the BestRound, BestLaps and BestRaceTime slots that the
            ' SelectResultPoint queries read.
            pregPoint.Sort(New PersonalResult.BestTimeOrderComparer)
            For r As Integer = 1 To pERoundCount
                rPoint(i).BestRound(r) = pregPoint(r - 1).RoundNumber
                rPoint(i).BestLaps(r) = pregPoint(r - 1).Laps
                rPoint(i).BestRaceTime(r) = pregPoint(r - 1).RaceTime
            Next

            ' The default sort must restore round order, because ValidPoint(r) reads index r - 1.
            pregPoint.Sort()
            For r As Integer = 1 To pRoundCount
                rPoint(i).ValidPoint(r) = pregPoint(r - 1).ValidPoint
            Next
            pregPoint.Clear()
        Next

        InsertData(rPoint)

    End Sub

    ''' <summary>
    ''' Reads the stored result_point rows for one event, class and round and ranks them. The inner
    ''' join drops entries that have no result_point row.
    ''' </summary>
    Public Sub SelectResultPointLapAndTime(ByVal pEventId As Integer, ByVal pClassId As Integer, ByVal pRoundCd As Integer, ByVal pERoundCount As Integer)
        Dim sql As String

        ' The sort key puts the full best-N total first, then each partial total from 1 upward,
        ' then the laps and time of the best round. With pERoundCount 3 it reads: total_point3
        ' desc, total_point1 desc, total_point2 desc, total_point3 desc, best_laps1 desc,
        ' best_time1.
        Dim orderby As String = "total_point" & pERoundCount.ToString & " desc, "
        Dim tp As String = ""
        For i As Integer = 1 To pERoundCount
            tp &= " total_point" & i.ToString & " desc,"
        Next

        ' Pos is selected as 0 so the column comes back numeric and can take the integer positions
        ' set below. BestTime shows best_time1 in the HH:MM:SS.mmm form.
        sql = "select 0 Pos, " & _
        " d.id, " & _
        "d.tp_no TPNo, " & _
        "d.driver_name Name, " & _
        "d.driver_team Team, " & _
        "" & _
        " p.total_point1 Total1, " & _
        "p.total_point2 Total2, " & _
        "p.total_point3 Total3, " & _
        "p.total_point4 Total4, " & _
        "p.total_point5 Total5, " & _
        "p.total_point6 Total6, " & _
        "p.total_point7 Total7, " & _
        "p.total_point8 Total8, " & _
        "p.total_point9 Total9, " & _
        "p.total_point10 Total10, " & _
        "" & _
        " p.point1 Point1, " & _
        "p.point2 Point2, " & _
        "p.point3 Point3, " & _
        "p.point4 Point4, " & _
        "p.point5 Point5, " & _
          "p.point6 Point6, " & _
        "p.point7 Point7, " & _
        "p.point8 Point8, " & _
        "p.point9 Point9, " & _
        "p.point10 Point10, " & _
          "" & _
        " p.valid_point1, " & _
        "p.valid_point2, " & _
        "p.valid_point3, " & _
        "p.valid_point4, " & _
        "p.valid_point5, " & _
        "p.valid_point6, " & _
        "p.valid_point7, " & _
        "p.valid_point8, " & _
        "p.valid_point9, " & _
        "p.valid_point10, " & _
        "" & _
        " p.best_laps1 Laps, " & _
        " substr(datetime(p.best_time1/1000,'unixepoch'), -8,8)|| '.' || substr(substr(p.best_time1, -3,3)||'00', 1,3) BestTime, " & _
        " p.best_round1 Rnd " & _
        "from result_point p, m_entry d where(p.tp_no = d.tp_no And p.event_id = d.event_id And p.class_id = d.class_id) " & _
        "and p.event_id = " & pEventId.ToString & " and p.class_id = " & pClassId.ToString & _
        " and p.round_id = " & pRoundCd.ToString & _
        " order by " & orderby & tp & " best_laps1 desc, best_time1"

        Dim adp As New SQLiteDataAdapter(sql, _connection)
        _dataTableResultTotalPoint.Rows.Clear()
        adp.Fill(_dataTableResultTotalPoint)
        adp.Dispose()

        'Set Position
        With _dataTableResultTotalPoint
            ' Positions follow the sort order, with no shared places for equal totals.
            For i As Integer = 0 To .Rows.Count - 1
                .Rows(i)("Pos") = (i + 1)
            Next
        End With

    End Sub

    ''' <summary>
    ''' Uses the same query and ranking as SelectResultPointLapAndTime except for the BestTime
    ''' format and the last tiebreak. Both fill the same table.
    ''' </summary>
    Public Sub SelectResultPointGCup(ByVal pEventId As Integer, ByVal pClassId As Integer, ByVal pRoundCd As Integer, ByVal pERoundCount As Integer)
        Dim sql As String

        Dim orderby As String = "total_point" & pERoundCount.ToString & " desc, "
        Dim tp As String = ""
        For i As Integer = 1 To pERoundCount
            tp &= " total_point" & i.ToString & " desc,"
        Next

        ' strftime('%s') turns the datetime back into whole seconds since the epoch, so BestTime
        ' reads as plain seconds: 83456 becomes 83.456. The last tiebreak is best_time1 alone,
        ' because the GCup scoring stores 1 lap for every round.
        sql = "select 0 Pos, " & _
        " d.id, " & _
        "d.tp_no TPNo, " & _
        "d.driver_name Name, " & _
        "d.driver_team Team, " & _
        "" & _
        " p.total_point1 Total1, " & _
        "p.total_point2 Total2, " & _
        "p.total_point3 Total3, " & _
        "p.total_point4 Total4, " & _
        "p.total_point5 Total5, " & _
        "p.total_point6 Total6, " & _
        "p.total_point7 Total7, " & _
        "p.total_point8 Total8, " & _
        "p.total_point9 Total9, " & _
        "p.total_point10 Total10, " & _
        "" & _
        " p.point1 Point1, " & _
        "p.point2 Point2, " & _
        "p.point3 Point3, " & _
        "p.point4 Point4, " & _
        "p.point5 Point5, " & _
          "p.point6 Point6, " & _
        "p.point7 Point7, " & _
        "p.point8 Point8, " & _
        "p.point9 Point9, " & _
        "p.point10 Point10, " & _
          "" & _
        " p.valid_point1, " & _
        "p.valid_point2, " & _
        "p.valid_point3, " & _
        "p.valid_point4, " & _
        "p.valid_point5, " & _
        "p.valid_point6, " & _
        "p.valid_point7, " & _
        "p.valid_point8, " & _
        "p.valid_point9, " & _
        "p.valid_point10, " & _
        "" & _
        " p.best_laps1 Laps, " & _
        " strftime('%s', datetime(p.best_time1/1000,'unixepoch')) || '.' || substr(substr(p.best_time1, -3,3)||'00', 1,3) BestTime, " & _
        " p.best_round1 Rnd " & _
        "from result_point p, m_entry d where(p.tp_no = d.tp_no And p.event_id = d.event_id And p.class_id = d.class_id) " & _
        "and p.event_id = " & pEventId.ToString & " and p.class_id = " & pClassId.ToString & _
        " and p.round_id = " & pRoundCd.ToString & _
        " order by " & orderby & tp & " best_time1"

        Dim adp As New SQLiteDataAdapter(sql, _connection)
        _dataTableResultTotalPoint.Rows.Clear()
        adp.Fill(_dataTableResultTotalPoint)
        adp.Dispose()

        'Set Position
        With _dataTableResultTotalPoint
            ' Positions are numbered 1, 2, 3 in sort order.
            For i As Integer = 0 To .Rows.Count - 1
                .Rows(i)("Pos") = (i + 1)
            Next
        End With

    End Sub

#End Region

End Class
