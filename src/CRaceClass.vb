' Keeps one race class's settings for an event and saves them to the m_class table over a SQLite
' connection the caller supplies. The settings come in three parallel groups: combined practice,
' qualifier and final. Each group has a race mode, time, type, start type, heat size and count,
' grid order and point number, and the final group adds a second time and heat size. Enum settings
' are stored as their integer values, and rows are keyed by event id and class id together. Write
' can run inside a caller's transaction or its own, while Update and Delete each issue a single
' statement with no transaction handling.
Option Explicit On

Imports System.Data.SQLite

Public Class CRaceClass
    Public ID As Integer
    Public ClassName As String = "Class Name"
    Public EventId As Integer 'Fore Key m_event.id

    ''' <summary>
    ''' Members of these enums take the values 0, 1, 2, ... in declaration order, and those numbers
    ''' are what the database holds, so inserting or reordering members changes the meaning of rows
    ''' already saved.
    ''' </summary>
    Public Enum RaceType
        BestLap
        CBest3Lap
        LapAndTime
        GLap
    End Enum

    Public Enum StartType
        Stagger
        Flag
    End Enum

    Public Enum RaceMode
        Practice
        MinRace
        LapRace
    End Enum

    ''' <summary>
    ''' For example, Untouched is saved as 5 and LapAndTime as 2; these are the defaults below for
    ''' the practice and qualifier grid orders and for the final grid order.
    ''' </summary>
    Public Enum GridOrder
        BestLap
        CBest3Lap
        LapAndTime
        PointLapAndTime
        Input
        Untouched
        Random
        PastResult
        PointGLap
        PointBestLap
        FinalPoint
        FinalLapAndTime
    End Enum

    'Combined Practice
    Public CPRaceMode As CDecoder_Base.RaceModeType = CDecoder_Base.RaceModeType.Endurance
    Public CPRaceTime As Integer = 5
    Public CPRaceType As RaceType = RaceType.LapAndTime
    Public CPStartType As StartType = StartType.Stagger
    Public CPHeatMaxSize As Integer = 10
    Public CPHeatCount As Integer = 1
    Public CPGridOrder As GridOrder = GridOrder.Untouched
    Public CPPointNumber As Integer = 0

    'Qualifier
    Public QFRaceMode As CDecoder_Base.RaceModeType = CDecoder_Base.RaceModeType.Endurance
    Public QFRaceTime As Integer = 5
    Public QFRaceType As RaceType = RaceType.LapAndTime
    Public QFStartType As StartType = StartType.Stagger
    Public QFHeatMaxSize As Integer = 10
    Public QFHeatCount As Integer = 1
    Public QFGridOrder As GridOrder = GridOrder.Untouched
    Public QFPointNumber As Integer = 0

    'Final
    Public FinalRaceMode As CDecoder_Base.RaceModeType = CDecoder_Base.RaceModeType.Endurance
    Public FinalRaceTime As Integer = 5
    Public FinalRaceType As RaceType = RaceType.LapAndTime
    Public FinalRaceTimeA As Integer = 5
    Public FinalStartType As StartType = StartType.Flag
    Public FinalHeatMaxSizeA As Integer = 10
    Public FinalHeatMaxSize As Integer = 10

    Public FinalHeatCount As Integer = 1
    Public FinalGridOrder As GridOrder = GridOrder.LapAndTime
    Public FinalPointNumber As Integer = 0

    ''' <summary>
    ''' Errors are swallowed, and Write relies on this: when the connection already has an open
    ''' transaction, BEGIN fails because SQLite does not nest transactions, and the insert then runs
    ''' inside the caller's transaction.
    ''' </summary>
    Private Sub TrStart(ByVal pConnection As SQLiteConnection)
        Try
            Dim rCmd As SQLiteCommand = pConnection.CreateCommand
            rCmd.CommandText = "BEGIN"
            rCmd.ExecuteNonQuery()
            rCmd.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A failed COMMIT reaches the caller.
    ''' </summary>
    Private Sub TrCommit(ByVal pConnection As SQLiteConnection)
        Dim rCmd As SQLiteCommand = pConnection.CreateCommand
        rCmd.CommandText = "COMMIT"
        rCmd.ExecuteNonQuery()
        rCmd.Dispose()
    End Sub

    ''' <summary>
    ''' Errors are swallowed so that a failed rollback does not replace the insert error that Write
    ''' rethrows afterwards.
    ''' </summary>
    Private Sub TrRollback(ByVal pConnection As SQLiteConnection)
        Try
            Dim rCmd As SQLiteCommand = pConnection.CreateCommand
            rCmd.CommandText = "ROLLBACK"
            rCmd.ExecuteNonQuery()
            rCmd.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a new row. ID and EventId must already be set, because both become the row key and
    ''' nothing here assigns them. Only the class name is bound as a parameter; every other value is
    ''' an integer or an enum cast written into the SQL text.
    ''' </summary>
    Public Sub Write(ByVal pConnection As SQLiteConnection)
        ' A transaction the caller already holds is joined, and left to the caller to end.
        Dim lOwnTransaction As Boolean = pConnection.AutoCommit
        TrStart(pConnection)

        Dim iCmd As SQLiteCommand = pConnection.CreateCommand
        iCmd.CommandText = "insert into m_class(event_id, id, class_name, " & _
                                                "cp_race_mode, cp_race_time, cp_race_type, " & _
                                                "cp_start_type, cp_heat_max_size, cp_heat_count, " & _
                                                "cp_grid_order, cp_point_num, " & _
                                    "qf_race_mode, qf_race_time, qf_race_type, qf_start_type, " & _
                                                "qf_heat_max_size, qf_heat_count,  qf_grid_order, " & _
                                                "qf_point_num, " & _
                                  "final_race_mode, final_race_time, final_race_type, final_race_time_a, " & _
                                                "final_start_type, final_heat_max_size, final_heat_max_size_a, final_heat_count, " & _
                                                " final_grid_order, final_point_num)  values(" & _
                                                "'" & EventId.ToString & "', " & ID.ToString & ", @ClassName, " & _
                               ((CInt(CPRaceMode)).ToString & ", " & (CPRaceTime).ToString & ", " & (CInt(CPRaceType)).ToString & ", ") & _
                               ((CInt(CPStartType).ToString) & ", " & (CPHeatMaxSize).ToString & ", " & CPHeatCount.ToString & ", ") & _
                               (CInt(CPGridOrder)).ToString & ", " & CPPointNumber.ToString & ", " & _
                  (CInt(QFRaceMode)).ToString & ", " & (QFRaceTime).ToString & ", " & (CInt(QFRaceType)).ToString & ", " & (CInt(QFStartType)).ToString & ", " & _
                       (QFHeatMaxSize).ToString & ", " & QFHeatCount.ToString & ", " & (CInt(QFGridOrder)).ToString & ", " & _
                       (QFPointNumber).ToString & ", " & (CInt(FinalRaceMode)).ToString & ", " & (FinalRaceTime).ToString & ", " _
                                & (CInt(FinalRaceType)).ToString & ", " & (FinalRaceTimeA).ToString & ", " & (CInt(FinalStartType)).ToString & ", " _
                                & (FinalHeatMaxSize).ToString & ", " & (FinalHeatMaxSizeA).ToString & ", " & FinalHeatCount.ToString & ", " _
                                 & (CInt(FinalGridOrder)).ToString & ", " & FinalPointNumber.ToString & ")"
        iCmd.Parameters.AddWithValue("@ClassName", ClassName)
        Try
            iCmd.ExecuteNonQuery()
            ' A commit error is raised inside the Try, so it also reaches the Catch, which rolls
            ' back and rethrows.
            If lOwnTransaction Then TrCommit(pConnection)
        Catch ex As Exception
            If lOwnTransaction Then TrRollback(pConnection)
            ' The original exception always reaches the caller, whether or not the transaction was
            ' started here.
            Throw
        Finally
            iCmd.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Rewrites every setting of the row matched by EventId and ID, but not the key columns
    ''' themselves. If no row matches, the statement changes nothing and raises no error.
    ''' </summary>
    Public Sub Update(ByVal pConnection As SQLiteConnection)
        Dim iCmd As SQLiteCommand = pConnection.CreateCommand
        iCmd.CommandText = "update m_class set class_name = @ClassName, " & _
                               "cp_race_mode = " & (CInt(CPRaceMode)).ToString & ", cp_race_time = " & (CPRaceTime).ToString & ", cp_race_type = " & (CInt(CPRaceType)).ToString & ", " & _
                               "cp_start_type =" & (CInt(CPStartType)).ToString & ", " & "cp_heat_max_size = " & (CPHeatMaxSize).ToString & ", " & "cp_heat_count = " & CPHeatCount.ToString & ", " & _
                               "cp_grid_order = " & (CInt(CPGridOrder)).ToString & ", cp_point_num = " & CPPointNumber.ToString & ", " & _
                  "qf_race_mode = " & (CInt(QFRaceMode)).ToString & ", qf_race_time = " & (QFRaceTime).ToString & ", qf_race_type = " & (CInt(QFRaceType)).ToString & ", " & _
                  "qf_start_type =" & (CInt(QFStartType)).ToString & ", qf_heat_max_size = " & (QFHeatMaxSize).ToString & ", qf_heat_count = " & QFHeatCount.ToString & ", qf_grid_order = " & (CInt(QFGridOrder)).ToString & ", " & _
                  "qf_point_num = " & QFPointNumber.ToString & ", " & _
                  "final_race_mode = " & (CInt(FinalRaceMode)).ToString & ", final_race_time = " & (FinalRaceTime).ToString & ", final_race_type = " & (CInt(FinalRaceType)).ToString & ", " & _
                  "final_race_time_a = " & (FinalRaceTimeA).ToString & ", " & "final_start_type = " & (CInt(FinalStartType)).ToString & " , final_heat_max_size = " & (FinalHeatMaxSize).ToString & ", final_heat_max_size_a = " & (FinalHeatMaxSizeA).ToString & ", final_heat_count = " & FinalHeatCount.ToString & ", " & _
                  " final_grid_order = " & (CInt(FinalGridOrder)).ToString & ", final_point_num = " & FinalPointNumber.ToString & _
                  " where event_id = " & EventId.ToString & " and id = " & ID.ToString
        iCmd.Parameters.AddWithValue("@ClassName", ClassName)
        iCmd.ExecuteNonQuery()
        iCmd.Dispose()
    End Sub

    ''' <summary>
    ''' Removes the row matched by EventId and ID, and a missing row is not an error. Nothing here
    ''' touches m_entry rows that refer to this class.
    ''' </summary>
    Public Sub Delete(ByVal pConnection As SQLiteConnection)
        Dim iCmd As SQLiteCommand = pConnection.CreateCommand
        iCmd.CommandText = "delete from m_class" & _
                  " where event_id = " & EventId.ToString & " and id = " & ID.ToString
        iCmd.ExecuteNonQuery()
        iCmd.Dispose()
    End Sub
End Class
