' Edits one lap of a session in table session_d, then rebuilds that session's summary row in
' session_h. getLapData loads a lap into the fields. DeleteLap and UnDeleteLap flip that lap's
' error_flg and then call UpdateSession_h, which recounts the valid laps, best lap, total time and
' average lap, and takes the best three-lap run from GetCont3. All statements run on a connection
' supplied by the caller, which must already be open.
Imports System.Data.SQLite

Public Class CSessionEdit
    Private Connection As SQLiteConnection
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
        Connection = pConnection

    End Sub

    ''' <summary>
    ''' When no row matches, all four fields become 0, so a following DeleteLap would target session
    ''' 0, lap 0. The stored lap_time is divided by 1000, so 83456 becomes 83.456.
    ''' </summary>
    Public Sub getLapData(ByVal pSessionID As Integer, ByVal pLap As Integer)
        Command = Connection.CreateCommand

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
    ''' The lap is flagged with error_flg = 1 rather than removed, so UnDeleteLap can restore it.
    ''' Both act on the session and lap last set by getLapData or the property setters.
    ''' </summary>
    Public Sub DeleteLap()
        Command = Connection.CreateCommand

        Command.CommandText = "update session_d set error_flg = 1 where session_id =" & _sessionID.ToString & " and lap = " & _lap.ToString
        Command.ExecuteNonQuery()
        Command.Dispose()

        UpdateSession_h()
    End Sub

    Public Sub UnDeleteLap()
        Command = Connection.CreateCommand

        Command.CommandText = "update session_d set error_flg = 0 where session_id =" & _sessionID.ToString & " and lap = " & _lap.ToString
        Command.ExecuteNonQuery()
        Command.Dispose()

        UpdateSession_h()

    End Sub

    ''' <summary>
    ''' laps is the valid row count minus one, so one row per session is not counted as a lap. Zero
    ''' lap times are turned into null so they cannot become the best lap. Example: session_time
    ''' 500000 over 6 laps gives aveLap = Fix(83333.3) = 83333.
    ''' </summary>
    Private Sub UpdateSession_h()
        Dim sessionTime As Integer
        Dim laps As Integer
        Dim bestLap As Integer
        Dim bestLapAt As Integer
        Dim aveLap As Integer
        Dim cont3BestLap As Integer
        Dim cont3BestLapAt As Integer

        GetCont3(sessionID, cont3BestLap, cont3BestLapAt)

        Command = Connection.CreateCommand

        Command.CommandText = "select count(*) - 1 laps, min(case when lap_time = 0 then null else lap_time end) best_lap, max(session_time) as session_time from session_d where error_flg=0 and session_id = " & _sessionID.ToString

        DataReader = Command.ExecuteReader
        DataReader.Read()

        Command.Dispose()

        ' With no valid row the aggregate still returns one row, of nulls; nothing is updated then.
        If DataReader.HasRows AndAlso Not IsDBNull(DataReader("session_time")) Then
            sessionTime = CType(DataReader("session_time"), Integer)
            laps = CType(DataReader("laps"), Integer)
            ' When no lap has a non-zero time, 999999 is written for the best lap and the average,
            ' and 0 for the best lap's position.
            If IsDBNull(DataReader("best_lap")) Then
                bestLap = 999999
                bestLapAt = 0
                aveLap = 999999
            Else
                bestLap = CType(DataReader("best_lap"), Integer)
                DataReader.Close()

                ' The lap holding the best time is found by matching its value; on a tie, the
                ' first row the reader returns is used.
                Command = Connection.CreateCommand
                Command.CommandText = "select lap from session_d where error_flg=0 and session_id = " & _sessionID.ToString & " and lap_time = " & bestLap.ToString
                DataReader = Command.ExecuteReader
                DataReader.Read()
                Command.Dispose()

                bestLapAt = CType(DataReader("lap"), Integer)
                aveLap = CInt(Fix(sessionTime / laps))
            End If
            DataReader.Close()

            Command = Connection.CreateCommand

            Command.CommandText = "update session_h set laps = " & laps.ToString & _
                ", best_lap = " & bestLap.ToString & ", best_lap_at = " & bestLapAt.ToString & _
                ", session_time = " & sessionTime.ToString & ", ave_lap = " & aveLap.ToString & ", cont_best_lap = " & cont3BestLap.ToString & _
                ", cont_best_lap_at = " & cont3BestLapAt.ToString & _
                " where session_id =" & _sessionID.ToString
            Command.ExecuteNonQuery()
            Command.Dispose()

        End If
        DataReader.Close()
    End Sub

    ''' <summary>
    ''' Slides a three-lap window over the rows in lap order, starting at the second row. It keeps
    ''' the lowest truncated average and the index of the window's first row. Flagged laps get
    ''' 999999 added, so any window holding one averages high. The window slots start at 999999, so
    ''' the windows ending at rows 1 and 2 mix real times with that value. Example: rows 1 to 3 with
    ''' 80000, 81000 and 79000 give 80000 at ix 3, with position 1.
    ''' </summary>
    Private Sub GetCont3(ByVal pSessionID As Integer, ByRef pCont3 As Integer, ByRef pCont3At As Integer)
        Dim sel As String
        Dim dad As SQLiteDataAdapter
        Dim dt As New DataTable
        Dim ldr As DataRow

        sel = "select * from session_d where session_id = " & pSessionID.ToString & " order by lap"

        dad = New SQLiteDataAdapter(sel, Connection)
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

            ' The strict comparison keeps the earliest of equal windows. For these non-negative
            ' sums, truncated division and integer division give the same value.
            If pCont3 > Math.Truncate((wkLapTime + wkLapTime1 + wkLapTime2) / 3) Then
                pCont3 = (wkLapTime + wkLapTime1 + wkLapTime2) \ 3
                pCont3At = ix - 2
            End If

        Next
        dt.Dispose()
        dad.Dispose()

    End Sub

    Public Sub AddLaps(ByVal pAddLap As Integer)

    End Sub

    Public Sub AddTime(ByVal pTime As Integer)


    End Sub


End Class
