' Loads timing data from SQLite into three DataTables that callers read through the read-only
' properties. The data narrows in steps: the transponder numbers in an event class, then one
' transponder's sessions, then one session's laps. Each Select method clears its table's rows and
' refills it, so the table keeps its columns but holds only the latest result. The connection
' comes from the caller and must be usable whenever a Select method runs.
Imports System.Data.SQLite

Public Class CLapCheck

    Private _connection As SQLiteConnection
    Private _dataTableDriver As New DataTable
    Private _dataTableSession As New DataTable
    Private _dataTableLap As New DataTable

    ReadOnly Property DataTableDriver() As DataTable
        Get
            Return _dataTableDriver
        End Get
    End Property

    ReadOnly Property DataTableSession() As DataTable
        Get
            Return _dataTableSession
        End Get
    End Property

    ReadOnly Property DataTableLap() As DataTable
        Get
            Return _dataTableLap
        End Get
    End Property

    Public Sub New(pConnection As SQLiteConnection)
        _connection = pConnection
    End Sub

    ''' <summary>
    ''' Each transponder number appears once, because the inner query groups session_h rows by tp_no
    ''' within the event and class. The left join keeps numbers that have no m_entry row, and for
    ''' those DriverName, DriverMemo and Team are null.
    ''' </summary>
    Public Sub SelectDriverByClassID(pRaceIdent As CRaceIdentify, pClassID As Integer)
        Dim strCommand As String
        strCommand = "select h.tp_no TPN, m.driver_name DriverName, driver_memo DriverMemo, driver_team Team from " _
                   & "(select tp_no, event_id, class_id from session_h where event_id = " & pRaceIdent.EventID.ToString() _
                   & " and class_id = " & pClassID.ToString() _
                   & " group by tp_no, event_id, class_id) h left join m_entry m on h.event_id = m.event_id and h.class_id = m.class_id and h.tp_no = m.tp_no "
        Dim adpDriver As New SQLiteDataAdapter(strCommand, _connection)
        _dataTableDriver.Rows.Clear()
        adpDriver.Fill(_dataTableDriver)
        adpDriver.Dispose()
    End Sub

    Public Sub SelectSessionByTPN(pRaceIdent As CRaceIdentify, pClassID As Integer, pTPN As String)
        Dim strCommand As String
        ' Round joins a label for round_cd 0, 1 or 2 with round_num, so any other code gives a
        ' null Round. Laps and RunTime include the adjustments and show them in brackets. For
        ' example, laps 10 with lap_adjust -1 gives "9 (-1)", and session_time 754321 with
        ' time_adjust 0 gives "00:12:34.321 (0)". Millisecond values become seconds, so a best_lap
        ' of 45678 gives 45.678.
        strCommand = "select session_id, round||round_num Round, round_cd, heat Heat, laps||' ('||lap_adjust||')' Laps, " _
                   & "substr(datetime(session_time/1000,'unixepoch'), -8,8)|| '.' || substr(substr(session_time, -3,3)||'00', 1,3)||' ('||time_adjust||')' RunTime, cast(best_lap as real)/1000 BestLap, " _
                   & "cast(cont_best_lap as real)/1000 C3LBest, cast(cont2_best_lap as real)/1000 GLBest, R, lap_adjust, time_adjust, delete_flg from " _
                   & "(select session_id, case when round_cd = 0 then 'CP ' " _
                   & "when round_cd = 1 then 'QF ' " _
                   & "when round_cd = 2 then 'Final ' end round, round_cd, round_num, heat, (laps + lap_adjust) laps, lap_adjust, (session_time + time_adjust*1000) session_time, time_adjust, best_lap, cont_best_lap, cont2_best_lap, run_flg R, delete_flg " _
                   & "from session_h " _
                   & "where tp_no = @tpn and event_id = " & pRaceIdent.EventID.ToString() & " and class_id = " & pClassID.ToString() _
                   & " order by round_cd, round_num, heat)"
        Dim adpSession As New SQLiteDataAdapter(strCommand, _connection)
        ' A Nothing transponder number is sent as an empty string.
        adpSession.SelectCommand.Parameters.AddWithValue("@tpn", If(pTPN, ""))
        _dataTableSession.Rows.Clear()
        adpSession.Fill(_dataTableSession)
        adpSession.Dispose()
    End Sub

    Public Sub SelectLapBySessionID(pSessionID As Integer)
        Dim strCommand As String
        ' Diff is this lap's time minus the session's best_lap from session_h, in seconds: 46123
        ' and 45678 give 0.445. A lap_time of 0 gives a null Diff. Stat is OK only when error_flg
        ' is 0, and PassTime is the UTC time of day.
        strCommand = "select substr(datetime(d.pass_time/1000,'unixepoch'), -8,8) PassTime, d.lap Lap, substr(datetime(d.session_time/1000,'unixepoch'), -8,8)|| '.' || substr(substr(d.session_time, -3,3)||'00', 1,3) Time," _
                   & " cast(d.lap_time as real)/1000 LapTime," _
                   & " case when d.lap_time = 0 then null else cast(d.lap_time - h.best_lap as real)/1000 end Diff, d.hit Hit, d.strength Strength," _
                   & " case when d.error_flg=0 then 'OK' else 'NG' end Stat" _
                   & " from session_d d, session_h h" _
                   & " where d.session_id=h.session_id and d.session_id=" & pSessionID.ToString() _
                   & " order by lap"
        Dim adpLap As New SQLiteDataAdapter(strCommand, _connection)
        _dataTableLap.Rows.Clear()
        adpLap.Fill(_dataTableLap)
        adpLap.Dispose()
    End Sub

End Class
