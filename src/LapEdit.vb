' Edits one lap of a session in session_d, then rebuilds the session's summary in session_h, as
' CSessionEdit does. It also keeps the best two-lap run beside the best three-lap run. getLapData
' fills the fields, and DeleteLap or UnDeleteLap flips error_flg on that lap. UpdateSession_h then
' calls GetCont3 and GetCont2 before its aggregate query, so both runs see the new flag. Every
' statement uses the caller's connection, which must already be open.
Imports System.Data.SQLite

Public Class LapEdit
    Private _connection As New SQLiteConnection
    Private Command As SQLiteCommand
    Private DataReader As SQLiteDataReader

    Private _sessionID As Integer
    Public Property sessionID() As Integer
        Get
            Return _sessionID
        End Get
        Set(ByVal value As Integer)
            _sessionID = value
        End Set
    End Property

    Private _lap As Integer
    Public Property lap() As Integer
        Get
            Return _lap
        End Get
        Set(ByVal value As Integer)
            _lap = value
        End Set
    End Property

    Private _lapTime As Double
    Public Property lapTime() As Double
        Get
            Return _lapTime
        End Get
        Set(ByVal value As Double)
            _lapTime = value
        End Set
    End Property

    Private _errFlg As Integer
    Public Property errFlg() As Integer
        Get
            Return _errFlg
        End Get
        Set(ByVal value As Integer)
            _errFlg = value

        End Set
    End Property

    Public Sub New(ByVal pConnection As SQLiteConnection)
        _connection = pConnection

    End Sub

    ''' <summary>
    ''' A missing row sets all four fields to 0. The stored lap_time is divided by 1000, so 91234
    ''' becomes 91.234.
    ''' </summary>
    Public Sub getLapData(ByVal pSessionID As Integer, ByVal pLap As Integer)
        Command = _connection.CreateCommand

        Command.CommandText = "select * from session_d where session_id = " & pSessionID.ToString & " and lap =" & pLap.ToString

        DataReader = Command.ExecuteReader
        DataReader.Read()

        If DataReader.HasRows Then
            _sessionID = CType(DataReader("session_id"), Integer)
            _lap = CType(DataReader("lap"), Integer)
            _lapTime = DataReader("lap_time") / 1000
            _errFlg = CType(DataReader("error_flg"), Integer)
        Else
            _sessionID = 0
            _lap = 0
            _lapTime = 0
            _errFlg = 0
        End If
        DataReader.Close()
        Command.Dispose()

    End Sub

    ''' <summary>
    ''' Flags rather than deletes, so UnDeleteLap can restore the lap. Both act on the last loaded
    ''' session and lap.
    ''' </summary>
    Public Sub DeleteLap()
        Command = _connection.CreateCommand

        Command.CommandText = "update session_d set error_flg = 1 where session_id =" & _sessionID.ToString & " and lap = " & _lap.ToString
        Command.ExecuteNonQuery()
        Command.Dispose()

        UpdateSession_h()
    End Sub

    Public Sub UnDeleteLap()
        Command = _connection.CreateCommand

        Command.CommandText = "update session_d set error_flg = 0 where session_id =" & _sessionID.ToString & " and lap = " & _lap.ToString
        Command.ExecuteNonQuery()
        Command.Dispose()

        UpdateSession_h()

    End Sub

    ''' <summary>
    ''' laps is the valid row count minus one, so one row per session is left out of the count. A
    ''' zero lap time is turned into null and cannot be the best lap. Example: session_time 480000
    ''' over 5 laps gives aveLap = Fix(96000.0) = 96000.
    ''' </summary>
    Private Sub UpdateSession_h()
        Dim sessionTime As Integer
        Dim laps As Integer
        Dim bestLap As Integer
        Dim bestLapAt As Integer
        Dim aveLap As Integer
        Dim cont3BestLap As Integer
        Dim cont3BestLapAt As Integer
        Dim cont2BestLap As Integer
        Dim cont2BestLapAt As Integer

        GetCont3(sessionID, cont3BestLap, cont3BestLapAt)
        GetCont2(sessionID, cont2BestLap, cont2BestLapAt)

        Command = _connection.CreateCommand

        Command.CommandText = "select count(*) - 1 laps, min(case when lap_time = 0 then null else lap_time end) best_lap, max(session_time) as session_time from session_d where error_flg=0 and session_id = " & _sessionID.ToString

        DataReader = Command.ExecuteReader
        DataReader.Read()

        Command.Dispose()

        ' With no valid row the aggregate still returns one row, of nulls; nothing is updated then.
        If DataReader.HasRows AndAlso Not IsDBNull(DataReader("session_time")) Then
            sessionTime = CType(DataReader("session_time"), Integer)
            laps = CType(DataReader("laps"), Integer)
            ' With no non-zero time, 999999 stands for the best lap and the average, and 0 for the
            ' best lap's position.
            If IsDBNull(DataReader("best_lap")) Then
                bestLap = 999999
                bestLapAt = 0
                aveLap = 999999
            Else
                bestLap = CType(DataReader("best_lap"), Integer)
                DataReader.Close()

                ' The best lap's number is found by matching its time; on a tie, the first row the
                ' reader returns is taken.
                Command = _connection.CreateCommand
                Command.CommandText = "select lap from session_d where error_flg=0 and session_id = " & _sessionID.ToString & " and lap_time = " & bestLap.ToString
                DataReader = Command.ExecuteReader
                DataReader.Read()
                Command.Dispose()

                bestLapAt = CType(DataReader("lap"), Integer)
                aveLap = CInt(Fix(sessionTime / laps))
            End If
            DataReader.Close()

            Command = _connection.CreateCommand

            Command.CommandText = "update session_h set laps = " & laps.ToString & _
                ", best_lap = " & bestLap.ToString & ", best_lap_at = " & bestLapAt.ToString & _
                ", session_time = " & sessionTime.ToString & ", ave_lap = " & aveLap.ToString & ", cont_best_lap = " & cont3BestLap.ToString & _
                ", cont_best_lap_at = " & cont3BestLapAt.ToString & ", cont2_best_lap = " & cont2BestLap.ToString & _
                ", cont2_best_lap_at = " & cont2BestLapAt.ToString & _
                " where session_id =" & _sessionID.ToString
            Command.ExecuteNonQuery()
            Command.Dispose()

        End If
        DataReader.Close()
    End Sub

    ''' <summary>
    ''' Moves a two-lap window over the rows in lap order, starting at the second row. It keeps the
    ''' lowest truncated mean and the index of the window's first row. A flagged lap gets 999999
    ''' added, which keeps it out of any winning window. The slot starts at 999999, so the window at
    ''' ix 1 pairs a real time with that value. Example: rows 1 and 2 at 80000 and 78000 give
    ''' (158000) \ 2 = 79000 at ix 2, with position 1. The strict comparison keeps the earliest of
    ''' equal pairs.
    ''' </summary>
    Private Sub GetCont2(ByVal pSessionID As Integer, ByRef pCont2 As Integer, ByRef pCont2At As Integer)
        Dim sel As String
        Dim dad As SQLiteDataAdapter
        Dim dt As New DataTable
        Dim ldr As DataRow

        sel = "select * from session_d where session_id = " & pSessionID.ToString & " order by lap"

        dad = New SQLiteDataAdapter(sel, _connection)
        dad.Fill(dt)

        Dim wkLapTime As Integer = 999999
        Dim wkLapTime1 As Integer = 999999
        pCont2 = 999999
        pCont2At = 0

        For ix As Integer = 1 To dt.Rows.Count - 1
            ldr = dt.Rows(ix)
            wkLapTime1 = wkLapTime
            wkLapTime = ldr("lap_time")
            If ldr("error_flg") = 1 Then
                wkLapTime = wkLapTime + 999999
            End If

            If pCont2 > Math.Truncate((wkLapTime + wkLapTime1) / 2) Then
                pCont2 = (wkLapTime + wkLapTime1) \ 2
                pCont2At = ix - 1
            End If

        Next
        dt.Dispose()
        dad.Dispose()

    End Sub

    ''' <summary>
    ''' Works like GetCont2 with three slots. Example: rows 1 to 3 at 80000, 81000 and 79000 give
    ''' 80000 at ix 3, with position 1, the first lap of the window. Windows ending at rows 1 and 2
    ''' include the 999999 starting values.
    ''' </summary>
    Private Sub GetCont3(ByVal pSessionID As Integer, ByRef pCont3 As Integer, ByRef pCont3At As Integer)
        Dim sel As String
        Dim dad As SQLiteDataAdapter
        Dim dt As New DataTable
        Dim ldr As DataRow

        sel = "select * from session_d where session_id = " & pSessionID.ToString & " order by lap"

        dad = New SQLiteDataAdapter(sel, _connection)
        dad.Fill(dt)

        Dim wkLapTime As Integer = 999999
        Dim wkLapTime1 As Integer = 999999
        Dim wkLapTime2 As Integer = 999999
        pCont3 = 999999
        pCont3At = 0

        For ix As Integer = 1 To dt.Rows.Count - 1
            ldr = dt.Rows(ix)
            wkLapTime2 = wkLapTime1
            wkLapTime1 = wkLapTime
            wkLapTime = ldr("lap_time")
            If ldr("error_flg") = 1 Then
                wkLapTime = wkLapTime + 999999
            End If

            If pCont3 > Math.Truncate((wkLapTime + wkLapTime1 + wkLapTime2) / 3) Then
                pCont3 = (wkLapTime + wkLapTime1 + wkLapTime2) \ 3
                pCont3At = ix - 2
            End If

        Next
        dt.Dispose()
        dad.Dispose()

    End Sub

End Class
