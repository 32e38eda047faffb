' Wraps one SQLite database file, chosen by the application mode given to the constructor, and
' holds the statements for practice lap timing and race management. OpenDB opens the file, creates
' the schema on first use or upgrades an older one by the DBVer value in m_param, and then clears
' run flags. CloseDB vacuums the file and closes it. Callers write passes into session_d and
' session headers into session_h, build mail text from them, and in race mode keep entries, car
' numbers and best-result summaries in step. Most methods share the single Command and DataReader
' fields, and several writes are grouped between TrStart and TrCommit, which issue plain BEGIN and
' COMMIT.
Imports System.Data.SQLite
Imports System.IO
Imports System.Text.RegularExpressions


Public Class CDatabase

    ''' <summary>
    ''' The single connection that OpenDB opens and CloseDB closes. It is exposed read-only through
    ''' Connection, so other code builds commands against the same open database.
    ''' </summary>
    Private _connection As New SQLiteConnection
    Public ReadOnly Property Connection As SQLiteConnection
        Get
            Return _connection
        End Get
    End Property

    ''' <summary>
    ''' Nearly every method assigns a fresh command here, runs it and disposes it. A method must
    ''' therefore be done with Command before it calls another method that also assigns it.
    ''' </summary>
    Private Command As SQLiteCommand
    ''' <summary>
    ''' Used by GetSeq and the two GetDriverInfo methods, each of which closes it before returning.
    ''' </summary>
    Private DataReader As SQLiteDataReader

    ''' <summary>
    ''' Base name without an extension; ".db" is appended everywhere. Because it has no directory,
    ''' the file is resolved against the process's current directory.
    ''' </summary>
    Private DBFileName As String

    ''' <summary>
    ''' Holds -1 until the constructor stores the mode. Every Select Case on AppMode branches on
    ''' this value.
    ''' </summary>
    Private _appMode As Integer = -1
    Public ReadOnly Property AppMode As Integer
        Get
            Return _appMode
        End Get
    End Property

    ''' <summary>
    ''' amPractice gets the practice file and tables (m_tp). amRace gets the race file and tables
    ''' (m_entry, m_class and the rest). No other value sets a file name.
    ''' </summary>
    Public Sub New(ByVal pMode As Integer)

        _appMode = pMode
        Select Case AppMode
            Case CDecoder_Base.AppModeType.amPractice
                DBFileName = "lap2"
            Case CDecoder_Base.AppModeType.amRace
                DBFileName = "race2"
        End Select

    End Sub

    ''' <summary>
    ''' Runs the create-or-migrate path and ClearRunFlg, then vacuums on close. One call leaves the
    ''' file ready and compacted without keeping the connection open.
    ''' </summary>
    Public Sub CheckDB()
        OpenDB()
        CloseDB()
    End Sub

    Public Sub OpenDB()
        ' Pooling lets a later Open reuse a pooled connection, and JournalMode=Persist keeps the
        ' journal file between transactions instead of deleting it. Each branch below appends its
        ' own New setting.
        Dim LConnStr As String = "Version=3;Compress=True;Pooling=True;JournalMode=Persist;Data Source=" & DBFileName & ".db;"

        ' When the connection is already open, setup is skipped, but ClearRunFlg below still runs.
        If _connection.State <> ConnectionState.Open Then
            ' An existing file only needs migration. A missing file is created through New=True
            ' and gets the full schema; UpdateTables then finds DBVer already at 122 and does
            ' nothing.
            If File.Exists(DBFileName & ".db") Then
                _connection.ConnectionString = LConnStr & "New=False"
                ' The password is set before Open in both branches, so the connection opens the
                ' file with that key.
                _connection.SetPassword("YOUR_DB_PASSWORD")
                _connection.Open()
                UpdateTables()
            Else
                _connection.ConnectionString = LConnStr & "New=True"
                _connection.SetPassword("YOUR_DB_PASSWORD")
                _connection.Open()
                CreateTables()
                UpdateTables()
            End If
        End If
        ' Resets any session still marked running from an earlier run; see ClearRunFlg.
        ClearRunFlg()

    End Sub

    Public Sub CloseDB()
        ' Skips an already closed connection, so CloseDB can safely be called twice.
        If _connection.State = ConnectionState.Open Then
            Try
                ' VACUUM rebuilds the file to reclaim space freed by deletes. A failure is ignored
                ' so that the close below still happens.
                Command = _connection.CreateCommand
                Command.CommandText = "VACUUM"
                Command.ExecuteNonQuery()
                Command.Dispose()
            Catch ex As Exception
            End Try
            _connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Issues a plain BEGIN and ignores errors. SQLite does not nest transactions, so a BEGIN while
    ''' one is open fails here, and the statements that follow join the outer transaction.
    ''' </summary>
    Public Sub TrStart()
        Try
            Command = _connection.CreateCommand
            Command.CommandText = "BEGIN"
            Command.ExecuteNonQuery()
            Command.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Commits everything that ran since TrStart. With no open transaction, COMMIT fails and the
    ''' error is ignored.
    ''' </summary>
    Public Sub TrCommit()

        Try
            Command = _connection.CreateCommand
            Command.CommandText = "COMMIT"
            Command.ExecuteNonQuery()
            Command.Dispose()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Errors are swallowed. ROLLBACK with no open transaction fails without effect.
    ''' </summary>
    Public Sub TrRollback()

        Try
            Command = _connection.CreateCommand
            Command.CommandText = "ROLLBACK"
            Command.ExecuteNonQuery()
            Command.Dispose()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Builds the full current schema on a new file: the session and parameter tables for both
    ''' modes, then the tables for the current mode. The result already has every column and index
    ''' that UpdateTables would add.
    ''' </summary>
    Private Sub CreateTables()

        '-- Create tables

        '--- Session tables
        Command = _connection.CreateCommand
        ' One row per timing pass. The primary key (session_id, lap) rejects a second row for the
        ' same lap of a session.
        Command.CommandText = "create table session_d(rec_time text, session_id integer, pass_time integer, " & _
                              "session_time integer, lap integer, lap_time integer, hit integer, strength integer, " & _
                              "error_flg integer, primary key(session_id, lap))"
        Command.ExecuteNonQuery()
        Command.Dispose()

        Command = _connection.CreateCommand
        ' One header row per session. The two cont2 columns come last, which is also where the
        ' migration appends them, so the positional insert in WriteSessionH fits both new and
        ' migrated files.
        Command.CommandText = "create table session_h(session_id integer primary key,  tp_no text, " & _
                              "session_start_time text, session_time integer, laps integer, last_lap integer, " & _
                              "best_lap integer, best_lap_at integer, cont_best_lap integer, cont_best_lap_at integer, " & _
                              "run_flg integer, delete_flg integer, ave_lap integer, event_id integer, " & _
                              "class_id integer, round_cd integer, round_num integer, heat string, " & _
                              "goal_flg integer, lap_adjust integer, time_adjust integer, " & _
                              "cont2_best_lap integer, cont2_best_lap_at integer " & _
                              ") "

        Command.ExecuteNonQuery()
        Command.Dispose()

        Command = _connection.CreateCommand
        ' Named counters that GetSeq advances and reads.
        Command.CommandText = "create table sys_id_seq(id_name text primary key, value integer)"
        Command.ExecuteNonQuery()
        Command.Dispose()


        Command = _connection.CreateCommand
        ' Key/value settings. The DBVer row here drives UpdateTables.
        Command.CommandText = "create table m_param(key text primary key, value text)"
        Command.ExecuteNonQuery()
        Command.Dispose()


        Select Case AppMode
            Case CDecoder_Base.AppModeType.amPractice

                Command = _connection.CreateCommand
                ' Practice-mode driver registry keyed by transponder number. GetDriverInfoPractice
                ' and GetClassResult read class and data_hide from it.
                Command.CommandText = "create table m_tp(tp_no text primary key, driver_name text, " & _
                                      "driver_name_sub text, team text, class text, mail_add text, " & _
                                        "password text, time_read integer, data_hide integer)"
                Command.ExecuteNonQuery()
                Command.Dispose()

            Case CDecoder_Base.AppModeType.amRace

                Command = _connection.CreateCommand
                ' Race entries. Each round (cp, qf, final) has its own order, heat and car number
                ' columns, and WriteCarNo and ChangeHeat pick among them by round code.
                Command.CommandText = "create table m_entry(id integer primary key, event_id integer, class_id integer, tp_no text, driver_name text, " & _
                                      "driver_memo text, driver_team text, mail_add text, " & _
                                      "cp_order real, cp_heat text, cp_car_no integer, " & _
                                      "qf_order real, qf_heat text, qf_car_no integer, " & _
                                      "final_order real, final_heat text, final_car_no integer)"
                Command.ExecuteNonQuery()
                Command.Dispose()

                Command = _connection.CreateCommand
                ' Allows one entry per transponder within an event and class. A duplicate insert,
                ' or a rename onto an existing tp_no, fails.
                Command.CommandText = "create unique index m_entry_uniq on m_entry(event_id, class_id, tp_no)"
                Command.ExecuteNonQuery()
                Command.Dispose()

                Command = _connection.CreateCommand
                ' Per-class race settings for each of the three rounds. The index below keeps them
                ' unique per event and class id.
                Command.CommandText = "create table m_class(event_id integer, id integer, class_name text, " & _
                                        "cp_race_mode integer, cp_race_time integer, cp_race_type integer, cp_start_type integer, " & _
                                        "cp_heat_max_size integer, cp_heat_count integer, cp_grid_order integer, cp_point_num integer, " & _
                                        "qf_race_mode integer, qf_race_time integer, qf_race_type integer, qf_start_type integer, " & _
                                        "qf_heat_max_size integer, qf_heat_count integer,  qf_grid_order integer, qf_point_num integer, " & _
                                        "final_race_mode integer, final_race_time integer, final_race_type integer, final_race_time_a integer, final_start_type integer, " & _
                                        "final_heat_max_size integer, final_heat_max_size_a integer, final_heat_count integer,  final_grid_order integer, final_point_num integer)"
                Command.ExecuteNonQuery()
                Command.Dispose()

                Command = _connection.CreateCommand
                Command.CommandText = "create unique index m_class_uniq on m_class(event_id, id)"
                Command.ExecuteNonQuery()
                Command.Dispose()

                Command = _connection.CreateCommand
                Command.CommandText = "create table m_event(id integer primary key, event_name text, first_date text, event_dates integer, cp_count integer, qf_count integer, final_count integer)"
                Command.ExecuteNonQuery()
                Command.Dispose()

                Command = _connection.CreateCommand
                ' Car numbers per heat, rebuilt from m_entry by WriteCarNo.
                Command.CommandText = "create table m_car_no(event_id integer, class_id integer, round_cd integer, " & _
                                        "round_num integer, heat string, tp_no text, car_no integer)"
                Command.ExecuteNonQuery()
                Command.Dispose()

                Command = _connection.CreateCommand
                ' Per-transponder best results for a round, rebuilt by SummarizeResultBest. The
                ' column order must match the positional insert in WriteResultBest.
                Command.CommandText = "create table result_best(event_id integer, class_id integer, round_cd integer, " & _
                                        "tp_no text, best_lap integer, best_lap_round_num integer, cont_best_lap integer, cont_best_lap_round_num integer" &
                                        ", best_time integer, best_time_laps integer, best_time_round_num integer" &
                                        ", cont2_best_lap integer, cont2_best_lap_round_num integer " &
                                        ")"
                Command.ExecuteNonQuery()
                Command.Dispose()

                Command = _connection.CreateCommand
                Command.CommandText = "create table result_point (event_id integer, class_id integer, round_id integer, tp_no text, " & _
                                         "point1 integer, point2 integer, point3 integer, point4 integer, point5 integer, point6 integer, point7 integer, point8 integer, point9 integer, point10 integer, " & _
                                         "valid_point1 integer, valid_point2 integer, valid_point3 integer, valid_point4 integer, valid_point5 integer, valid_point6 integer, " & _
                                         "valid_point7 integer, valid_point8 integer, valid_point9 integer, valid_point10 integer, " & _
                                         "total_point1 integer, total_point2 integer, total_point3 integer, total_point4 integer, total_point5 integer, total_point6 integer, " & _
                                         "total_point7 integer, total_point8 integer, total_point9 integer, total_point10 integer, " & _
                                         "laps1 integer, laps2 integer, laps3 integer, laps4 integer, laps5 integer, laps6 integer, laps7 integer, laps8 integer, laps9 integer, laps10 integer, " & _
                                         "race_time1 integer, race_time2 integer, race_time3 integer, race_time4 integer, race_time5 integer, race_time6 integer, race_time7 integer, race_time8 integer, race_time9 integer, race_time10 integer, " & _
                                         "best_round1 integer, best_round2 integer, best_round3 integer, best_round4 integer, best_round5 integer, best_round6 integer, best_round7 integer, best_round8 integer, best_round9 integer, best_round10 integer, " & _
                                         "best_time1 integer, best_time2 integer, best_time3 integer, best_time4 integer, best_time5 integer, best_time6 integer, best_time7 integer, best_time8 integer, best_time9 integer, best_time10 integer, " & _
                                         "best_laps1 integer, best_laps2 integer, best_laps3 integer, best_laps4 integer, best_laps5 integer, best_laps6 integer, best_laps7 integer, best_laps8 integer, best_laps9 integer, best_laps10 integer)"

                Command.ExecuteNonQuery()
                Command.Dispose()


        End Select

        Select Case AppMode
            Case CDecoder_Base.AppModeType.amPractice

            Case CDecoder_Base.AppModeType.amRace
                Command = Me.Connection.CreateCommand
                ' The same index that the version 122 migration adds, so new and migrated race
                ' files end up alike.
                Command.CommandText = "CREATE INDEX idx_m_car_no_event_id ON m_car_no(event_id);"
                Command.ExecuteNonQuery()
                Command.Dispose()

        End Select

        ' Stamping the newest version makes the UpdateTables call that follows creation skip every
        ' migration. Without it, those migrations would fail trying to add columns that already
        ' exist.
        SetParam("DBVer", "122")

    End Sub

    ''' <summary>
    ''' Applies schema steps in ascending version order. Each step stamps its version in m_param as
    ''' soon as it runs, so if a later step throws, the next open resumes from there.
    ''' </summary>
    Private Sub UpdateTables()

        Dim LDBVer As Integer
        ' A file with no DBVer row counts as version 0 and gets every step. The stored text is
        ' converted to Integer implicitly.
        If GetParam("DBVer") <> "" Then
            LDBVer = GetParam("DBVer")
        Else
            LDBVer = 0
        End If

        ' Version 120 adds the two cont2 columns to session_h in both modes.
        If LDBVer < 120 Then
            Command = _connection.CreateCommand
            Command.CommandText = "alter table session_h add column cont2_best_lap integer"
            Command.ExecuteNonQuery()
            Command.CommandText = "alter table session_h add column cont2_best_lap_at integer"
            Command.ExecuteNonQuery()
            Command.Dispose()

            Select Case AppMode
                Case CDecoder_Base.AppModeType.amPractice
                Case CDecoder_Base.AppModeType.amRace

            End Select
            SetParam("DBVer", "120")
        End If

        ' Version 121 adds the cont2 columns to result_best, which exists only in race files.
        If LDBVer < 121 Then

            Select Case AppMode
                Case CDecoder_Base.AppModeType.amPractice
                Case CDecoder_Base.AppModeType.amRace

                    Command = _connection.CreateCommand
                    Command.CommandText = "alter table result_best add column cont2_best_lap integer"
                    Command.ExecuteNonQuery()
                    Command.CommandText = "alter table result_best add column cont2_best_lap_round_num integer"
                    Command.ExecuteNonQuery()
                    Command.Dispose()
            End Select

            SetParam("DBVer", "121")
        End If

        ' Version 122 adds the m_car_no event index, again for race files only.
        If LDBVer < 122 Then
            Select Case AppMode
                Case CDecoder_Base.AppModeType.amPractice

                Case CDecoder_Base.AppModeType.amRace
                    Command = Me.Connection.CreateCommand
                    Command.CommandText = "CREATE INDEX idx_m_car_no_event_id ON m_car_no(event_id);"
                    Command.ExecuteNonQuery()
                    Command.Dispose()

            End Select
            SetParam("DBVer", "122")
        End If


    End Sub

#Region "Sys Param"

    ''' <summary>
    ''' Returns the value stored for pKey, or "" when no row matches. key is the primary key, so at
    ''' most one row can come back.
    ''' </summary>
    Public Function GetParam(ByVal pKey As String) As String

        Dim retVal As String = ""

        Dim strSQL As String
        Dim dt As New DataTable

        strSQL = "select value from m_param where key=@key"

        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(strSQL, _connection)
        da.SelectCommand.Parameters.AddWithValue("@key", pKey)
        da.Fill(dt)
        If dt.Rows.Count = 1 Then
            retVal = dt.Rows(0)("value")
        Else
            retVal = ""
        End If

        dt.Dispose()

        Return retVal

    End Function


    ''' <summary>
    ''' Works as an upsert: the update runs first, and the insert runs only when the update touched
    ''' no row. The same two parameters serve both statements. Example: the first
    ''' SetParam("DBVer","120") inserts, and a later SetParam("DBVer","121") updates.
    ''' </summary>
    Public Sub SetParam(ByVal pKey As String, ByVal pValue As String)

        Command = _connection.CreateCommand
        Command.CommandText = "update m_param set value = @value where key =@key"
        Command.Parameters.AddWithValue("@value", pValue)
        Command.Parameters.AddWithValue("@key", pKey)

        If Command.ExecuteNonQuery = 0 Then
            Command.CommandText = "insert into m_param values(@key, @value)"
            Command.ExecuteNonQuery()
        End If


        Command.Dispose()

    End Sub
#End Region


    ''' <summary>
    ''' Advances and returns a named counter, creating it at 1 on first use. Example: the first
    ''' GetSeq("EntryId") updates nothing, finds no row, inserts 1 and returns 1; the next call
    ''' raises it to 2 and returns 2.
    ''' </summary>
    Public Function GetSeq(ByVal pSeqKey As String) As Integer

        Dim retSeq As Integer = 0

        Command = _connection.CreateCommand
        Command.CommandText = "update sys_id_seq set value=value+1 where id_name = @id_name"
        Command.Parameters.AddWithValue("@id_name", pSeqKey)
        Command.ExecuteNonQuery()
        Command.Dispose()

        Command = _connection.CreateCommand
        Command.CommandText = "select * from sys_id_seq where id_name = @id_name"
        Command.Parameters.AddWithValue("@id_name", pSeqKey)
        DataReader = Command.ExecuteReader

        ' HasRows tells whether the query produced any row, so the insert branch runs only for an
        ' unknown key.
        DataReader.Read()
        If DataReader.HasRows Then
            retSeq = CInt(DataReader("value").ToString)
        Else
            Command = _connection.CreateCommand
            Command.CommandText = "insert into sys_id_seq values(@id_name, 1)"
            Command.Parameters.AddWithValue("@id_name", pSeqKey)
            Command.ExecuteNonQuery()
            Command.Dispose()
            retSeq = 1
        End If

        DataReader.Close()
        Command.Dispose()

        Return retSeq

    End Function

    ''' <summary>
    ''' Inserts one pass row. The values follow session_d's column order: rec_time, session_id,
    ''' pass_time, session_time, lap, lap_time, hit, strength, error_flg. pSessionTime is only read.
    ''' </summary>
    Public Sub WriteSessionD(ByVal pTPNum As String, ByVal pSessionId As Integer, ByVal pRecTime As String, _
                             ByVal pPassTime As Long, ByVal pNumOfHit As Integer, ByVal pSigStrength As Integer, _
                             ByVal pLapTime As Integer, ByVal pLap As Integer, ByRef pSessionTime As Long, _
                             ByVal pErrFlg As Boolean)

        Dim LErrFlg As Integer
        ' Stores the Boolean as 1 or 0; GetLapBody later turns it into NG or OK.
        If pErrFlg = True Then
            LErrFlg = 1
        Else
            LErrFlg = 0
        End If

        Command = _connection.CreateCommand
        Command.CommandText = "insert into session_d values(@rec_time, " & _
            pSessionId.ToString & ", " & _
            pPassTime.ToString & ", " & _
            pSessionTime.ToString & ", " & _
            pLap.ToString & ", " & _
            pLapTime.ToString & ", " & _
            pNumOfHit.ToString & ", " & _
            pSigStrength.ToString & ", " & _
            LErrFlg.ToString & ")"
        Command.Parameters.AddWithValue("@rec_time", pRecTime.ToString)

        Command.ExecuteNonQuery()
        Command.Dispose()

    End Sub


    ''' <summary>
    ''' Inserts a new header row positionally. run_flg starts at 1; delete_flg, goal_flg, lap_adjust
    ''' and time_adjust start at 0; the cont2 values go last, as in the table.
    ''' </summary>
    Public Sub WriteSessionH(ByVal pLapData As LapData)

        Command = _connection.CreateCommand

        With pLapData
            Command.CommandText = "insert into session_h values(" & _
                .sessionID.ToString & ", " & _
                "@tp_no, " & _
                "@session_start_time, " & _
                .sessionTime.ToString & "," & _
                .laps.ToString & ", " & _
                .lastLapTime.ToString & ", " & _
                .bestLap.ToString & ", " & _
                .bestLapAt.ToString & ", " & _
                .contBestLap.ToString & ", " & _
                .contBestLapAt.ToString & ", " & _
                "1, " & _
                "0, " & _
                .AveLap.ToString & ", " & _
                .eventID.ToString & ", " & _
                .classID.ToString & ", " & _
                .roundCd.ToString & ", " & _
                .roundNum.ToString & ", " & _
                "@heat, " & _
                "0, 0, 0, " & _
                .cont2BestLap.ToString & ", " & _
                .cont2BestLapAt.ToString & ")"
            Command.Parameters.AddWithValue("@tp_no", .TPNum)
            Command.Parameters.AddWithValue("@session_start_time", .sessionStartTimeStr.ToString)
            Command.Parameters.AddWithValue("@heat", .heatName)

        End With

        Command.ExecuteNonQuery()
        Command.Dispose()

    End Sub

    ''' <summary>
    ''' Rewrites the live header, found by session_id. The stored laps are laps minus errorCnt, so
    ''' 12 counted with 2 errors stores 10. delete_flg, the adjustments and the race keys are left
    ''' unchanged.
    ''' </summary>
    Public Sub UpdateSessionH(ByVal pLapData As LapData)

        Command = _connection.CreateCommand

        With pLapData
            Command.CommandText = "update session_h set " & _
               "tp_no=@tp_no, " & _
               "session_start_time=@session_start_time, " & _
               "session_time=" & .sessionTime.ToString & ", " & _
                        "laps=" & (.laps - .errorCnt).ToString & ", " & _
               "last_lap=" & .lastLapTime.ToString & ", " & _
               "best_lap=" & .bestLap.ToString & ", " & _
               "best_lap_at=" & .bestLapAt.ToString & ", " & _
               "cont_best_lap=" & .contBestLap.ToString & ", " & _
               "cont_best_lap_at=" & .contBestLapAt.ToString & ", " & _
               "ave_lap=" & .AveLap.ToString & ", " & _
               "run_flg=" & .runFlg.ToString & ", " & _
               "goal_flg=" & .goalFlg.ToString & ", " & _
               "cont2_best_lap=" & .cont2BestLap.ToString & ", " & _
               "cont2_best_lap_at=" & .cont2BestLapAt.ToString & _
               " where session_id=" & .sessionID.ToString
            Command.Parameters.AddWithValue("@tp_no", .TPNum)
            Command.Parameters.AddWithValue("@session_start_time", .sessionStartTimeStr)
        End With
        Command.ExecuteNonQuery()
        Command.Dispose()

    End Sub

    ''' <summary>
    ''' Stores manual corrections for one session. GetBestTime adds lap_adjust to laps and
    ''' time_adjust times 1000 to session_time, so pTimeAdjSec is in seconds.
    ''' </summary>
    Public Sub UpdateSessionHAdjust(ByVal pSessionID As Integer, ByVal pLapAdj As Integer, ByVal pTimeAdjSec As Integer)

        Me.TrStart()

        Command = _connection.CreateCommand
        Command.CommandText = _
           "update session_h set " & _
           "lap_adjust = " & pLapAdj.ToString & ", " & _
           "time_adjust = " & pTimeAdjSec.ToString & _
           " where session_id=" & pSessionID.ToString
        Command.ExecuteNonQuery()
        Command.Dispose()

        Me.TrCommit()

    End Sub

    ''' <summary>
    ''' Sets delete_flg. The result_best lookups read only rows where delete_flg = 0, so any nonzero
    ''' value hides the session from them.
    ''' </summary>
    Public Sub UpdateSessionHDelete(ByVal pSessionID As Integer, ByVal pDelete As Integer)

        Me.TrStart()

        Command = _connection.CreateCommand
        Command.CommandText = _
           "update session_h set " & _
           "delete_flg = " & pDelete.ToString & _
           " where session_id=" & pSessionID.ToString
        Command.ExecuteNonQuery()
        Command.Dispose()

        Me.TrCommit()

    End Sub

    ''' <summary>
    ''' Copies the file next to itself with a "-yyyy-MM-dd-HH-mm-ss" suffix before ".db". File.Copy
    ''' does not overwrite, so a second backup within the same second throws.
    ''' </summary>
    Public Sub BackupLapData()

        If File.Exists(DBFileName & ".db") = True Then

            File.Copy(DBFileName & ".db", DBFileName & DateTime.Now.ToString("-yyyy-MM-dd-HH-mm-ss") & ".db")

        End If
    End Sub

    ''' <summary>
    ''' Only amPractice deletes anything. Resetting the session_id counter to 0 makes the next
    ''' GetSeq("session_id") return 1.
    ''' </summary>
    Public Sub DeleteAllLapData()

        ' Raw BEGIN and COMMIT bracket the deletes so both session tables and the counter are
        ' reset together. In amRace the transaction is empty.
        Command = _connection.CreateCommand
        Command.CommandText = "BEGIN"
        Command.ExecuteNonQuery()
        Command.Dispose()

        Select Case AppMode
            Case CDecoder_Base.AppModeType.amPractice

                Command = _connection.CreateCommand
                Command.CommandText = "delete from session_d"
                Command.ExecuteNonQuery()
                Command.Dispose()

                Command = _connection.CreateCommand
                Command.CommandText = "delete from session_h"
                Command.ExecuteNonQuery()
                Command.Dispose()

                Command = _connection.CreateCommand
                Command.CommandText = "update sys_id_seq set value=0 where id_name = 'session_id' "
                Command.ExecuteNonQuery()
                Command.Dispose()

            Case CDecoder_Base.AppModeType.amRace

        End Select

        Command = _connection.CreateCommand
        Command.CommandText = "COMMIT"
        Command.ExecuteNonQuery()
        Command.Dispose()

    End Sub

    ''' <summary>
    ''' pMonth counts months back, and 0 keeps everything. Rows are removed by id: every session
    ''' whose id is at or below that of the newest header started before the cutoff.
    ''' </summary>
    Public Sub DeleteLapDataEarlier(ByVal pMonth As Integer)

        If pMonth <> 0 Then

            Command = _connection.CreateCommand
            Command.CommandText = "BEGIN"
            Command.ExecuteNonQuery()
            Command.Dispose()


            Dim lastSessionID As Object
            ' A result of 0 means no session is that old. The deletes below then match only ids at
            ' or below 0.
            lastSessionID = GetLastSessionId(pMonth)

            Select Case AppMode
                Case CDecoder_Base.AppModeType.amPractice

                    Command = _connection.CreateCommand
                    ' Detail rows are removed first, then headers, both by the same id bound.
                    Command.CommandText = "delete from session_d where session_id <= " + lastSessionID.ToString
                    Command.ExecuteNonQuery()
                    Command.Dispose()

                    Command = _connection.CreateCommand
                    Command.CommandText = "delete from session_h where session_id <= " + lastSessionID.ToString
                    Command.ExecuteNonQuery()
                    Command.Dispose()

                Case CDecoder_Base.AppModeType.amRace

            End Select

            Command = _connection.CreateCommand
            Command.CommandText = "COMMIT"
            Command.ExecuteNonQuery()
            Command.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Returns the highest session_id whose start time is at or before midnight pMonth months
    ''' before today, or 0 if there is none. It queries through FormMain.con rather than this
    ''' class's connection. Example: pMonth = 3 compares against today minus three months at
    ''' 00:00:00.
    ''' </summary>
    Private Function GetLastSessionId(ByVal pMonth As Integer) As Object

        Dim LDate As Date = DateAndTime.Today.AddMonths(-pMonth)

        Dim LSQL As String
        ' The comparison is on text, so it orders correctly only while session_start_time uses the
        ' same year-first layout as the cutoff string.
        LSQL = "select * from session_h " & _
               " where session_start_time <= '" & LDate.ToString("yyyy-MM-dd 00:00:00") & "'" & _
               " order by session_id desc"

        Dim dt As New DataTable

        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(LSQL, FormMain.con)
        dt.Clear()
        da.Fill(dt)
        da.Dispose()

        Dim LID As Integer = 0
        If dt.Rows.Count > 0 Then
            LID = CType(dt.Rows(0).Item("session_id"), Integer)
        End If
        Return LID

    End Function

    ''' <summary>
    ''' Removes every header of one heat, identified by event, class, round code, round number and
    ''' heat name. Rows in session_d are not touched.
    ''' </summary>
    Public Sub DeleteHeaderData(ByVal pRaceIdent As CRaceIdentify)

        Me.TrStart()
        Command = Me.Connection.CreateCommand
        Command.CommandText = "delete from session_h where event_id = @event_id and class_id =" & pRaceIdent.ClassID.ToString _
            & " and round_cd =" & CInt(pRaceIdent.RoundCD).ToString _
            & " and round_num =" & pRaceIdent.RoundNum.ToString _
            & " and heat =@heat"
        Command.Parameters.AddWithValue("@event_id", pRaceIdent.EventID)
        Command.Parameters.AddWithValue("@heat", pRaceIdent.HeatName)
        Command.ExecuteNonQuery()
        Command.Dispose()
        Me.TrCommit()
    End Sub

    ''' <summary>
    ''' Returns True when session_h already holds at least one header for the same event, class,
    ''' round and heat, meaning that heat has been run before.
    ''' </summary>
    Public Function IsRestart(ByVal pRaceIdent As CRaceIdentify) As Boolean
        Dim retVal As Boolean

        Dim LSQL As String
        LSQL = "select count(*) cnt from session_h where event_id =" & pRaceIdent.EventID.ToString _
            & " and class_id =" & pRaceIdent.ClassID.ToString _
            & " and round_cd =" & CInt(pRaceIdent.RoundCD).ToString _
            & " and round_num =" & pRaceIdent.RoundNum.ToString _
            & " and heat =@heat"

        Dim dt As New DataTable
        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(LSQL, _connection)
        da.SelectCommand.Parameters.AddWithValue("@heat", pRaceIdent.HeatName)
        dt.Clear()
        da.Fill(dt)
        da.Dispose()
        ' count(*) always returns exactly one row, so Rows(0) exists even when nothing matches.
        If dt.Rows(0)("cnt") > 0 Then
            retVal = True
        Else
            retVal = False
        End If
        Return retVal
    End Function


    ''' <summary>
    ''' Marks every session flagged as running as stopped. OpenDB calls this on each open, so
    ''' headers left running by an earlier run do not stay marked running.
    ''' </summary>
    Private Sub ClearRunFlg()

        Command = _connection.CreateCommand
        Command.CommandText = "update session_h set run_flg=0 where run_flg=1"
        Command.ExecuteNonQuery()
        Command.Dispose()

    End Sub

    ''' <summary>
    ''' Fills the ByRef outputs from m_tp. Null columns become "", and data_hide = 1 sets pHide to
    ''' True. For an unknown transponder, pDriverName becomes the number itself, and pClassName and
    ''' pTeamName keep whatever the caller passed in.
    ''' </summary>
    Public Sub GetDriverInfoPractice(ByVal pTPN As String, _
                            ByRef pDriverName As String, ByRef pClassName As String, ByRef pTeamName As String, ByRef pHide As Boolean)

        Command = _connection.CreateCommand
        Command.CommandText = "select driver_name, team, class, data_hide from m_tp where tp_no = @tp_no"
        Command.Parameters.AddWithValue("@tp_no", pTPN)
        DataReader = Command.ExecuteReader

        ' tp_no is the key of m_tp, so at most one row is read.
        DataReader.Read()
        If DataReader.HasRows Then
            If ((Not IsDBNull(DataReader("driver_name")))) Then
                pDriverName = DataReader("driver_name")
            Else
                pDriverName = ""
            End If
            If ((Not IsDBNull(DataReader("class")))) Then
                pClassName = DataReader("class")
            Else
                pClassName = ""
            End If
            If ((Not IsDBNull(DataReader("team")))) Then
                pTeamName = DataReader("team")
            Else
                pTeamName = ""
            End If
            If ((Not IsDBNull(DataReader("data_hide")))) Then
                If DataReader("data_hide") = 1 Then
                    pHide = True
                Else
                    pHide = False
                End If
            Else
                pHide = False
            End If
        Else
            pDriverName = pTPN   ' Not registered TPN
            pHide = False
        End If
        DataReader.Close()
        Command.Dispose()

    End Sub

    ''' <summary>
    ''' Finds the transponder's entry in one event and class, together with its class name, and left
    ''' joins the car number for the given round and heat. An entry without an m_car_no row still
    ''' returns a row, with a null car_no that leaves pCarNo unchanged.
    ''' </summary>
    Public Sub GetDriverInfoRace(ByVal pEventId As Integer, ByVal pTPN As String, ByVal pClassID As Integer, ByVal pHeatName As String, ByVal pRoundCd As Integer, ByVal pRoundNum As Integer, _
                            ByRef pDriverName As String, ByRef pClassName As String, ByRef pTeamName As String, ByRef pCarNo As Integer)

        Command = _connection.CreateCommand
        Command.CommandText = _
            "select * from " & _
            "(select e.tp_no, e.driver_name, e.driver_team, c.class_name from m_entry e, m_class c " & _
            " where e.class_id = c.id and e.event_id =c.event_id and e.event_id = '" + pEventId.ToString & "' and e.tp_no = @tp_no and e.class_id =" + pClassID.ToString & ")" & _
            " e left join " & _
            "(select tp_no, car_no from m_car_no " + _
            " where event_id = " + pEventId.ToString + " and class_id = " + pClassID.ToString + " and round_cd = " + pRoundCd.ToString + " and round_num = " + pRoundNum.ToString + " and heat =@heat) n" + _
            " on e.tp_no = n.tp_no"
        Command.Parameters.AddWithValue("@tp_no", pTPN)
        Command.Parameters.AddWithValue("@heat", pHeatName)

        DataReader = Command.ExecuteReader

        DataReader.Read()
        ' Each output is overwritten only when its column is non-null. For an unknown transponder,
        ' only pDriverName is set, to the number itself.
        If DataReader.HasRows Then
            If ((Not IsDBNull(DataReader("driver_name")))) Then
                pDriverName = DataReader("driver_name")
            End If
            If ((Not IsDBNull(DataReader("class_name")))) Then
                pClassName = DataReader("class_name")
            End If
            If ((Not IsDBNull(DataReader("driver_team")))) Then
                pTeamName = DataReader("driver_team")
            End If
            If ((Not IsDBNull(DataReader("car_no")))) Then
                pCarNo = DataReader("car_no")
            End If
        Else
            pDriverName = pTPN   ' Not registered TPN
        End If
        DataReader.Close()
        Command.Dispose()

    End Sub

    ''' <summary>
    ''' Session 0 returns the configured address. In amRace the result is always "". With no m_tp
    ''' row, the left join returns a null address, which becomes "".
    ''' </summary>
    Public Function GetMailTo(ByVal pSessionID As Integer) As String
        Dim retVal As String = ""

        Select Case AppMode
            Case CDecoder_Base.AppModeType.amPractice

                If pSessionID = 0 Then
                    Return My.Settings.mailAddress
                Else

                    Dim dt As New DataTable
                    Dim LSQL As String = "select m_tp.mail_add MailAdd from session_h left join m_tp on session_h.tp_no=m_tp.tp_no" & _
                         " where session_h.session_id =" & pSessionID.ToString
                    Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(LSQL, _connection)
                    da.Fill(dt)
                    ' A session id with no header row yields no rows and so returns "".
                    If dt.Rows.Count = 1 Then
                        retVal = dt.Rows(0)("MailAdd").ToString
                    Else
                        retVal = ""
                    End If
                    da.Dispose()
                    dt.Dispose()

                End If

            Case CDecoder_Base.AppModeType.amRace

        End Select

        Return retVal

    End Function


    ''' <summary>
    ''' Builds the mail header for a practice session: transponder, class, driver, start time, best
    ''' lap, best three-lap run and average, then optional forecast pace and class ranking. Session
    ''' 0 returns fixed placeholder text, and race mode returns only a line break.
    ''' </summary>
    Public Function GetLapHeader(ByVal pSessionID As Integer) As String

        Dim retVal As String = ""

        Select Case AppMode
            Case CDecoder_Base.AppModeType.amPractice

                If pSessionID = 0 Then
                    retVal = "TP Num: #XXXXXXX" + vbCrLf + _
                             "Class: XXXXXXX" + vbCrLf + _
                             "Driver: XXXX XXXXXX" + vbCrLf + _
                             "Start Time: 2012-10-10 00:00:00" + vbCrLf + _
                             "Best Lap: XXX.XXX (XXX)" + vbCrLf + _
                             "Cont3 Lap: XXX.XXX" + vbCrLf + _
                             "Ave Lap: XXX.XXX" + vbCrLf + _
                             "Forecast Pace:" + vbCrLf + _
                             " 3min: 00L 3:00.0" + vbCrLf + _
                             " 5min: 00L 5:00.0" + vbCrLf + _
                             " 8min: 00L 8:00.0" + vbCrLf + _
                             vbCrLf
                Else

                    Dim LSQL As String
                    ' Lap times are stored in milliseconds and turned into seconds with three
                    ' decimals, so 12345 becomes 12.345. substr from position 0 with length 20
                    ' yields the first 19 characters of the start time.
                    LSQL = "select session_h.tp_no TPNum, m_tp.class Class, m_tp.driver_name Driver," & _
                                 " substr(session_h.session_start_time, 0, 20) StartTime," & _
                                 " round(cast(session_h.best_lap as real)/1000, 3) BestLap, session_h.best_lap_at BestLapAt," & _
                                 " round(cast(session_h.cont_best_lap as real)/1000, 3) Cont3, session_h.cont_best_lap_at Cont3At," & _
                                 " round(cast(session_h.ave_lap as real)/1000, 3) AveLap from session_h" & _
                                 " left join m_tp on session_h.tp_no=m_tp.tp_no" & _
                                 " where session_h.session_id =" & pSessionID.ToString

                    Dim dt As New DataTable
                    Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(LSQL, _connection)
                    da.Fill(dt)

                    ' A null average leaves LAveTime empty, so "Ave Lap:" prints with no value.
                    Dim LAveTime As String = ""
                    If dt.Rows.Count = 1 Then
                        If Not IsDBNull(dt.Rows(0)("AveLap")) Then
                            LAveTime = CType(dt.Rows(0)("AveLap"), Double).ToString("0.000")
                        End If
                    Else
                        LAveTime = "999.999"
                    End If
                    ' A session with no header row has nothing to report.
                    If dt.Rows.Count = 0 Then Return retVal + vbCrLf

                    ' Cont3At is the first lap of the best three-lap run, so the range shows that
                    ' lap and the lap two later, for example "(4-6)".
                    retVal = _
                        "TP Num: #" + dt.Rows(0)("TPNum").ToString + vbCrLf + _
                        "Class: " + dt.Rows(0)("Class").ToString + vbCrLf + _
                        "Driver: " + dt.Rows(0)("Driver").ToString + vbCrLf + _
                        "Start Time: " + dt.Rows(0)("StartTime").ToString + vbCrLf + _
                        "Best Lap: " + CType(dt.Rows(0)("BestLap"), Double).ToString("0.000") + " (" + dt.Rows(0)("BestLapAt").ToString + ")" + vbCrLf + _
                        "Cont3 Lap: " + CType(dt.Rows(0)("Cont3"), Double).ToString("0.000") + " (" + dt.Rows(0)("Cont3At").ToString + "-" + (dt.Rows(0)("Cont3At") + 2).ToString + ")" + vbCrLf + _
                        "Ave Lap: " + LAveTime + vbCrLf
                    ' Forecasts print only when at least one of the four durations is enabled and
                    ' the average exists, since both Calc functions divide by it.
                    If (My.Settings.expectedTime3 Or My.Settings.expectedTime5 Or My.Settings.expectedTime8 Or My.Settings.expectedTime10) _
                        AndAlso (Not TypeOf dt.Rows(0).Item("AveLap") Is DBNull) Then

                        retVal = retVal + "Forecast Pace:" + vbCrLf

                        ' Each forecast line reads like "  3min: 15L 3:07.5" for a 12.5 s average;
                        ' see CalcExpPaceLap and CalcExpPaceTime.
                        If My.Settings.expectedTime3 Then
                            retVal = retVal + _
                                "  3min: " + CalcExpPaceLap(3, dt.Rows(0).Item("AveLap")).ToString() + "L" + " 3:" + CalcExpPaceTime(3, dt.Rows(0).Item("AveLap")).ToString("00.0") + vbCrLf
                        End If

                        If My.Settings.expectedTime5 Then
                            retVal = retVal + _
                                "  5min: " + CalcExpPaceLap(5, dt.Rows(0).Item("AveLap")).ToString() + "L" + " 5:" + CalcExpPaceTime(5, dt.Rows(0).Item("AveLap")).ToString("00.0") + vbCrLf
                        End If

                        If My.Settings.expectedTime8 Then
                            retVal = retVal + _
                                "  8min: " + CalcExpPaceLap(8, dt.Rows(0).Item("AveLap")).ToString() + "L" + " 8:" + CalcExpPaceTime(8, dt.Rows(0).Item("AveLap")).ToString("00.0") + vbCrLf
                        End If

                        If My.Settings.expectedTime10 Then
                            retVal = retVal + _
                                "  10min: " + CalcExpPaceLap(10, dt.Rows(0).Item("AveLap")).ToString() + "L" + " 10:" + CalcExpPaceTime(10, dt.Rows(0).Item("AveLap")).ToString("00.0") + vbCrLf
                        End If

                    End If

                    ' Appends today's ranking for the driver's class as stored in m_tp. An empty
                    ' class adds nothing.
                    If My.Settings.lapMailClassResult Then
                        retVal = retVal + GetClassResult(dt.Rows(0)("Class").ToString)
                    End If

                    da.Dispose()
                    dt.Dispose()

                End If

            Case CDecoder_Base.AppModeType.amRace
        End Select
        retVal = retVal + vbCrLf
        Return retVal
    End Function

    ''' <summary>
    ''' Laps needed to pass the race time at the average pace: the whole laps that fit, plus one.
    ''' Example: 3 minutes at 12.5 s gives 180 / 12.5 = 14.4, floor 14, plus 1 = 15. An exact fit
    ''' still adds a lap: 180 / 12 = 15 gives 16.
    ''' </summary>
    Private Function CalcExpPaceLap(ByVal pRaceTime As Integer, ByVal pAveTime As Double) As Integer
        Return Math.Floor(pRaceTime * 60 / pAveTime) + 1
    End Function

    ''' <summary>
    ''' Seconds by which that lap finishes past the race time. Example: 15 laps × 12.5 s = 187.5,
    ''' minus 180 gives 7.5, which prints after "3:" as 07.5.
    ''' </summary>
    Private Function CalcExpPaceTime(ByVal pRaceTime As Integer, ByVal pAveTime As Double) As Double
        Return CInt(Math.Floor(pRaceTime * 60 / pAveTime) + 1) * pAveTime - pRaceTime * 60
    End Function

    ''' <summary>
    ''' Builds the practice lap list from session_d joined to its header. Each line shows the lap
    ''' number, elapsed session time and lap time, and flags the session best lap and error rows.
    ''' Session 0 returns fixed sample lines.
    ''' </summary>
    Public Function GetLapBody(ByVal pSessionID As Integer) As String

        Dim retVal As String = "--- Lap Time ---" + vbCrLf

        Select Case AppMode

            Case CDecoder_Base.AppModeType.amPractice

                If pSessionID = 0 Then
                    Return "LAP 001  00:00.000   0.000" + vbCrLf + _
                           "LAP 002  00:00.000   0.000" + vbCrLf + _
                           "LAP 003  00:00.000   0.000" + vbCrLf + _
                           "LAP 004  00:00.000   0.000" + vbCrLf + _
                           "LAP 005  00:00.000   0.000" + vbCrLf + vbCr + _
                           "----- Race Management Practice -----"

                Else

                    Dim LSQL As String = _
                        "select substr(datetime(d.pass_time/1000,'unixepoch'), -8,8) PassTime, d.lap Lap," & _
                                " substr(datetime(d.session_time/1000,'unixepoch'), -8,8)|| '.' || substr(substr(d.session_time, -3,3)||'00', 1,3) SessionTime," & _
                                " cast(d.lap_time as real)/1000 LapTime," & _
                                " case when d.lap_time = 0 then null else cast(d.lap_time - h.best_lap as real)/1000 end Diff, " & _
                                " d.hit Hit, d.strength Strength, " & _
                                " case when d.error_flg=0 then 'OK' else 'NG' end Stat " & _
                                " from session_d d, session_h h" & _
                                " where d.session_id=h.session_id and d.session_id=" & pSessionID.ToString & _
                                " order by lap"

                    Dim dt As New DataTable
                    Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(LSQL, _connection)
                    da.Fill(dt)
                    For i As Integer = 1 To dt.Rows.Count - 1
                        retVal = retVal + "LAP " + CType(dt.Rows(i).Item("Lap"), Integer).ToString("000") + _
                                          "  " + dt.Rows(i).Item("SessionTime").ToString.Substring(3) + _
                                          "  " + CType(dt.Rows(i).Item("LapTime"), Double).ToString("0.000")
                        If i <> 0 Then  ' Not first lap
                            If CType(dt.Rows(i).Item("Diff"), Double) = 0 Then
                                retVal = retVal + "  -- BL --"
                            End If
                            ' Stat is NG for any nonzero error_flg, as written by WriteSessionD.
                            If dt.Rows(i).Item("Stat") = "NG" Then
                                retVal = retVal + "  -- NG --"
                            End If
                        End If
                        retVal = retVal + vbCrLf
                    Next
                    retVal = retVal + vbCrLf + _
                                    "----- sytenix's Practice -----" + vbCrLf + _
                                    " http://www.sytenix.example"
                    da.Dispose()
                    dt.Dispose()

                End If

            Case CDecoder_Base.AppModeType.amRace

        End Select

        Return retVal

    End Function

    ''' <summary>
    ''' Ranks the drivers of one class by their best lap in sessions started today or later, using
    ''' session_h joined to m_tp. An empty class name returns "". Lines read like "P1 12.345 Name
    ''' Team".
    ''' </summary>
    Public Function GetClassResult(ByVal pClassName As String) As String

        Dim LSQL As String
        Dim dt As New DataTable


        Dim retVal As String = ""
        If pClassName <> "" Then

            retVal = vbCrLf + "--- Class Result (" + pClassName & ") ---" + vbCrLf

            LSQL = "select h.best_lap, m.driver_name, m.team from" + _
                         " (select tp_no, min(best_lap) best_lap from session_h where session_start_time > date('now','localtime') group by tp_no" + _
                             " ) h, m_tp m" + _
                         " where h.tp_no=m.tp_no and m.data_hide=0 and m.class=@class" + _
                         " order by best_lap"
            Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(LSQL, _connection)
            da.SelectCommand.Parameters.AddWithValue("@class", pClassName)
            da.Fill(dt)
            For i As Integer = 0 To dt.Rows.Count - 1
                With dt.Rows(i)
                    ' Position is the row index plus one after sorting by best lap. The lap is
                    ' stored in milliseconds and printed in seconds.
                    retVal = retVal + "P" + (i + 1).ToString + " " + _
                        CDbl(.Item("best_lap") / 1000).ToString("0.000") + " " + _
                        .Item("driver_name").ToString + " " + _
                        .Item("team").ToString + vbCrLf
                End With
            Next
            da.Dispose()
            dt.Dispose()
        End If

        Return retVal

    End Function

    ''' <summary>
    ''' Rebuilds m_car_no for one heat from m_entry inside one transaction. The round code selects
    ''' which heat and car number columns to read; the heat's existing rows are deleted; then one
    ''' row is inserted per entry in that heat.
    ''' </summary>
    Public Sub WriteCarNo(ByVal pRaceIdent As CRaceIdentify)

        Me.TrStart()

        Dim LSQL As String
        Dim dt As New DataTable


        Dim LKey As String = ""
        Dim LHeatName As String = ""
        Select Case pRaceIdent.RoundCD
            Case CDecoder_Base.RoundCdType.rcCP
                LKey = "cp_car_no"
                LHeatName = "cp_heat"
            Case CDecoder_Base.RoundCdType.rcQF
                LKey = "qf_car_no"
                LHeatName = "qf_heat"
            Case CDecoder_Base.RoundCdType.rcFinal
                LKey = "final_car_no"
                LHeatName = "final_heat"
        End Select

        ' Entries are matched by event, class and heat name only, so every round number of the
        ' same round code reads the same heat assignment.
        LSQL = "select * from m_entry where event_id =" + pRaceIdent.EventID.ToString + _
            " and class_id =" + pRaceIdent.ClassID.ToString + _
            " and " + LHeatName + " =@heat"


        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(LSQL, _connection)
        da.SelectCommand.Parameters.AddWithValue("@heat", pRaceIdent.HeatName)
        dt.Clear()
        da.Fill(dt)
        da.Dispose()

        Command = _connection.CreateCommand
        With pRaceIdent
            ' Deleting first stops a repeated rebuild of the same heat from duplicating rows.
            Command.CommandText = "delete from m_car_no where event_id = " + .EventID.ToString + _
                " and class_id = " + .ClassID.ToString + _
                " and round_cd = " + CInt(.RoundCD).ToString + _
                " and round_num = " + .RoundNum.ToString + _
                " and heat = @heat"
            Command.Parameters.AddWithValue("@heat", .HeatName)
        End With
        Command.ExecuteNonQuery()
        Command.Dispose()

        For i As Integer = 0 To dt.Rows.Count - 1
            Command = _connection.CreateCommand
            With pRaceIdent
                ' The car number is copied as text straight from the round's column in m_entry.
                Command.CommandText = "insert into m_car_no values(" + .EventID.ToString + ", " + .ClassID.ToString + ", " + CInt(.RoundCD).ToString + ", " + .RoundNum.ToString + ", @heat" + ", @tp_no, " + dt.Rows(i).Item(LKey).ToString + ")"
                Command.Parameters.AddWithValue("@heat", .HeatName)
                Command.Parameters.AddWithValue("@tp_no", dt.Rows(i).Item("tp_no").ToString)
            End With
            Command.ExecuteNonQuery()
            Command.Dispose()
        Next

        Me.TrCommit()


    End Sub


    ''' <summary>
    ''' Moves one transponder number to another for a single event and class. It updates entries,
    ''' car numbers, session headers and best results in one transaction, so those tables keep
    ''' pointing at the same driver.
    ''' </summary>
    Public Sub ChangeTPN(ByVal pFromTPN As String, ByVal pToTPN As String, ByVal pEventId As Integer, ByVal pClassID As Integer)

        Me.TrStart()

        Command = _connection.CreateCommand
        ' The unique index on m_entry(event_id, class_id, tp_no) rejects this update when pToTPN
        ' is already entered in that class.
        Command.CommandText = "update m_entry set tp_no = @to_tp_no where tp_no = @from_tp_no and event_id = " + pEventId.ToString + " and class_id = " + pClassID.ToString
        Command.Parameters.AddWithValue("@to_tp_no", pToTPN)
        Command.Parameters.AddWithValue("@from_tp_no", pFromTPN)
        Command.ExecuteNonQuery()
        Command.Dispose()


        Command = _connection.CreateCommand
        Command.CommandText = "update m_car_no set tp_no = @to_tp_no where tp_no = @from_tp_no and event_id = " + pEventId.ToString + " and class_id = " + pClassID.ToString
        Command.Parameters.AddWithValue("@to_tp_no", pToTPN)
        Command.Parameters.AddWithValue("@from_tp_no", pFromTPN)
        Command.ExecuteNonQuery()
        Command.Dispose()


        Command = _connection.CreateCommand
        Command.CommandText = "update session_h set tp_no = @to_tp_no where tp_no = @from_tp_no and event_id = " + pEventId.ToString + " and class_id = " + pClassID.ToString
        Command.Parameters.AddWithValue("@to_tp_no", pToTPN)
        Command.Parameters.AddWithValue("@from_tp_no", pFromTPN)
        Command.ExecuteNonQuery()
        Command.Dispose()

        Command = _connection.CreateCommand
        Command.CommandText = "update result_best set tp_no = @to_tp_no where tp_no = @from_tp_no and event_id = " + pEventId.ToString + " and class_id = " + pClassID.ToString
        Command.Parameters.AddWithValue("@to_tp_no", pToTPN)
        Command.Parameters.AddWithValue("@from_tp_no", pFromTPN)
        Command.ExecuteNonQuery()
        Command.Dispose()

        Me.TrCommit()
    End Sub

    ''' <summary>
    ''' Moves one entry to another heat and car number for the round in pRaceIdent, then rebuilds
    ''' m_car_no for that heat.
    ''' </summary>
    Public Sub ChangeHeat(ByVal pRaceIdent As CRaceIdentify, ByVal pTPN As String, ByVal pCarNo As Integer)
        Me.TrStart()

        Dim LName As String = ""
        Dim LKey As String = ""
        Select Case pRaceIdent.RoundCD
            Case CDecoder_Base.RoundCdType.rcCP
                LName = "cp_heat"
                LKey = "cp_car_no"
            Case CDecoder_Base.RoundCdType.rcQF
                LName = "qf_heat"
                LKey = "qf_car_no"
            Case CDecoder_Base.RoundCdType.rcFinal
                LName = "final_heat"
                LKey = "final_car_no"
        End Select

        Command = _connection.CreateCommand
        With pRaceIdent
            Command.CommandText = "update m_entry set " + LName + " = @heat, " + LKey + "= " + pCarNo.ToString + _
            " where tp_no = @tp_no and event_id = " + .EventID.ToString + " and class_id = " + .ClassID.ToString
            Command.Parameters.AddWithValue("@heat", .HeatName)
            Command.Parameters.AddWithValue("@tp_no", pTPN)
        End With
        Command.ExecuteNonQuery()
        Command.Dispose()

        ' WriteCarNo opens its own transaction, so it runs after this commit. SQLite would not
        ' accept its BEGIN inside an open transaction.
        Me.TrCommit()

        WriteCarNo(pRaceIdent)

    End Sub

    ''' <summary>
    ''' Returns True only when exactly one entry in the event has the transponder, across all
    ''' classes. The same number entered in two classes gives False. The query runs through
    ''' FormMain.con.
    ''' </summary>
    Public Function IsExistTPN(ByVal pTPN As String, ByVal pRaceIdent As CRaceIdentify) As Boolean

        Dim LSQL As String

        LSQL = "select * from m_entry e" + _
               " where e.event_id =" + pRaceIdent.EventID.ToString + _
               " and  tp_no =@tp_no"

        Dim dt As New DataTable
        Dim RetVal As Boolean = False

        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(LSQL, FormMain.con)
        da.SelectCommand.Parameters.AddWithValue("@tp_no", pTPN)
        dt.Clear()
        da.Fill(dt)
        da.Dispose()
        If dt.Rows.Count = 1 Then
            RetVal = True
        End If
        dt.Dispose()

        Return RetVal

    End Function

    ''' <summary>
    ''' Recomputes result_best for one event, class and round code inside a single transaction. It
    ''' deletes the old rows, then takes each entry's non-deleted headers to find its best lap, best
    ''' runs and best total, and writes a row only when the entry has run.
    ''' </summary>
    Public Sub SummarizeResultBest(ByVal pEventID As Integer, ByVal pClassID As Integer, ByVal pRoundCD As Integer)

        Dim LSQL As String
        Dim dt As New DataTable

        Me.TrStart()

        DeleteResultBest(pEventID, pClassID, pRoundCD)

        LSQL = "select * from m_entry where event_id = " + pEventID.ToString + " and class_id = " + pClassID.ToString + _
            " order by tp_no"

        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(LSQL, _connection)
        da.Fill(dt)

        ' These outputs are reused for every entry. Each Get routine assigns all of its outputs on
        ' both branches, so nothing carries over from the previous transponder.
        Dim LBestLap, LBestLapRoundNum, LContBestLap, LContBestLapRoundNum, LCont2BestLap, LCont2BestLapRoundNum, LBestTime, LBestTimeLaps, LBestTimeRoundNum As Integer

        For i As Integer = 0 To dt.Rows.Count - 1

            Dim LTPN As String = dt.Rows(i).Item("tp_no")
            GetBestLap(pEventID, pClassID, pRoundCD, LTPN, LBestLap, LBestLapRoundNum)
            GetContBestLap(pEventID, pClassID, pRoundCD, LTPN, LContBestLap, LContBestLapRoundNum)
            GetCont2BestLap(pEventID, pClassID, pRoundCD, LTPN, LCont2BestLap, LCont2BestLapRoundNum)
            GetBestTime(pEventID, pClassID, pRoundCD, LTPN, LBestTimeLaps, LBestTime, LBestTimeRoundNum)
            If LBestLapRoundNum <> 0 Then  ' No write if there is no lap data
                WriteResultBest(pEventID, pClassID, pRoundCD, LTPN, LBestLap, LBestLapRoundNum, LContBestLap, LContBestLapRoundNum, LCont2BestLap, LCont2BestLapRoundNum, LBestTime, LBestTimeLaps, LBestTimeRoundNum)
            End If

        Next

        Me.TrCommit()

    End Sub

    ''' <summary>
    ''' Finds the smallest best_lap across the transponder's non-deleted headers for the round, with
    ''' the round number it came from. With no header it returns 999999 and round 0, which
    ''' SummarizeResultBest treats as no data.
    ''' </summary>
    Private Sub GetBestLap(ByVal pEventID As Integer, ByVal pClassID As Integer, ByVal pRoundCD As Integer, ByVal pTPN As String, ByRef pBestLap As Integer, ByRef pRoundNum As Integer)

        Dim LSQL As String
        LSQL = "select best_lap, round_num from session_h" & _
           " where delete_flg = 0 and event_id =" + pEventID.ToString _
           + " and class_id = " + pClassID.ToString _
           + " and round_cd = " + pRoundCD.ToString _
           + " and tp_no =@tp_no" _
           + " order by best_lap"

        Dim dt As New DataTable
        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(LSQL, _connection)
        da.SelectCommand.Parameters.AddWithValue("@tp_no", pTPN)
        dt.Clear()
        da.Fill(dt)
        da.Dispose()

        If dt.Rows.Count > 0 Then
            pBestLap = CType(dt.Rows(0)("best_lap"), Integer)
            pRoundNum = dt.Rows(0)("round_num")
        Else
            pBestLap = 999999
            pRoundNum = 0
        End If
        dt.Dispose()

    End Sub

    ''' <summary>
    ''' Same lookup as GetBestLap but on cont2_best_lap, with the same defaults of 999999 and 0.
    ''' </summary>
    Private Sub GetCont2BestLap(ByVal pEventID As Integer, ByVal pClassID As Integer, ByVal pRoundCD As Integer, ByVal pTPN As String, ByRef pCont2BestLap As Integer, ByRef pRoundNum As Integer)

        Dim LSQL As String
        LSQL = "select cont2_best_lap, round_num from session_h" & _
           " where delete_flg = 0 and event_id =" + pEventID.ToString _
           + " and class_id = " + pClassID.ToString _
           + " and round_cd = " + pRoundCD.ToString _
           + " and tp_no =@tp_no" _
           + " order by cont2_best_lap"

        Dim dt As New DataTable
        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(LSQL, _connection)
        da.SelectCommand.Parameters.AddWithValue("@tp_no", pTPN)
        dt.Clear()
        da.Fill(dt)
        da.Dispose()

        If dt.Rows.Count > 0 Then
            pCont2BestLap = CType(dt.Rows(0)("cont2_best_lap"), Integer)
            pRoundNum = dt.Rows(0)("round_num")
        Else
            pCont2BestLap = 999999
            pRoundNum = 0
        End If
        dt.Dispose()

    End Sub


    ''' <summary>
    ''' Same lookup as GetBestLap but on cont_best_lap, with the same defaults.
    ''' </summary>
    Private Sub GetContBestLap(ByVal pEventID As Integer, ByVal pClassID As Integer, ByVal pRoundCD As Integer, ByVal pTPN As String, ByRef pContBestLap As Integer, ByRef pRoundNum As Integer)

        Dim LSQL As String
        LSQL = "select cont_best_lap, round_num from session_h" & _
           " where delete_flg = 0 and event_id =" + pEventID.ToString _
           + " and class_id = " + pClassID.ToString _
           + " and round_cd = " + pRoundCD.ToString _
           + " and tp_no =@tp_no" _
           + " order by cont_best_lap"

        Dim dt As New DataTable
        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(LSQL, _connection)
        da.SelectCommand.Parameters.AddWithValue("@tp_no", pTPN)
        dt.Clear()
        da.Fill(dt)
        da.Dispose()

        If dt.Rows.Count > 0 Then
            pContBestLap = CType(dt.Rows(0)("cont_best_lap"), Integer)
            pRoundNum = dt.Rows(0)("round_num")
        Else
            pContBestLap = 999999
            pRoundNum = 0
        End If
        dt.Dispose()

    End Sub

    ''' <summary>
    ''' Reads laps plus lap_adjust and session_time plus time_adjust seconds in milliseconds, orders
    ''' by most laps then shortest time, and takes the first row. Example: 20 laps in 300000 ms with
    ''' lap_adjust -1 and time_adjust 5 reads as 19 laps in 305000 ms. No header gives zeros.
    ''' </summary>
    Private Sub GetBestTime(ByVal pEventID As Integer, ByVal pClassID As Integer, ByVal pRoundCD As Integer, ByVal pTPN As String, ByRef pBestTimeLaps As Integer, ByRef pBestTime As Integer, ByRef pRoundNum As Integer)

        Dim LSQL As String
        LSQL = "select (session_time + (time_adjust*1000)) session_time, (laps + lap_adjust) laps , round_num from session_h" & _
           " where delete_flg = 0 and event_id =" + pEventID.ToString _
           + " and class_id = " + pClassID.ToString _
           + " and round_cd = " + pRoundCD.ToString _
           + " and tp_no =@tp_no" _
           + " order by laps desc, session_time"

        Dim dt As New DataTable
        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(LSQL, _connection)
        da.SelectCommand.Parameters.AddWithValue("@tp_no", pTPN)
        dt.Clear()
        da.Fill(dt)
        da.Dispose()

        If dt.Rows.Count > 0 Then
            pBestTime = CType(dt.Rows(0)("session_time"), Integer)
            pBestTimeLaps = CType(dt.Rows(0)("laps"), Integer)
            pRoundNum = dt.Rows(0)("round_num")
        Else
            pBestTime = 0
            pBestTimeLaps = 0
            pRoundNum = 0
        End If
        dt.Dispose()

    End Sub


    ''' <summary>
    ''' Inserts positionally in result_best's column order. The best-time trio therefore comes
    ''' before the cont2 pair, even though the parameters list them the other way round.
    ''' </summary>
    Private Sub WriteResultBest(ByVal pEventID As Integer, ByVal pClassID As Integer, ByVal pRoundCD As Integer, ByVal pTPN As String, _
                                ByVal pBestLap As Integer, ByVal pBestLapRoundNum As Integer, ByVal pContBestLap As Integer, ByVal pContBestLapRoundNum As Integer, _
                                ByVal pCont2BestLap As Integer, ByVal pCont2BestLapRoundNum As Integer, _
                                ByVal pBestTime As Integer, ByVal pBestTimeLaps As Integer, ByVal pBestTimeRoundNum As Integer)

        Command = _connection.CreateCommand
        Command.CommandText = "insert into result_best values(" + pEventID.ToString & ", " + pClassID.ToString & ", " + pRoundCD.ToString & ", @tp_no, " & _
            pBestLap.ToString & "," + pBestLapRoundNum.ToString + ", " & _
            pContBestLap.ToString + ", " + pContBestLapRoundNum.ToString + ", " & _
            pBestTime.ToString + ", " + pBestTimeLaps.ToString + ", " + pBestTimeRoundNum.ToString + ", " & _
            pCont2BestLap.ToString + ", " + pCont2BestLapRoundNum.ToString + ")"
        Command.Parameters.AddWithValue("@tp_no", pTPN)

        Command.ExecuteNonQuery()
        Command.Dispose()

    End Sub

    ''' <summary>
    ''' Clears all result_best rows for the event, class and round code, so SummarizeResultBest can
    ''' write fresh ones.
    ''' </summary>
    Private Sub DeleteResultBest(ByVal pEventID As Integer, ByVal pClassID As Integer, ByVal pRoundCD As Integer)

        Command = _connection.CreateCommand
        Command.CommandText = "delete from result_best where event_id =" + pEventID.ToString & " and class_id = " + pClassID.ToString & " and round_cd =" + pRoundCD.ToString
        Command.ExecuteNonQuery()
        Command.Dispose()

    End Sub


    ''' <summary>
    ''' Adds an entry whose id comes from the EntryId counter. Every round starts with order 999,
    ''' heat 'Heat 99' and car number 99, and mail_add is empty. The unique index rejects a
    ''' duplicate transponder in the class.
    ''' </summary>
    Private Sub DriverListInsert(ByVal pEventId As Integer, ByVal pClassID As Integer, ByVal pTpNo As String, ByVal pDriverName As String, ByVal pDriverMemo As String, ByVal pTeamName As String)

        Dim LSeq As Integer

        ' GetSeq runs before Command is assigned here, because GetSeq uses the same field.
        LSeq = GetSeq("EntryId")

        Command = _connection.CreateCommand
        Command.CommandText = "insert into m_entry(id, event_id, class_id, tp_no, driver_name, driver_memo, driver_team, mail_add, cp_order, cp_heat, cp_car_no, qf_order, qf_heat, qf_car_no, final_order, final_heat, final_car_no) " + _
            " values(" + LSeq.ToString + ", " + pEventId.ToString + ", " + pClassID.ToString + ", @tp_no, @driver_name, @driver_memo, @driver_team, '', 999, 'Heat 99', 99, 999, 'Heat 99', 99, 999, 'Heat 99', 99 )"
        Command.Parameters.AddWithValue("@tp_no", pTpNo)
        Command.Parameters.AddWithValue("@driver_name", pDriverName)
        Command.Parameters.AddWithValue("@driver_memo", pDriverMemo)
        Command.Parameters.AddWithValue("@driver_team", pTeamName)
        Command.ExecuteNonQuery()
        Command.Dispose()

    End Sub

    ''' <summary>
    ''' Matches the MatchEvaluator signature, so it can be passed to Regex.Replace. It turns
    ''' full-width characters in each match into their narrow forms through StrConv with vbNarrow.
    ''' </summary>
    Public Shared Function myReplacer(ByVal m As Match) As String
        Return StrConv(m.Value, vbNarrow)
    End Function


End Class
