' Drives a timing decoder over a serial port. SerialConnect configures and opens the port,
' optionally runs a blocking command handshake, then hooks DataReceived and starts the
' pass-processing thread and the status and watchdog timers. Incoming lines are sorted by their
' second character into passing, status or time records and pushed onto the inherited queues,
' which the thread and timer handlers drain. RaceStart clears decoderStartTimeSet and requests the
' decoder clock, so the next time reply becomes the race's reference time. SerialClose tears this
' down in the reverse order.
Imports System.IO.Ports

Public Class CDecoderMylaps
    Inherits CDecoder_Base
    ''' <summary>
    ''' One port instance is reused across connects; SerialConnect reconfigures it each time, so
    ''' ComPortName reports the last configured name.
    ''' </summary>
    Protected SerialPortDecoder As New SerialPort

    'Com port name
    Public ReadOnly Property ComPortName
        Get
            Return SerialPortDecoder.PortName
        End Get
    End Property

    ''' <summary>
    ''' Only wires timer handlers and intervals; no timer is started here.
    ''' </summary>
    Public Sub New(ByVal pMode As AppModeType)
        MyBase.New(pMode)

        'add EventHandler time data timer
        AddHandler TimerTimeDataProcess.Elapsed, AddressOf TimeDataProcess
        'add EventHandler status data timer
        AddHandler TimerStatusDataProcess.Elapsed, AddressOf StatusDataProcess
        'add EventHandler get time command timer
        AddHandler TimerSentGetTimeCmd.Elapsed, AddressOf SendGetTimeCmd
        'set timer interval to 5sec
        TimerSentGetTimeCmd.Interval = 5000
        'add eventhandler watch dog timer
        AddHandler TimerWatchDog.Elapsed, AddressOf WatchDogProcess
        'set timer interval to 8sec
        TimerWatchDog.Interval = 8000
    End Sub

    ''' <summary>
    ''' Runs on the port's event thread and reads whole CRLF-terminated lines until the buffer is
    ''' empty, so one event can yield several records. Fields are split on tabs: index 1 is the
    ''' decoder ID, index 2 the record sequence, and later fields depend on the type. Any exception
    ''' ends the loop for this event and is appended to Exception.log; lines still buffered wait for
    ''' the next event.
    ''' </summary>
    Private Sub SerialPortDecoder_DataReceived(sender As Object, e As SerialDataReceivedEventArgs)
        Try
            Do While CType(sender, SerialPort).IsOpen And CType(sender, SerialPort).BytesToRead > 0
                'get data packet
                Dim tmp As String = CType(sender, SerialPort).ReadLine()

                ' Turning spaces into tabs lets a single Split(vbTab) handle records that use
                ' either separator.
                tmp = tmp.Replace(" ", vbTab)
                ' The record type is the second character and the first is not examined: '@' is a
                ' passing, '#' a status record, '$' a command reply.
                If tmp.Substring(1, 1) = "@" Then
                    Dim pass As New PassingDataMylaps
                    With pass
                        'get pc time
                        .ReciveDateTime = Now
                        'get data from packet
                        .DecoderID = tmp.Split(vbTab)(1)
                        .RecordSeqNum = tmp.Split(vbTab)(2)
                        .TransponderNumber = tmp.Split(vbTab)(3)
                        '小数点付きなので、１０００かけてLongにする
                        .TimeInSeconds = CLng(CDbl(tmp.Split(vbTab)(4)) * 1000)
                        .NumberOfHit = tmp.Split(vbTab)(5)
                        .SignalStrength = tmp.Split(vbTab)(6)
                    End With
                    ' Every record updates DecoderIDMylaps, which SendGetTimeCmd puts into its
                    ' request.
                    DecoderIDMylaps = pass.DecoderID
                    'enqueue data
                    PassDataQ.Enqueue(pass)

                ElseIf tmp.Substring(1, 1) = "#" Then
                    Dim StatusData As New StatusDataMylaps()
                    With StatusData
                        'Get PC Time
                        .ReciveDateTime = Now
                        'get data from packet
                        .DecoderID = tmp.Split(vbTab)(1)
                        .RecordSeqNum = tmp.Split(vbTab)(2)
                        .NoiseValue = tmp.Split(vbTab)(3)
                    End With
                    ' Status records are the only place the connected flag is set True and the
                    ' watchdog is cleared, so a decoder sending passings but no status is marked
                    ' disconnected by WatchDogProcess.
                    DecoderIDMylaps = StatusData.DecoderID
                    'enqueue data
                    StatusDataQMylaps.Enqueue(StatusData)
                    'set DecoderConnected to True
                    _DecoderConnected = True
                    'Watch dog clear
                    WatchDogClear = True

                ElseIf tmp.Substring(1, 1) = "$" Then
                    ' Only replies whose field 3 is 10, the command number SendGetTimeCmd sends,
                    ' become time records; other '$' replies are dropped. Field 4 is seconds with
                    ' decimals and becomes milliseconds, e.g. 3725.5 gives 3725500.
                    If CInt(tmp.Split(vbTab)(3)) = 10 Then

                        Dim TimeData As New TimeDataMylaps()
                        With TimeData
                            'Get PC Time
                            .ReciveDateTime = Now
                            'get data from packet
                            .DecoderID = tmp.Split(vbTab)(1)
                            .RecordSeqNum = tmp.Split(vbTab)(2)
                            .TimeInSeconds = CLng(CDbl(tmp.Split(vbTab)(4)) * 1000)
                        End With
                        'DecoderIDMylapsが0の場合はゲートから戻す処理へいかない
                        'DecoderIDMylapsが設定されていない場合基本的な機能すべて動かないので設定する
                        DecoderIDMylaps = TimeData.DecoderID
                        'enqueue data
                        TimeDataQMylaps.Enqueue(TimeData)
                    End If
                End If
            Loop

        Catch ex As Exception
            ' Appends to Exception.log in the working directory using ASCII, so non-ASCII
            ' characters in the message are replaced.
            My.Computer.FileSystem.WriteAllText("Exception.log", (DateAndTime.Now.ToString() + " SerialPortDecoder_DataReceived " + ex.Message + vbCrLf), True, System.Text.Encoding.ASCII)
        End Try

    End Sub


    'Send
    Private Sub SendGetTimeCmd()
        ' Does nothing while the port is closed, so a race start before connecting sends no
        ' request and the start time stays unset.
        If SerialPortDecoder.IsOpen = True Then
            'command get time
            SerialPortDecoder.WriteLine(ChrW(1) + "?;" + DecoderIDMylaps.ToString + ";0;10;")
        End If
    End Sub

    Public Overrides Sub RaceStart(Optional pEvent As CEvent = Nothing)
        MyBase.RaceStart(pEvent)
        ' Runs after the base start, so the decoder reference time comes from a clock reply
        ' requested after the race begins.
        SetStartTimeForStart()
    End Sub

    Private Sub SetStartTimeForStart()
        'タイム・ダウン用 デコーダーのタイムをあわせる
        decoderStartTimeSet = False
        ' The flag is cleared before the request goes out, so the next time record dequeued is
        ' taken as the new start.
        SendGetTimeCmd()
        ' This timer drains TimeDataQMylaps; SerialClose stops it.
        TimerTimeDataProcess.Start()
    End Sub

    ''' <summary>
    ''' Returns False on any open or handshake failure, with no handler attached and no thread
    ''' started; returns True once processing is running.
    ''' </summary>
    Public Function SerialConnect(pComPortName As String) As Boolean
        'clear queue
        PassDataQClear()

        ' Reconnecting first tears down the previous session through SerialClose, which also joins
        ' the old pass thread.
        If SerialPortDecoder.IsOpen = True Then
            SerialClose()
        End If

        With SerialPortDecoder
            ' Fixed 9600 baud, 8 data bits, no parity, one stop bit, no handshake, CRLF lines.
            ' ReadTimeout of 10 s bounds each blocking ReadLine in both the handshake and
            ' DataReceived.
            .BaudRate = 9600
            .Parity = Parity.None
            .StopBits = StopBits.One
            .DataBits = 8
            .Handshake = Handshake.None
            .NewLine = vbCrLf
            .PortName = pComPortName
            .ReadTimeout = 10000
            .RtsEnable = True
        End With

        Try
            SerialPortDecoder.Open()
        Catch ex As InvalidOperationException
            ' This failure is returned without a message box, unlike the two cases below.
            Return False
        Catch ex As UnauthorizedAccessException
            MessageBox.Show("Comポートをほかのアプリケーションが使用中です", "info", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return False
        Catch ex As System.IO.IOException
            MessageBox.Show("Comポートが見つかりません", "info", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return False
        End Try

        ' The handshake runs before DataReceived is hooked, so its blocking SerialRead calls
        ' receive the replies rather than the event handler.
        If My.Settings.rc2Mode = True Then
            If Not InitRc2CmdSend() Then
                SerialPortDecoder.Close()
                Return False
            End If
        End If

        If My.Settings.iLapMode = True Then
            ' Its result is ignored.
            InitILAPCmdSend()
        End If

        'add event handler
        AddHandler SerialPortDecoder.DataReceived, AddressOf SerialPortDecoder_DataReceived

        'start processing for pass queue  
        _passDataProgress = True
        ' _passDataProgress is set before the thread starts; SerialClose clears it and then waits
        ' on Join, so the thread procedure has to observe the flag to finish.
        threadPassDataProcess = New System.Threading.Thread(AddressOf PassDataProcess)
        threadPassDataProcess.Start()
        WriteRawDataFile("データ処理を開始しました。")

        'start processing for status queue
        TimerStatusDataProcess.Start()

        'start processing for watchdog queue
        TimerWatchDog.Start()

        Return True
    End Function

    ''' <summary>
    ''' Prefixes every command with character code 1 and ends it with the port's CRLF. Write errors
    ''' are swallowed, so callers only notice a failure as a missing reply.
    ''' </summary>
    Private Sub SerialWrite(ByVal pStr As String)
        Try
            'write
            SerialPortDecoder.WriteLine(ChrW(1) + pStr)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A timeout or a closed port yields an empty string, which InitRc2CmdSend treats as no
    ''' decoder.
    ''' </summary>
    Private Function SerialRead() As String
        Try
            'read
            Return SerialPortDecoder.ReadLine()
        Catch ex As Exception
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Sends character code 1 followed by CRLF and reports success unconditionally.
    ''' </summary>
    Private Function InitILAPCmdSend() As Boolean
        'add header for command response
        SerialPortDecoder.Write(ChrW(1) + vbCrLf)
        Return True
    End Function

    ''' <summary>
    ''' Appends one timestamped line to a per-day file under ./debugLogs, relative to the working
    ''' directory. Any IO error is ignored, so logging does not interrupt the handshake.
    ''' </summary>
    Public Sub WriteDebugLog(ByVal message As String)
        Try
            ' Logディレクトリのパス
            Dim logDir As String = "./debugLogs"

            ' Logディレクトリが存在しない場合は作成
            If Not System.IO.Directory.Exists(logDir) Then
                System.IO.Directory.CreateDirectory(logDir)
            End If

            ' 現在の日付に基づいたログファイル名を作成
            Dim logFile As String = System.IO.Path.Combine(logDir, String.Format("Log_{0:yyyyMMdd}.txt", DateTime.Now))

            ' ログ出力用の文字列を作成
            Dim logMessage As String = String.Format("{0:yyyy-MM-dd HH:mm:ss} - {1}", DateTime.Now, message)

            ' UTF-8エンコーディングでログファイルに書き込む
            Using sw As System.IO.StreamWriter = New System.IO.StreamWriter(logFile, True, System.Text.Encoding.UTF8)
                sw.WriteLine(logMessage)
            End Using
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Blocking handshake on the caller's thread. It queries the decoder and takes its ID from the
    ''' reply, then sends command 37 twice with a pause, sets the decoder clock to the PC's seconds
    ''' of day, and finally sends command 33. Each step polls for a reply every 500 ms, and an empty
    ''' reply or a '*' marker ends with a message box and False.
    ''' </summary>
    Private Function InitRc2CmdSend() As Boolean
        Dim retryCount As Integer
        Dim tmp As String

        ' The outer loop resends ?00 after six replies without a '$' marker. It ends only through
        ' the GoTo on a '$' reply or a failure return.
        Do
            SerialWrite("?00")
            WriteDebugLog("SerialWrite: ?00")

            Do
                System.Threading.Thread.Sleep(500)
                WriteDebugLog("Sleep: 500")

                tmp = SerialRead()
                WriteDebugLog(tmp)

                ' 応答が空の場合
                If tmp.Length < 1 Then
                    MessageBox.Show("AMB RC2 decoder not connect", "info", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Return False
                End If

                If tmp.Substring(1, 1) = "*" Then
                    MessageBox.Show("decoder not connect 00", "info", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Return False
                ElseIf tmp.Substring(1, 1) = "$" Then
                    ' ループを抜ける
                    GoTo ExitLoop
                End If

                ' retryCount runs from 1 to 6 before the inner loop gives up and the query is
                ' resent.
                retryCount += 1
            Loop While retryCount <= 5

            ' リトライカウントをリセット
            retryCount = 0

        Loop

ExitLoop:

        ' The decoder ID is field 1 of the '$' reply that ended the query loop, and it is reused
        ' in every later command.
        Dim decoderID As String = tmp.Split(vbTab)(1)

        Dim ilap06Com As String = "?;" + decoderID + ";0;37;0;"
        SerialWrite(ilap06Com)
        WriteDebugLog("SerialWrite: " & ilap06Com)
        Do
            System.Threading.Thread.Sleep(500)
            WriteDebugLog("Sleep: 500")

            tmp = SerialRead()
            WriteDebugLog(tmp)
            ' Replies matching no branch, such as a '$' reply carrying another command number, are
            ' skipped and the next line is read.
            If tmp.Length < 2 OrElse tmp.Substring(1, 1) = "*" Then
                MessageBox.Show("decoder not connect 371", "info", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Return False
            ElseIf tmp.Substring(0, 1) = "@" Then
                WriteDebugLog("error A")
                WriteDebugLog(tmp)
                MessageBox.Show("error A")

                Return False
            ElseIf tmp.Substring(1, 1) = "$" AndAlso tmp.Split(vbTab)(3) = "37" Then
                Exit Do
            End If
        Loop

        System.Threading.Thread.Sleep(2500)
        WriteDebugLog("Sleep: 2500")

        ' The same command is sent a second time after 2.5 s and must be acknowledged again before
        ' continuing.
        SerialWrite("?;" + decoderID + ";0;37;0;")
        WriteDebugLog("SerialWrite: ?;" + decoderID + ";0;37;0;")
        Do
            System.Threading.Thread.Sleep(500)
            WriteDebugLog("Sleep: 500")

            tmp = SerialRead()
            WriteDebugLog(tmp)
            If tmp.Length < 2 OrElse tmp.Substring(1, 1) = "*" Then
                MessageBox.Show("decoder not connect 372", "info", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Return False
            ElseIf tmp.Substring(0, 1) = "@" Then
                WriteDebugLog("error B")
                WriteDebugLog(tmp)
                MessageBox.Show("error B")

                Return False
            ElseIf tmp.Substring(1, 1) = "$" AndAlso tmp.Split(vbTab)(3) = "37" Then
                Exit Do
            End If
        Loop

        ' Seconds since midnight from the PC clock, sent as the argument of command 9. For
        ' example, 13:05:07 gives 7 + 5*60 + 13*3600 = 47107.
        Dim ss As Integer = Now.Second + Now.Minute * 60 + Now.Hour * 3600
        SerialWrite("?;" + decoderID + ";0;9;" + ss.ToString + ";")
        WriteDebugLog("SerialWrite: ?;" + decoderID + ";0;9;" + ss.ToString + ";")
        Do
            System.Threading.Thread.Sleep(500)
            WriteDebugLog("Sleep: 500")

            tmp = SerialRead()
            WriteDebugLog(tmp)
            If tmp.Length < 2 OrElse tmp.Substring(1, 1) = "*" Then
                MessageBox.Show("decoder not connect 9", "info", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Return False
            ElseIf tmp.Substring(1, 1) = "$" AndAlso tmp.Split(vbTab)(3) = "9" Then
                Exit Do
            End If
        Loop

        ' A 5 s pause separates the clock set from the final command.
        System.Threading.Thread.Sleep(5000)
        WriteDebugLog("Sleep: 5000")

        ' Unlike the earlier commands, this one is tab-separated with no trailing semicolon, and
        ' any '$' reply accepts it.
        SerialWrite("?" + vbTab + decoderID + vbTab + "0" + vbTab + "33" + vbTab + "xBF30")
        WriteDebugLog("SerialWrite: ?" + vbTab + decoderID + vbTab + "0" + vbTab + "33" + vbTab + "xBF30")
        Do
            System.Threading.Thread.Sleep(500)
            WriteDebugLog("Sleep: 500")

            tmp = SerialRead()
            WriteDebugLog(tmp)
            If tmp.Length < 2 OrElse tmp.Substring(1, 1) = "*" Then
                MessageBox.Show("decoder not connect get ver", "info", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Return False
            ElseIf tmp.Substring(1, 1) = "$" Then
                Exit Do
            End If
        Loop

        Return True

    End Function

    ''' <summary>
    ''' Order matters. The handler is removed first so no new records are queued, then the pass
    ''' thread is stopped and joined, then the timers stop, and only then does the port close. The
    ''' connected and start-time flags are reset last so a later connect starts clean.
    ''' </summary>
    Public Sub SerialClose()
        'remove event handler
        RemoveHandler SerialPortDecoder.DataReceived, AddressOf SerialPortDecoder_DataReceived
        'stop processing for pass queue
        _passDataProgress = False
        If threadPassDataProcess IsNot Nothing Then
            If threadPassDataProcess.IsAlive = True Then
                threadPassDataProcess.Join()
            End If
        End If
        WriteRawDataFile("データ処理を停止しました。")

        'stop get time command timer
        TimerSentGetTimeCmd.Stop()

        'stop processing for status and time queues
        TimerStatusDataProcess.Stop()
        TimerTimeDataProcess.Stop()

        'stop processing for watchdog queue
        TimerWatchDog.Stop()

        'serial close
        SerialPortDecoder.Close()

        'reset
        _DecoderConnected = False
        decoderStartTimeSet = False

    End Sub

    ''' <summary>
    ''' Timer handler that drains TimeDataQMylaps. While no start time is set, the first dequeued
    ''' record sets it and the handler returns, leaving the rest of the queue for the next tick.
    ''' After that, each record's milliseconds are passed to ChkTimeOutAll, and exceptions go to
    ''' PostExceptionLog.
    ''' </summary>
    Private Sub TimeDataProcess(sender As Object, e As EventArgs)
        Try
            Dim time As TimeDataMylaps = Nothing

            'loop until Q is 0
            Do While (TimeDataQMylaps.Count > 0)

                'dequeue
                TimeDataQMylaps.TryDequeue(time)

                If time IsNot Nothing Then
                    If decoderStartTimeSet = False Then

                        'set decoder start time when first time recive
                        SetStartTime(time.TimeInSeconds)

                        '一度スタートタイムが設定され、CChronoD、CDrecordがスタートタイムを参照する
                        '今回、タイミングによってレースが始まる前にCChronoD、CDrecordがスタートタイムを参照してしまう
                        '対策として、デコーダータイムが設定されいないうちはこれより後の処理は行っていない。
                        Return
                    End If
                    'check time out in all event
                    ChkTimeOutAll(time.TimeInSeconds)
                End If

            Loop

        Catch ex As Exception
            PostExceptionLog("TimeDataProcess", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Pairs the decoder time in milliseconds with the PC time at the same moment. The guard keeps
    ''' the first value until SetStartTimeForStart or SerialClose clears decoderStartTimeSet.
    ''' </summary>
    Private Sub SetStartTime(pStartTime As Long)
        '初めて受信した時刻をスタートの時刻とする
        If decoderStartTimeSet = False Then
            startTimeInSecond = pStartTime
            _startTime = Now
            startTimeStr = Now.ToString("yyyy-MM-dd HH:mm:ss")
            decoderStartTimeSet = True
        End If
    End Sub


    ''' <summary>
    ''' Feeds every queued noise value into mNoise, then rebuilds the summary string from its last,
    ''' max, min, average and count, even on ticks that brought nothing new.
    ''' </summary>
    Private Sub StatusDataProcess()
        Dim status As StatusDataMylaps
        'loop until Q is 0
        Do While (StatusDataQMylaps.Count > 0)
            status = Nothing
            'dequeue
            If StatusDataQMylaps.TryDequeue(status) Then
                mNoise.SetData(status.NoiseValue)
            End If
        Loop
        _noiseStatStr = "Last:" & mNoise.DataLast.ToString & " Max:" & mNoise.DataMax.ToString _
                  & " Min:" & mNoise.DataMin.ToString & " Ave:" & mNoise.DataAve.ToString _
                  & " CN:" & mNoise.DataCont.ToString
    End Sub


    ''' <summary>
    ''' Each tick checks whether a status record arrived since the previous tick. If one did, the
    ''' flag is consumed and the timer restarted; if not, the decoder is marked disconnected until
    ''' DataReceived sees the next status record.
    ''' </summary>
    Private Sub WatchDogProcess(sender As Object, e As EventArgs)

        If WatchDogClear = True Then
            WatchDogClear = False
            'restart timer
            TimerWatchDog.Stop()
            TimerWatchDog.Start()
        Else
            'デコーダータイムアウト
            _DecoderConnected = False
        End If
    End Sub

End Class
