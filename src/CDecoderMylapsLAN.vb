''' <summary>
''' Talks to a timing decoder over TCP. One background thread reads text records and also writes
''' queued commands. ReceiveData splits the stream into lines at endMarker and passes each to
''' EnqueueData, which puts passing, status and time records on their inherited queues. Timers drain
''' those queues: status records feed the noise statistics and the watchdog, and time records set
''' the race start time once and afterwards drive ChkTimeOutAll. SerialConnect starts the receive
''' thread and then the processing thread, and SerialClose stops them in that same order.
''' </summary>
Public Class CDecoderMylapsLAN
    Inherits CDecoder_Base
    Private _ConnectedIPAddress As String = ""
    ''' <summary>
    ''' 接続したiPアドレス
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ConnectedIPAddress As String
        Get
            Return _ConnectedIPAddress
        End Get
    End Property
    ''' <summary>
    ''' Default TCP port. The host is read from My.Settings.decoderIPAdd each time ReceiveData
    ''' connects.
    ''' </summary>
    Private _Port As Integer = 5100
    Public Property Port As Integer
        Get
            Return _Port
        End Get
        Set(value As Integer)
            _Port = value
        End Set
    End Property
    Private _IsRunning As Boolean = False
    Public Property IsRunning As Boolean
        Get
            Return _IsRunning
        End Get
        Set(value As Boolean)
            _IsRunning = value
        End Set
    End Property
    Private receiveThread As Threading.Thread
    Private sendLock As New Object
    ''' <summary>
    ''' Keeps ReceiveData looping. SerialConnect sets it, and SerialClose clears it and then waits
    ''' for the thread to end.
    ''' </summary>
    Private _portOpen As Boolean = False
    Sub New(pMode As Race.CDecoder_Base.AppModeType)
        MyBase.New(pMode)
        AddHandler TimerTimeDataProcess.Elapsed, AddressOf TimeDataProcess
        ' The status and get-time timers call through lambdas that ignore the event arguments.
        AddHandler TimerStatusDataProcess.Elapsed, Sub() StatusDataProcess()
        AddHandler TimerSentGetTimeCmd.Elapsed, Sub() SendGetTimeCmd()
        TimerSentGetTimeCmd.Interval = 5 * 1000
        AddHandler TimerWatchDog.Elapsed, AddressOf WatchDogProcess
        ' A status record must arrive within each 8-second period for the decoder to stay marked
        ' connected.
        TimerWatchDog.Interval = 8000
    End Sub

    Private Sub ReceiveData()

        WriteRawDataFile("ReceiveData Start")

        Try
            ' The constructor connects synchronously, so a failure is raised here as a
            ' SocketException and ends the thread.
            Using tc As New System.Net.Sockets.TcpClient(My.Settings.decoderIPAdd, Port)

                WriteRawDataFile(String.Format("ReceiveData connected {0}:{1}", My.Settings.decoderIPAdd, Port))
                _ConnectedIPAddress = My.Settings.decoderIPAdd
                Using tcpStream As System.Net.Sockets.NetworkStream = tc.GetStream
                    Dim receiveDataStr As New System.Text.StringBuilder
                    ' VB array bounds make this 1025 bytes, and each Read takes at most that many.
                    Dim rcvB(1024) As Byte

                    Do While (_portOpen)
                        ' Polling DataAvailable keeps Read from blocking, so the same loop can
                        ' also send commands.
                        If tcpStream.DataAvailable Then
                            Dim rcvBytes As Integer = tcpStream.Read(rcvB, 0, rcvB.Length)
                            If rcvBytes > 0 Then

                                Dim tmpStr As String = System.Text.Encoding.UTF8.GetString(rcvB, 0, rcvBytes)
                                receiveDataStr.Append(tmpStr)

                                ' Every complete line in the buffer is handled before the next
                                ' read, and text after the last endMarker waits for the next
                                ' chunk. Example: with two full lines and half of a third
                                ' buffered, two lines are logged and queued and the half stays.
                                While receiveDataStr.ToString.Contains(endMarker)

                                    Dim linefeedPosition As Integer = receiveDataStr.ToString.IndexOf(endMarker)

                                    Dim lineStr As String = receiveDataStr.ToString.Substring(0, linefeedPosition)

                                    WriteRawDataFile(lineStr)

                                    EnqueueData(lineStr)

                                    receiveDataStr.Remove(0, linefeedPosition + endMarker.Length)

                                End While

                            End If
                        End If
                        ' One queued command is sent per loop pass, with endMarker appended.
                        ' Sending happens only on this thread, so it stops when the loop ends.
                        If SendDataQ.Count > 0 Then

                            SyncLock sendLock
                                Dim sendData As String = Nothing
                                SendDataQ.TryDequeue(sendData)

                                Dim sendMsgBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(sendData + endMarker)
                                tcpStream.Write(sendMsgBytes, 0, sendMsgBytes.Length)
                                WriteRawDataFile(sendData)
                            End SyncLock
                        End If
                        ' The 1 ms sleep keeps the polling loop from spinning.
                        Threading.Thread.Sleep(1)
                    Loop
                End Using
            End Using

        Catch ex As System.Net.Sockets.SocketException
            _DecoderConnected = False
            ' One error code gets a fixed message, and other socket errors show their own text.
            ' Only socket errors clear _DecoderConnected.
            If ex.ErrorCode = "11001" Then
                MsgBox("Cannot connect to decoder")
            Else
                MsgBox(ex.Message)
            End If
            WriteRawDataFile(ex.Message)
        Catch ex As Exception
            MsgBox(ex.Message)
            WriteRawDataFile(ex.Message)
        End Try
        WriteRawDataFile("ReceiveData Exit")
    End Sub

    ''' <summary>
    ''' Spaces become tabs so every field splits on one separator. The character at index 1 selects
    ''' the record type. A line under two characters is skipped. A line with fewer fields than its
    ''' type reads throws, and that exception ends ReceiveData.
    ''' </summary>
    Private Sub EnqueueData(tmpStr As String)

        tmpStr = tmpStr.Replace(" ", Chr(9))
        If tmpStr.Length < 2 Then Return

        If tmpStr.Substring(1, 1) = "@" Then
            ' 通過データ
            Dim tmpPacketData As New PassingDataMylaps
            With tmpPacketData
                .ReciveDateTime = Now()
                ' Field 0 holds the marker text. Example: "x@ 7 15 T1 12.5 3 90" gives ID 7,
                ' sequence 15, tag "T1", time 12500, hits 3 and strength 90.
                .DecoderID = tmpStr.Split(Chr(9))(1)
                .RecordSeqNum = tmpStr.Split(Chr(9))(2)
                .TransponderNumber = tmpStr.Split(Chr(9))(3)
                ' The string times 1000 is converted through Double using the current culture's
                ' decimal separator.
                .TimeInSeconds = tmpStr.Split(Chr(9))(4) * 1000
                .NumberOfHit = tmpStr.Split(Chr(9))(5)
                .SignalStrength = tmpStr.Split(Chr(9))(6)
            End With

            ' Every record type updates DecoderIDMylaps, which SendGetTimeCmd uses in its query.
            DecoderIDMylaps = tmpPacketData.DecoderID
            PassDataQ.Enqueue(tmpPacketData)

        ElseIf tmpStr.Substring(1, 1) = "#" Then
            ' ステータスデータ
            Dim tmpStatData As New StatusDataMylaps
            With tmpStatData
                .ReciveDateTime = Now()
                .DecoderID = tmpStr.Split(Chr(9))(1)
                .RecordSeqNum = tmpStr.Split(Chr(9))(2)
                .NoiseValue = tmpStr.Split(Chr(9))(3)

            End With

            DecoderIDMylaps = tmpStatData.DecoderID
            StatusDataQMylaps.Enqueue(tmpStatData)
            ' Only status records mark the decoder connected and feed the watchdog.
            _DecoderConnected = True
            WatchDogClear = True

        ElseIf tmpStr.Substring(1, 1) = "$" Then
            ' データタイム
            If CInt(tmpStr.Split(Chr(9))(3)) = "10" Then
                Dim tmpTimeData As New TimeDataMylaps
                With tmpTimeData
                    .ReciveDateTime = Now()
                    .DecoderID = tmpStr.Split(Chr(9))(1)
                    .RecordSeqNum = tmpStr.Split(Chr(9))(2)
                    .TimeInSeconds = tmpStr.Split(Chr(9))(4) * 1000

                End With
                DecoderIDMylaps = tmpTimeData.DecoderID
                TimeDataQMylaps.Enqueue(tmpTimeData)
            End If

        Else
            ' 不明なタイプのレコード

        End If
    End Sub

    Private Sub SendGetTimeCmd()
        If _DecoderConnected Then
            ' The query is only queued here, and ReceiveData sends it with endMarker appended.
            SendDataQ.Enqueue(Chr(1) & "?;" & DecoderIDMylaps.ToString & ";0;10;")
        End If
    End Sub
    Public Overrides Sub RaceStart(Optional ByVal pEvent As CEvent = Nothing)
        MyBase.RaceStart(pEvent)
        SetStartTimeForStart()
    End Sub

    Private Sub SetStartTimeForStart()
        ' Clearing the flag makes the next processed time record become the start time. The query
        ' below asks the decoder for such a record.
        decoderStartTimeSet = False
        SendGetTimeCmd()
        TimerTimeDataProcess.Start()
    End Sub

    ''' <summary>
    ''' シリアルポートの接続
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SerialConnect() As Boolean

        'スタックしたデータをクリアする
        PassDataQClear()

        ' A second call while running keeps the existing threads and still returns True. The
        ' passing queue above is cleared either way. Once the receive thread has ended on an
        ' error, what is left is closed and the connection is made again.
        If _portOpen Then
            If receiveThread.IsAlive Then Return True
            SerialClose()
        End If

        ' Set before the thread starts, so ReceiveData's loop condition is already True when it
        ' first runs.
        _portOpen = True

        receiveThread = New Threading.Thread(AddressOf ReceiveData)
        receiveThread.Start()
        WriteRawDataFile("データ受信を開始しました。")

        ''データの処理を開始する
        _passDataProgress = True
        threadPassDataProcess = New System.Threading.Thread(AddressOf PassDataProcess)
        threadPassDataProcess.Start()
        WriteRawDataFile("データ処理を開始しました。")

        TimerStatusDataProcess.Start()

        TimerWatchDog.Start()

        Return True

    End Function

    ''' <summary>
    ''' 文字列をデコーダに送信
    ''' </summary>
    ''' <param name="pStr"></param>
    ''' <remarks></remarks>
    Private Sub SerialWrite(pStr As String)
        Try
            ' Commands are only queued. ReceiveData appends endMarker when it sends them.
            SendDataQ.Enqueue(Chr(1) & pStr)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' デコーダーからの切断
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SerialClose()

        If _portOpen = False Then
            Return
        End If

        ' Clearing the flag ends ReceiveData's loop within about a millisecond, and leaving its
        ' Using blocks closes the socket. Join waits for both.
        _portOpen = False
        If receiveThread IsNot Nothing Then
            If receiveThread.IsAlive Then
                receiveThread.Join()
            End If
        End If

        WriteRawDataFile("データ受信を停止しました。")

        ''データの処理を停止する
        _passDataProgress = False
        ' The processing thread is stopped only after no more records can arrive.
        If threadPassDataProcess IsNot Nothing Then
            If threadPassDataProcess.IsAlive Then
                threadPassDataProcess.Join()
            End If
        End If
        WriteRawDataFile("データ処理を停止しました。")

        TimerSentGetTimeCmd.Stop()
        TimerWatchDog.Stop()
        _DecoderConnected = False
        _ConnectedIPAddress = ""
        decoderStartTimeSet = False

    End Sub
    ''' <summary>
    ''' 時刻データを処理する。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TimeDataProcess(sender As Object, e As System.EventArgs)
        Try
            Dim tmpDeqT As TimeDataMylaps = Nothing

            Do While TimeDataQMylaps.Count > 0
                TimeDataQMylaps.TryDequeue(tmpDeqT)

                If tmpDeqT IsNot Nothing Then

                    ' The first record after RaceStart only sets the start time. Exit Try leaves
                    ' any later records in the queue for the next tick.
                    If decoderStartTimeSet = False Then
                        SetStartTime(tmpDeqT.TimeInSeconds)
                        Exit Try
                    End If

                    ' Later records pass the decoder's own time, scaled by EnqueueData, to
                    ' ChkTimeOutAll. The serial class passes PC-clock milliseconds instead.
                    ChkTimeOutAll(tmpDeqT.TimeInSeconds)
                End If

            Loop

        Catch ex As Exception
            PostExceptionLog("TimeDataProcess", ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' デコーダのスタートタイムを設定する。
    ''' </summary>
    ''' <param name="pStartTime"></param>
    ''' <remarks></remarks>
    Private Sub SetStartTime(ByVal pStartTime As Long)
        If decoderStartTimeSet Then
            Exit Sub
        End If
        ' The start is the decoder time from the record, while _startTime and startTimeStr record
        ' the PC time at which it was processed.
        startTimeInSecond = pStartTime

        _startTime = Now()
        startTimeStr = Now.ToString("yyyy-MM-dd HH:mm:ss")
        decoderStartTimeSet = True

    End Sub
    ''' <summary>
    ''' ステータスデータを処理する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StatusDataProcess()
        Do While StatusDataQMylaps.Count > 0
            Dim tmpDeqS As StatusDataMylaps = Nothing
            Dim tmp As Integer
            StatusDataQMylaps.TryDequeue(tmpDeqS)

            With tmpDeqS
                tmp = .NoiseValue
                ' Each noise value is added to mNoise's running statistics.
                mNoise.SetData(tmp)
                .NoiseValue = tmp
            End With
        Loop
        ' After draining, the summary reads, for example, "Last:5 Max:9 Min:2 Ave:4 CN:12".
        _noiseStatStr = "Last:" & mNoise.DataLast.ToString & " Max:" & mNoise.DataMax.ToString & " Min:" & mNoise.DataMin.ToString _
                                & " Ave:" & mNoise.DataAve.ToString & " CN:" & mNoise.DataCont.ToString

    End Sub
    ''' <summary>
    ''' デコーダの接続をチェック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub WatchDogProcess(sender As Object, e As System.EventArgs)
        ' WatchDogClear is set by each status record. If one arrived since the last tick, the flag
        ' is reset and the timer restarted. Otherwise the decoder is marked disconnected until the
        ' next status record sets it connected again.
        If WatchDogClear Then
            WatchDogClear = False
            TimerWatchDog.Stop()
            TimerWatchDog.Start()
            WriteRawDataFile("WatchDogProcess: WatxhDogClear => True")
        Else
            _DecoderConnected = False
            WriteRawDataFile("WatchDogProcess: WatxhDogClear => False")
        End If
    End Sub
End Class
