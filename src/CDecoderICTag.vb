''' <summary>
''' Reads passing records from a tag decoder over a serial port and turns each accepted one into a
''' PassingDataMylaps on the inherited PassDataQ. SerialConnect configures and opens the port,
''' attaches the DataReceived handler, starts the inherited PassDataProcess thread and sends the
''' stop and start command strings. SerialClose undoes these steps. Repeat reads of one tag are
''' filtered through lastPassTimeList, which RaceStart empties. After RaceStart, a timer calls
''' ChkTimeOutAll every five seconds with the milliseconds elapsed since a start time taken from the
''' PC clock.
''' </summary>
Public Class CDecoderICTag
    Inherits CDecoder_Base
    ''' <summary>
    ''' Owned by this class and configured and opened only in SerialConnect.
    ''' </summary>
    Protected SerialPortDecoder As New IO.Ports.SerialPort    ' デコーダとのシリアルポート
    ''' <summary>
    ''' Holds the last accepted raw pass time for each tag code. ChkPassTime reads and updates it,
    ''' and RaceStart empties it.
    ''' </summary>
    Private lastPassTimeList As New CICTagLastPassTimeList

    Public ReadOnly Property ComPortName
        Get
            Return SerialPortDecoder.PortName
        End Get
    End Property

    Sub New(pMode As AppModeType)
        MyBase.New(pMode)
        ' The timer is started by SetStartTimeForStart, not here, so timeouts are checked only
        ' after a race start.
        AddHandler TimerTimeDataProcess.Elapsed, AddressOf TimeDataProcess
        TimerTimeDataProcess.Interval = 5 * 1000
    End Sub
    ''' <summary>
    ''' デコーダからのデータ受信イベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SerialPortDecoder_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs)

        Dim cmdCode As Integer
        Dim readByte() As Byte

        Try
            ' Runs on the serial port's event thread and takes one command code per pass until the
            ' buffer is empty or the port closes. A skipped or unknown code uses up only its own
            ' byte, so the loop moves forward one byte at a time until it finds a code it handles.
            Do While CType(sender, System.IO.Ports.SerialPort).IsOpen And CType(sender, System.IO.Ports.SerialPort).BytesToRead > 0

                cmdCode = CType(sender, System.IO.Ports.SerialPort).ReadByte()


                Select Case cmdCode
                    Case Asc("_")  '心拍用	
                        Continue Do
                    ' A passing record is this code byte followed by ten more: one check byte,
                    ' four tag-code bytes, four time bytes and one extra byte.
                    Case 163  ' 通過データ
                        ' 0 十分なデータがデコーダから送られてくるのを待つ
                        Do While CType(sender, System.IO.Ports.SerialPort).BytesToRead < 10
                            ' Waits until all ten bytes are buffered so that each Read below gets
                            ' the full count it asks for. This wait has no timeout of its own.
                            Threading.Thread.Sleep(10)
                        Loop

                        ' 1　コマンドコードを読み込み
                        ReDim readByte(0)
                        CType(sender, System.IO.Ports.SerialPort).Read(readByte, 0, 1)

                        ' 2 ICタグコードを読み込み
                        Dim serialNumByte(3) As Byte
                        ' The tag code is kept as BitConverter.ToString text, so bytes 01 0A FF 20
                        ' become "01-0A-FF-20". This string is both the repeat-filter key and the
                        ' TransponderNumber.
                        CType(sender, System.IO.Ports.SerialPort).Read(serialNumByte, 0, 4)

                        ' 4 通過時刻を読み込み
                        Dim passTimeBytes(3) As Byte
                        ' ToInt32 reads these bytes in the machine's byte order, which is
                        ' little-endian on x86, so 39 30 00 00 gives 12345.
                        CType(sender, System.IO.Ports.SerialPort).Read(passTimeBytes, 0, 4)

                        ' 除外対象の読みとり
                        Dim reservationBytes(0) As Byte
                        ' Read only to keep the stream aligned. Its value is not used afterwards.
                        CType(sender, System.IO.Ports.SerialPort).Read(reservationBytes, 0, 1)

                        ' 通過データとして取り込み
                        If readByte(0) = &HB Then

                            ' Repeat reads of the same tag are dropped here, before anything is
                            ' logged or queued. A time out of range goes on to be logged as an
                            ' error and is not kept as the tag's last time.
                            If Math.Abs(BitConverter.ToInt32(passTimeBytes, 0)) >= 214748364 OrElse ChkPassTime(BitConverter.ToString(serialNumByte), BitConverter.ToInt32(passTimeBytes, 0)) Then

                                ' 通過時刻のチェック（不良データ対策）
                                WriteRawDataFile(BitConverter.ToString(readByte) & " " & BitConverter.ToString(serialNumByte) _
                                                 & " " & BitConverter.ToString(passTimeBytes) & " " & (BitConverter.ToInt32(passTimeBytes, 0) / 100).ToString("0.00"))

                                ' データオブジェクトの生成
                                Dim tmpPacketData As New PassingDataMylaps
                                ' The raw log line above shows the time divided by 100 with two
                                ' decimals, so 12345 is logged as 123.45.
                                With tmpPacketData
                                    .ReciveDateTime = Now()
                                    ' DecoderID is Integer and RecordSeqNum is UInteger, so these
                                    ' strings are converted to 0 on assignment.
                                    .DecoderID = "000"
                                    .RecordSeqNum = "0"
                                    .TransponderNumber = BitConverter.ToString(serialNumByte)
                                    ' Fixed values, because the record read above has no such
                                    ' fields.
                                    .NumberOfHit = 100
                                    .SignalStrength = 100
                                    Dim tmpTime As Integer = BitConverter.ToInt32(passTimeBytes, 0)
                                    ' 214748364 × 10 = 2147483640 still fits in Integer, so the
                                    ' Integer multiply below cannot overflow. For example, 12345
                                    ' becomes 123450.
                                    If Math.Abs(tmpTime) < 214748364 Then
                                        .TimeInSeconds = tmpTime * 10
                                        DecoderIDMylaps = tmpPacketData.DecoderID
                                        ' The queued object is taken off the queue by
                                        ' PassDataProcess on its own thread.
                                        PassDataQ.Enqueue(tmpPacketData)
                                    Else
                                        My.Computer.FileSystem.WriteAllText("Exception.log", Now.ToString() & " SerialPortDecoder_DataReceived-PassTimeError" & " cmdCode: " & cmdCode.ToString("X") & " " & BitConverter.ToString(readByte) & " " _
                                                              & BitConverter.ToString(serialNumByte) & " " & BitConverter.ToString(passTimeBytes) & " " & (BitConverter.ToInt32(passTimeBytes, 0) / 100).ToString("0.00") & vbNewLine, True, System.Text.Encoding.ASCII)
                                    End If

                                End With

                            Else
                                ' A repeat read inside the window is dropped without logging.
                                Continue Do
                            End If
                        Else
                            ' On a check-byte mismatch, the record and the buffered byte count are
                            ' logged. All buffered input is then discarded and the handler
                            ' returns, so the next event starts on fresh bytes.
                            My.Computer.FileSystem.WriteAllText("Exception.log", Now.ToString() & " SerialPortDecoder_DataReceived-DataLengthError " & vbNewLine, True, System.Text.Encoding.ASCII)
                            My.Computer.FileSystem.WriteAllText("Exception.log", Now.ToString() & " SerialPortDecoder_DataReceived" & " cmdCode: " & cmdCode.ToString("X") & " " & BitConverter.ToString(readByte) & " " _
                                    & BitConverter.ToString(serialNumByte) & " " & BitConverter.ToString(passTimeBytes) & " " & (BitConverter.ToInt32(passTimeBytes, 0) / 100).ToString("0.00") & vbNewLine, True, System.Text.Encoding.ASCII)
                            My.Computer.FileSystem.WriteAllText("Exception.log", Now.ToString() & " SerialPortDecoder_DataReceived BytesToRead: " & CType(sender, System.IO.Ports.SerialPort).BytesToRead.ToString & vbNewLine, True, System.Text.Encoding.ASCII)
                            CType(sender, System.IO.Ports.SerialPort).DiscardInBuffer()
                            My.Computer.FileSystem.WriteAllText("Exception.log", Now.ToString() & " SerialPortDecoder_DataReceived Buffer Clear" & vbNewLine, True, System.Text.Encoding.ASCII)
                            Exit Sub
                        End If
                    ' Like the heartbeat code, only the code byte itself is consumed here.
                    Case 170  'セットコード
                        Continue Do
                    Case Else
                        ' Unknown codes are logged and the loop continues with the next byte.
                        My.Computer.FileSystem.WriteAllText("Exception.log", Now.ToString() & " SerialPortDecoder_DataReceived-CmdCodeError" & " cmdCode " _
                                & cmdCode.ToString("X") & vbNewLine, True, System.Text.Encoding.ASCII)
                End Select
            Loop
        Catch ex As Exception
            ' Any exception ends this call. The port stays open and the handler stays attached.
            My.Computer.FileSystem.WriteAllText("Exception.log", Now.ToString() & " SerialPortDecoder_DataReceived " & ex.Message & vbNewLine, True, System.Text.Encoding.ASCII)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' RaceStartコマンド送信
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RaceStartCmdSend()
        SerialPortDecoder.Write("1" + Chr(4) + Chr(1) + "4")
    End Sub

    ''' <summary>
    ''' RaceStopコマンド送信
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RaceStopCmdSend()
        SerialPortDecoder.Write("2" + Chr(3) + "1")
    End Sub
    ''' <summary>
    ''' レース開始処理
    ''' </summary>
    ''' <param name="pEvent"></param>
    ''' <remarks></remarks>
    Public Overrides Sub RaceStart(Optional ByVal pEvent As CEvent = Nothing)
        MyBase.RaceStart(pEvent)
        SetStartTimeForStart()
        ' Emptying the list makes the first read of every tag after the start pass the repeat
        ' filter.
        lastPassTimeList.Clear()
        ' Same stop-then-start pair that SerialConnect sends.
        RaceStopCmdSend()
        RaceStartCmdSend()
    End Sub

    ''' <summary>
    ''' レース開始時の時刻をセットする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetStartTimeForStart()

        ' The start is taken from the PC clock, not the decoder. startTimeInSecond is zero, and
        ' TimeDataProcess measures elapsed time from _startTime.
        startTimeInSecond = 0
        _startTime = Now()
        startTimeStr = Now.ToString("yyyy-MM-dd HH:mm:ss")
        decoderStartTimeSet = True
        TimerTimeDataProcess.Start()
    End Sub

    ''' <summary>
    ''' シリアルポートの接続
    ''' </summary>
    ''' <param name="pComPortName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SerialConnect(ByVal pComPortName As String) As Boolean

        'スタックしたデータをクリアする
        PassDataQClear()

        If SerialPortDecoder.IsOpen Then
            ' Closing first also removes the event handler, so reconnecting never attaches it
            ' twice.
            SerialClose()
        End If
        With SerialPortDecoder
            .BaudRate = 38400
            .Parity = IO.Ports.Parity.None
            .StopBits = IO.Ports.StopBits.One
            .DataBits = 8
            .Handshake = IO.Ports.Handshake.None
            .NewLine = vbCrLf
            .PortName = pComPortName
            .ReadTimeout = 10000
            .RtsEnable = True
        End With

        Try
            SerialPortDecoder.Open()
        Catch ex As System.InvalidOperationException
            Return False
        Catch ex As UnauthorizedAccessException
            MessageBox.Show("Comポートをほかのアプリケーションが使用中です", "info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        Catch ex As System.IO.IOException
            MessageBox.Show("Comポートが見つかりません", "info", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try
        ' The handler is attached only after Open succeeds, so a failed open leaves nothing
        ' subscribed.
        AddHandler SerialPortDecoder.DataReceived, AddressOf SerialPortDecoder_DataReceived
        'データの処理を開始する
        _passDataProgress = True
        ' A new processing thread is created on each successful connect.
        threadPassDataProcess = New System.Threading.Thread(AddressOf PassDataProcess)
        threadPassDataProcess.Start()
        WriteRawDataFile("データ処理を開始しました。")

        RaceStopCmdSend()
        RaceStartCmdSend()

        _DecoderConnected = True

        Return True

    End Function

    ''' <summary>
    ''' デコーダーからの切断
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SerialClose()

        ' Removing the handler first stops new records from being queued while processing shuts
        ' down.
        RemoveHandler SerialPortDecoder.DataReceived, AddressOf SerialPortDecoder_DataReceived

        'データの処理を停止する
        _passDataProgress = False
        If threadPassDataProcess IsNot Nothing Then

            If threadPassDataProcess.IsAlive Then
                ' Blocks the caller until the processing thread returns.
                threadPassDataProcess.Join()
            End If

        End If

        WriteRawDataFile("データ処理を停止しました。")

        SerialPortDecoder.Close()
        _DecoderConnected = False
        decoderStartTimeSet = False

    End Sub

    ''' <summary>
    ''' A read is accepted when the tag's stored time is -1 or the new time is more than 300 raw
    ''' units past it, and only then is the new time stored. Example: with 1000 stored, a read at
    ''' 1300 is rejected because 1300 &lt; 1300 is false, while 1301 is accepted and stored.
    ''' Rejected reads never move the stored time, and any time at or below the stored one is
    ''' rejected.
    ''' </summary>
    Public Function ChkPassTime(ByVal pSerialNum As String, ByVal pPassTime As Integer)
        Dim ret As Boolean = False
        Dim tmpLastT As Integer = lastPassTimeList.GetPassTimeBySerialNum(pSerialNum)
        If tmpLastT = -1 Or tmpLastT + 300 < pPassTime Then
            ret = True
            lastPassTimeList.SetPassTimeBySerialNum(pSerialNum, pPassTime)

        End If

        Return ret
    End Function

    Private Sub TimeDataProcess(sender As Object, e As System.EventArgs)
        ' Milliseconds since the race-start time, rounded to Integer on assignment. Five seconds
        ' after the start this passes about 5000.
        Dim okNow As Integer = (Now() - _startTime).TotalMilliseconds
        ChkTimeOutAll(okNow)
    End Sub

End Class

''' <summary>
''' Holds one pass and is built by both decoder classes before going onto PassDataQ. The typed
''' properties convert strings when they are assigned, so "000" becomes DecoderID 0.
''' </summary>
Public Class PassingDataMylaps
    Private _ReciveDateTime As DateTime
    Public Property ReciveDateTime As DateTime
        Get
            Return _ReciveDateTime
        End Get
        Set(value As DateTime)
            _ReciveDateTime = value
        End Set
    End Property
    Private _DecoderID As Integer
    Public Property DecoderID As Integer
        Get
            Return _DecoderID
        End Get
        Set(value As Integer)
            _DecoderID = value
        End Set
    End Property
    Private _RecordSeqNum As UInteger
    Public Property RecordSeqNum As UInteger
        Get
            Return _RecordSeqNum
        End Get
        Set(value As UInteger)
            _RecordSeqNum = value
        End Set
    End Property
    Private _TransponderNumber As String
    Public Property TransponderNumber As String
        Get
            Return _TransponderNumber
        End Get
        Set(value As String)
            _TransponderNumber = value
        End Set
    End Property
    ''' <summary>
    ''' The unit depends on the builder: the serial class stores the raw time times 10, and the LAN
    ''' class stores the received value times 1000.
    ''' </summary>
    Private _TimeInSeconds As Long
    Public Property TimeInSeconds As Long
        Get
            Return _TimeInSeconds
        End Get
        Set(value As Long)
            _TimeInSeconds = value
        End Set
    End Property
    Private _NumberOfHit As Integer
    Public Property NumberOfHit As Integer
        Get
            Return _NumberOfHit
        End Get
        Set(value As Integer)
            _NumberOfHit = value
        End Set
    End Property
    Private _SignalStrength As Integer
    Public Property SignalStrength As Integer
        Get
            Return _SignalStrength
        End Get
        Set(value As Integer)
            _SignalStrength = value
        End Set
    End Property
    Private _PassingStatus As Integer
    Public Property PassingStatus() As Integer
        Get
            Return _PassingStatus
        End Get
        Set(ByVal value As Integer)
            _PassingStatus = value
        End Set
    End Property
    Private _TransponderCode As String
    Public Property TransponderCode() As String
        Get
            Return _TransponderCode
        End Get
        Set(ByVal value As String)
            _TransponderCode = value
        End Set
    End Property
End Class
