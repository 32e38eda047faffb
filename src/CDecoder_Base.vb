' Keeps the state of a timing session and turns transponder passings into laps, sessions and
' database rows. A worker thread runs PassDataProcess, which drains PassDataQ and, depending on
' _raceStatus, drops each passing, sends it through SetPassData, or moves it to TPCheckQ.
' SetPassData keeps one LapData per transponder in LapDatas, writes session header and detail rows
' inside a database transaction, and fills PassListQ and MarqueeQ for display. RaceStart must set
' the race fields before it switches the status to rsStart. LapDatas and _nowLaps are guarded by
' lapLock, because the timeout checks and RaceStop change them from other threads.
Imports System.Text
Imports System.IO.Ports
Imports System.Threading
Imports System.Collections.Concurrent
Imports System.ComponentModel

Public Class CDecoder_Base

    Public Enum RaceStatusType
        rsStop
        rsStart
        rsFinish
        rsCheck
    End Enum
    Public Enum RaceModeType
        Practice
        Endurance
        LAP
    End Enum
    Public Enum StartModeType
        smStagger
        smFlag
    End Enum
    Public Enum AppModeType
        amPractice
        amRace
    End Enum
    Public Enum RoundCdType
        rcCP
        rcQF
        rcFinal
    End Enum
    'Class Field
    Public ReadOnly Property AppMode() As AppModeType
        Get
            Return _appMode
        End Get
    End Property
    Protected _appMode As AppModeType


    Public ReadOnly Property RaceStatus() As RaceStatusType
        Get
            Return _raceStatus
        End Get
    End Property
    Protected _raceStatus As RaceStatusType

    Public ReadOnly Property RaceMode() As RaceModeType
        Get
            Return _raceMode
        End Get
    End Property
    Protected _raceMode As RaceModeType

    Public ReadOnly Property SartMode() As StartModeType
        Get
            Return _startMode
        End Get
    End Property
    Protected _startMode As StartModeType

    Public ReadOnly Property RaceTime() As Integer
        Get
            Return _raceTime
        End Get
    End Property
    Protected _raceTime As Integer = 0

    Public ReadOnly Property RaceLaps() As Integer
        Get
            Return _raceLaps
        End Get
    End Property
    Protected _raceLaps As Integer = 0

    Protected ReadOnly Property RaceType() As CRaceClass.RaceType
        Get
            Return _raceType
        End Get
    End Property
    Protected _raceType As CRaceClass.RaceType

    Public ReadOnly Property DecoderConnected() As Boolean
        Get
            Return _DecoderConnected
        End Get
    End Property
    Protected _DecoderConnected As Boolean = False

    Public ReadOnly Property NoiseStatStr() As String
        Get
            Return _noiseStatStr
        End Get
    End Property
    Protected _noiseStatStr As String

    ''' <summary>
    ''' Adds one to the highest lap count any transponder has finished, so it gives the lap now
    ''' being run. For example, a leader who has finished 3 laps gives 4.
    ''' </summary>
    Public ReadOnly Property NowLaps() As Integer
        Get
            Return _nowLaps + 1
        End Get
    End Property
    Protected _nowLaps As Integer = 0

    ''' <summary>
    ''' Is set to True after each committed passing and each timeout write. The public setter lets a
    ''' caller clear it once it has taken in the change.
    ''' </summary>
    Public Property DirtyFlg() As Boolean
        Get
            Return _dirtyFlg
        End Get
        Set(ByVal value As Boolean)
            _dirtyFlg = value
        End Set
    End Property
    Protected _dirtyFlg As Boolean = False

    Protected ReadOnly Property EventID() As Integer
        Get
            Return _eventId
        End Get
    End Property
    Protected _eventId As Integer = -1

    Protected ReadOnly Property ClassId() As Integer
        Get
            Return _classId
        End Get
    End Property
    Protected _classId As Integer = -1

    Protected ReadOnly Property RoundCd() As RoundCdType
        Get
            Return _roundCd
        End Get
    End Property
    Protected _roundCd As RoundCdType

    ''' <summary>
    ''' Joins a round prefix with _roundNum. rcQF with round 2 gives "QF2", and rcCP gives the
    ''' prefix "FP". An unlisted code leaves the prefix empty, so only the number is returned.
    ''' </summary>
    Protected ReadOnly Property RoundName() As String
        Get
            Dim lReturn As String = ""
            Select Case _roundCd
                Case RoundCdType.rcCP
                    lReturn = "FP"
                Case RoundCdType.rcQF
                    lReturn = "QF"
                Case RoundCdType.rcFinal
                    lReturn = "Final"
            End Select
            lReturn = lReturn & _roundNum.ToString
            Return lReturn
        End Get
    End Property
    Protected _roundNum As Integer

    Protected ReadOnly Property HeatName() As String
        Get
            Return _heatName
        End Get
    End Property
    Protected _heatName As String = "h0"

    'Structure Raw data queue
    'Mylaps format
    Protected PassDataQ As New ConcurrentQueue(Of PassingDataMylaps)
    ''' <summary>
    ''' All four queues are concurrent because the decoder input and the processing thread work on
    ''' different threads. The Clear helpers below empty a queue by dequeuing until TryDequeue
    ''' returns False.
    ''' </summary>
    Protected StatusDataQMylaps As New ConcurrentQueue(Of StatusDataMylaps)
    Protected TimeDataQMylaps As New ConcurrentQueue(Of TimeDataMylaps)
    Protected SendDataQ As New ConcurrentQueue(Of String)
    Protected Sub PassDataQClear()
        Dim dmy As PassingDataMylaps = Nothing
        Do While PassDataQ.TryDequeue(dmy)
        Loop
    End Sub
    Protected Sub TimeDataQMylapsClear()
        Dim dmy As TimeDataMylaps = Nothing
        Do While TimeDataQMylaps.TryDequeue(dmy)
        Loop
    End Sub
    Protected Sub SendDataQClear()
        Dim dmy As String = Nothing
        Do While SendDataQ.TryDequeue(dmy)
        Loop
    End Sub

    ' check queue
    Public Property TPCheckQ As New Queue(Of PassingDataMylaps)
    ''' <summary>
    ''' These are plain Queue objects. The processing thread fills them and the display side reads
    ''' them.
    ''' </summary>
    Public Property PassListQ As New Queue(Of PassingDataForDisplay)
    Public Property MarqueeQ As New Queue(Of MarqueeData)

    Public ReadOnly Property DBConnectionLap() As Data.SQLite.SQLiteConnection
        Get
            Return mDB.Connection
        End Get
    End Property
    Public mDB As CDatabase
    Public ReadOnly Property DBConnectionNoise() As Data.SQLite.SQLiteConnection
        Get
            Return mNoise.Connection
        End Get
    End Property
    Public mNoise As New CNoiseData
    Protected mLapD As New CLapDaemon
    Public mMTSound As New CMTSound
    Protected mMailSender As CMailSender

    ''' <summary>
    ''' TimerTimeDataProcess is stopped by RaceStop, and TimerSentGetTimeCmd is started by RaceStart
    ''' and stopped by RaceStop.
    ''' </summary>
    Protected DecoderIDMylaps As Integer = 0
    Protected threadPassDataProcess As Thread

    Protected _passDataProgress As Boolean = False

    'timer
    Protected TimerTimeDataProcess As System.Timers.Timer = New Timers.Timer
    Protected TimerStatusDataProcess As System.Timers.Timer = New Timers.Timer
    Protected TimerSentGetTimeCmd As System.Timers.Timer = New Timers.Timer
    Protected TimerWatchDog As System.Timers.Timer = New Timers.Timer
    Protected WatchDogClear As Boolean = False

    'Race Status
    Protected startTimeInSecond As Long
    Protected _startTime As DateTime
    Public ReadOnly Property StartTime() As DateTime
        Get
            Return _startTime
        End Get
    End Property
    Protected startTimeStr As String
    Protected decoderStartTimeSet As Boolean = False
    'myLaps raw data file
    Protected rawDataFileLock As Object = New Object()
    Protected lapLock As Object = New Object()
    Protected rawDataFileName As String
    Protected endMarker As String = Environment.NewLine
    Protected exceptionLogFileName As String
    Protected rawDataFilePrefix As String = "mylaps-raw-data"

    ''' <summary>
    ''' Builds the raw-data and exception-log file names from one timestamp, so the files of a run
    ''' share a suffix. It then removes raw-data files that were last written more than 90 days ago.
    ''' </summary>
    Sub New(ByVal pMode As AppModeType)
        _appMode = pMode
        mDB = New CDatabase(_appMode)
        mMailSender = New CMailSender(mDB)
        Dim lDateTimeStr As String = DateTime.Now.ToString("yyyyMMdd-HHmmss")
        rawDataFileName = Application.StartupPath & String.Format("/raw-data/{0}-{1}.txt", rawDataFilePrefix, lDateTimeStr)
        exceptionLogFileName = Application.StartupPath & String.Format("/Exception{0}.log", lDateTimeStr)

        ' 使わないファイルを削除
        Try
            ' Application.StartupPath is an absolute path, so Path.Combine returns it unchanged
            ' and ignores the current directory. The folder is therefore the raw-data folder under
            ' the startup path.
            Dim rawDataDir = IO.Path.Combine(IO.Directory.GetCurrentDirectory, IO.Path.GetDirectoryName(rawDataFileName))
            If (Not IO.Directory.Exists(rawDataDir)) Then
                IO.Directory.CreateDirectory(rawDataDir)
            End If

            Dim rawDataFiles = IO.Directory.GetFiles(rawDataDir, rawDataFilePrefix + "*.txt")
            Dim dtNow = DateTime.Now
            For Each f In rawDataFiles
                Dim info = New IO.FileInfo(f)
                Dim modifiedTime = info.LastWriteTime
                If ((dtNow - modifiedTime).TotalDays > 90) Then
                    info.Delete()
                End If
            Next

        Catch ex As Exception
        End Try

    End Sub

    Public Sub DBOpen()
        mDB.OpenDB()
        mNoise.OpenDB()
        Return
    End Sub
    Public Sub DBClose()
        mDB.CloseDB()
        mNoise.CloseDB()
        Return
    End Sub
    Public Sub DBDeleteAllLapData()
        mDB.DeleteAllLapData()
    End Sub
    Public Sub DeleteLapDataEarlier(ByVal pMonth As Integer)
        mDB.DeleteLapDataEarlier(pMonth)
    End Sub
    Public Sub DBBackupLapData()
        mDB.BackupLapData()
    End Sub
    Public Sub DBDeleteAllNoiseData()
        mNoise.DeleteAllNoiseData()
    End Sub
    Public Sub DBBackupNoiseData()
        mNoise.BackupNoiseData()
    End Sub


    'Pass data process
    Protected Sub PassDataProcess()

        ' Runs on threadPassDataProcess until _passDataProgress becomes False. The raw-data file
        ' gets a start line and an exit line around the loop. The loop sleeps 1 ms between polls
        ' so an empty queue does not keep a core busy.
        Dim dmy As PassingDataMylaps
        Dim ldat As PassingDataMylaps
        WriteRawDataFile("PassDataProcess Start")
        Do While _passDataProgress
            Try
                Select Case _raceStatus
                    Case CDecoder_Base.RaceStatusType.rsStop
                        ' While stopped, passings are discarded. The outer loop repeats the clear
                        ' until the queue stays empty, which also removes items enqueued during
                        ' the clear.
                        Do While PassDataQ.Count > 0
                            PassDataQClear()
                        Loop
                    Case CDecoder_Base.RaceStatusType.rsStart, CDecoder_Base.RaceStatusType.rsFinish
                        ' Laps are changed under lapLock, as RaceStart, RaceStop and the timeout
                        ' checks change them on other threads.
                        SyncLock lapLock
                            Do While PassDataQ.Count > 0
                                ' TryDequeue can fail if the queue was emptied after Count was
                                ' read, so the inner loop leaves instead of using a stale item.
                                If Not PassDataQ.TryDequeue(dmy) Then Exit Do
                                ldat = dmy
                                SetPassData(ldat.ReciveDateTime.ToString("yyyy-MM-dd HH:mm:ss.fff") _
                                            , ldat.TransponderNumber _
                                            , ldat.TimeInSeconds _
                                            , ldat.NumberOfHit _
                                            , ldat.SignalStrength _
                                            , EventID _
                                            , ClassId _
                                            , _roundCd _
                                            , _roundNum _
                                            , HeatName)
                            Loop
                        End SyncLock
                    ' In check mode passings skip lap processing and are copied into TPCheckQ,
                    ' which RaceTPChk empties before switching to this mode.
                    Case CDecoder_Base.RaceStatusType.rsCheck
                        Do While PassDataQ.Count > 0
                            If Not PassDataQ.TryDequeue(dmy) Then Exit Do
                            TPCheckQ.Enqueue(dmy)
                        Loop
                End Select
            Catch ex As Exception
                ' An exception from SetPassData ends the current batch. It is logged here, and the
                ' loop goes on polling with the next passings.
                PostExceptionLog("CDecoder.PassDataProcess", ex.Message)
            End Try
            Thread.Sleep(1)
        Loop
        WriteRawDataFile("PassDataProcess Exit")
    End Sub

    ''' <summary>
    ''' Closes all open sessions both before and after the status changes to rsStop. The second call
    ''' closes any session that a passing opened between the first call and the status change.
    ''' </summary>
    Public Sub RaceStop()
        ChkTimeOutForce()
        _raceStatus = CDecoder_Base.RaceStatusType.rsStop
        TimerTimeDataProcess.Stop()
        mMailSender.MailTimerStop()
        TimerSentGetTimeCmd.Stop()
        ChkTimeOutForce()
    End Sub

    ''' <summary>
    ''' With pEvent given, the race fields are copied from the event. Without it, a Practice session
    ''' with stagger start and zero event, class and round is set up. The race fields and the
    ''' cleared lap table must be in place before _raceStatus becomes rsStart, because
    ''' PassDataProcess starts processing passings only at that status.
    ''' </summary>
    Public Overridable Sub RaceStart(Optional pEvent As CEvent = Nothing)

        If Not IsNothing(pEvent) Then
            _eventId = pEvent.EventID
            _classId = pEvent.RaceIdentify.ClassID
            _roundCd = pEvent.RaceIdentify.RoundCD
            _roundNum = pEvent.RaceIdentify.RoundNum
            _heatName = pEvent.RaceIdentify.HeatName
            _startMode = pEvent.CurrentStartMode
            _raceMode = pEvent.CurrentRaceMode
            _raceTime = pEvent.CurrentRaceTime
            _raceLaps = pEvent.CurrentRaceLap
            _raceType = pEvent.CurrentRaceType
        Else
            _eventId = 0
            _classId = 0
            _roundCd = RoundCdType.rcCP
            _roundNum = 0
            _heatName = "H0"
            _startMode = StartModeType.smStagger
            _raceMode = RaceModeType.Practice
            _raceTime = 0
            _raceLaps = 0
        End If
        SyncLock lapLock
            LapDatas.Clear()
            _nowLaps = 0
        End SyncLock
        'Clear Queue and Start other timers
        PassDataQClear()
        TimeDataQMylapsClear()
        ' The mail timer runs only in Practice mode, which matches the timeout paths that queue
        ' lap mail only for Practice sessions.
        If _raceMode = RaceModeType.Practice Then
            mMailSender.MailTimerStart()
        End If
        TimerSentGetTimeCmd.Start()
        ' Change status to start
        _raceStatus = CDecoder_Base.RaceStatusType.rsStart
        Return
    End Sub
    Private Sub RaceGoal()
        'Change status to Goal
        _raceStatus = CDecoder_Base.RaceStatusType.rsFinish
        Return
    End Sub
    ''' <summary>
    ''' Empties TPCheckQ first, so after the switch it holds only passings that arrived in check
    ''' mode.
    ''' </summary>
    Public Sub RaceTPChk()
        TPCheckQ.Clear()
        _raceStatus = CDecoder_Base.RaceStatusType.rsCheck
        Return
    End Sub

    'My laps raw data file output
    Private Function CreateDateTimeString(Optional ByVal format As String = "yyyy-MM-dd HH:mm:ss.fff") As String
        Return DateTime.Now.ToString(format)
    End Function

    ''' <summary>
    ''' rawDataFileLock serialises appends from several threads. Each line is a timestamp, a tab,
    ''' the text and endMarker. A write failure is logged and is not raised to the caller.
    ''' </summary>
    Protected Sub WriteRawDataFile(ByVal pStringData As String)
        SyncLock rawDataFileLock
            Dim str As String = CreateDateTimeString("yyyy-MM-dd HH:mm:ss.fff") & vbTab & pStringData & endMarker
            Try
                System.IO.File.AppendAllText(rawDataFileName, str, Encoding.UTF8)
            Catch ex As Exception
                PostExceptionLog("WriteRawDataFile", ex.Message)
            End Try
        End SyncLock
    End Sub

    'Lap mail
    Public Function LapMailNow(pSessionID As Integer)
        Return mMailSender.LapMailNow(pSessionID)
    End Function
    'exeption log
    Public Sub PostExceptionLog(ByVal pFunctionName As String, ByVal pErrorMsg As String)
        ' Appends one ASCII line to "Exception.log", which is resolved against the current
        ' directory.
        My.Computer.FileSystem.WriteAllText("Exception.log", Now.ToString & " " & pFunctionName & " " & pErrorMsg & vbCrLf, True, Encoding.ASCII)
    End Sub

    ''' <summary>
    ''' Counts and closes the sessions whose last passing is more than lapMax seconds before
    ''' pNowTime. The setting is scaled by 1000 to match the millisecond pass times. lcnt also
    ''' counts entries that are already closed, since a lastPassTime of 0 makes the gap equal to
    ''' pNowTime.
    ''' </summary>
    Public Function ChkTimeOutAll(ByVal pNowTime As Long) As Integer
        Dim item As LapData
        Dim i As Integer
        Dim lcnt As Integer = 0

        SyncLock lapLock
            For i = 0 To LapDatas.Count - 1
                item = LapDatas(i)
                If (pNowTime - item.lastPassTime) > My.Settings.lapMax * 1000 Then
                    lcnt += 1
                    ' タイムアウト処理（まだ、破棄されていない場合のみ）
                    ' （1）データベース更新
                    If item.lastPassTime <> 0 Then
                        item.runFlg = 0 'Stop timer
                        mDB.TrStart()
                        mDB.UpdateSessionH(item)
                        mDB.TrCommit()
                        ' Mail, lap-daemon hand-off and the reset of lastPassTime happen only in
                        ' Practice. In other modes lastPassTime stays, so every later call that
                        ' finds the same entry timed out updates its header again and sets
                        ' _dirtyFlg.
                        If _raceMode = RaceModeType.Practice Then
                            ' （2）メールを送る（再送信を使用するため、E_Mail_Send_Queue にセットする。）
                            If My.Settings.lapMail Then
                                mMailSender.SetMailQ(item.sessionID)
                            End If
                            ' （3）ラップデーモンへデータを渡す
                            If My.Settings.enableLapD = True Then
                                With item
                                    mLapD.PutLapDataH(.sessionID, .TPNum, .sessionStartTime, .sessionTime, .laps, .bestLap, .bestLapAt)
                                End With
                            End If
                            item.lastPassTime = 0
                        End If
                        _dirtyFlg = True
                    End If
                End If
            Next
        End SyncLock
        Return lcnt
    End Function
    ''' <summary>
    ''' Closes every open session whatever the elapsed time, with the same steps as a Practice
    ''' timeout. Mail and the lap daemon are used in every race mode here.
    ''' </summary>
    Public Sub ChkTimeOutForce()
        Dim item As LapData
        Dim i As Integer

        SyncLock lapLock
            For i = 0 To LapDatas.Count - 1
                item = LapDatas(i)
                ' タイムアウト処理（まだ、破棄されていない場合のみ）
                ' （1）データベース更新
                If item.lastPassTime <> 0 Then
                    item.runFlg = 0 'Stop timer
                    mDB.TrStart()
                    mDB.UpdateSessionH(item)
                    mDB.TrCommit()

                    ' （2）メールを送る（再送信を使用するため、E_Mail_Send_Queue にセットする。）
                    If My.Settings.lapMail Then
                        mMailSender.SetMailQ(item.sessionID)
                    End If
                    ' （3）ラップデーモンへデータを渡す
                    If My.Settings.enableLapD = True Then
                        With item
                            mLapD.PutLapDataH(.sessionID, .TPNum, .sessionStartTime, .sessionTime, .laps, .bestLap, .bestLapAt)
                        End With
                    End If
                    ' 値クリア（（1）～（無限ループ防止（deleteFlgではなく、last_pass_time を０クリアする））
                    item.lastPassTime = 0
                End If
            Next
        End SyncLock
    End Sub

    'Sound Play
    Private Sub PlaySoundAndMarquee(ByVal pLapData As LapData, ByVal pErrFlg As Boolean)

        ' Looks up the driver for the lap, then queues a display row and a sound, plus a marquee
        ' message for each condition met. Several messages can be queued for one passing.
        Dim lDriverName As String = ""
        Dim lClassName As String = ""
        Dim lCarNum As String = ""
        Dim lCarNumInput As Integer = 0
        Dim lSecretFlg As Boolean = False
        Dim lPassDataForDisplay As PassingDataForDisplay
        Dim lMessage As MarqueeData

        ' Only the Practice lookup can return a secret flag. The race branch forces it to False,
        ' so race passings are never hidden.
        If Me.AppMode = AppModeType.amPractice Then
            mDB.GetDriverInfoPractice(pLapData.TPNum.ToString, lDriverName, lClassName, lCarNum, lSecretFlg)
        ElseIf Me.AppMode = AppModeType.amRace Then
            mDB.GetDriverInfoRace(pLapData.eventID,
                                  pLapData.TPNum.ToString,
                                  _classId,
                                  pLapData.heatName,
                                  pLapData.roundCd,
                                  pLapData.roundNum,
                                  lDriverName,
                                  lClassName,
                                  lCarNum,
                                  lCarNumInput)
            lSecretFlg = False
        End If

        ' A secret driver in secret mode returns before anything is queued, so neither display,
        ' sound nor marquee is produced.
        If lSecretFlg And My.Settings.secretMode Then Return

        lPassDataForDisplay = New PassingDataForDisplay
        lPassDataForDisplay.driverName = lDriverName
        lPassDataForDisplay.className = lClassName
        lPassDataForDisplay.lapTime = pLapData.lapTime / 1000
        ' Only the race lookup is given lCarNumInput, so a Practice passing shows 0 here.
        lPassDataForDisplay.carNum = lCarNumInput
        lPassDataForDisplay.tpn = pLapData.TPNum.ToString
        PassListQ.Enqueue(lPassDataForDisplay)
        ' The lap time is in milliseconds. Dividing by 1000 with format "0.000" reads 34567 as
        ' "34.567".
        If My.Settings.timeRead Then
            mMTSound.SetTimeSoundQ((pLapData.lapTime / 1000).ToString("0.000"))
        Else
            mMTSound.PlayPassSound()
        End If
        If pErrFlg Then
            lMessage = New MarqueeData
            lMessage.color = Drawing.Color.Red
            lMessage.messageStr = My.Resources.CDecoder1 & " " & lDriverName & " " & (pLapData.lapTime / 1000).ToString("0.000")
            MarqueeQ.Enqueue(lMessage)
        End If
        ' A lap that equals the best lap is announced from lap 2 on. On lap 1 the first valid lap
        ' would always be the best.
        If pLapData.bestLap = pLapData.lapTime And pLapData.laps > 1 Then
            lMessage = New MarqueeData
            lMessage.color = Drawing.Color.Yellow
            lMessage.messageStr = My.Resources.CDecoder2 & " " & lDriverName & " " & (pLapData.lapTime / 1000).ToString("0.000")
            MarqueeQ.Enqueue(lMessage)
        End If
        If pLapData.laps > 0 Then
            ' Flags a lap more than 10% slower than the session average. For example, sessionTime
            ' 60000 over 2 laps averages 30000, so the limit is 33000 and a 34000 lap is flagged.
            If (pLapData.sessionTime / pLapData.laps * 1.1) < pLapData.lapTime Then
                lMessage = New MarqueeData
                lMessage.color = Drawing.Color.Pink
                lMessage.messageStr = My.Resources.CDecoder3 & " " & lDriverName & " " & (pLapData.lapTime / 1000).ToString("0.000")
                MarqueeQ.Enqueue(lMessage)
            End If
        End If
        ' A passing with laps 0 is the start of a session, which happens on the first
        ' stagger-start passing or when the flag-start first lap is ignored.
        If pLapData.laps = 0 Then
            lMessage = New MarqueeData
            lMessage.color = System.Drawing.Color.LimeGreen
            lMessage.messageStr = My.Resources.CDecoder4 & " " & lDriverName
            MarqueeQ.Enqueue(lMessage)
        End If
        If pLapData.goalFlg = 1 Then
            lMessage = New MarqueeData
            lMessage.color = System.Drawing.Color.LimeGreen
            lMessage.messageStr = My.Resources.CDecoder5 & " " & lDriverName
            MarqueeQ.Enqueue(lMessage)
        End If
        Return
    End Sub
    ''' <summary>
    ''' Holds one LapData per transponder for the current race. RaceStart clears it, and every
    ''' access in this class is under lapLock, with SetPassData reached from PassDataProcess inside
    ''' that lock.
    ''' </summary>
    Private LapDatas As New List(Of LapData)
    ''' <summary>
    ''' Turns one passing into lap state for its transponder and writes it. The steps are: find or
    ''' create the LapData, close a timed-out Practice session, start a new session or count a lap,
    ''' then validate it. After that it updates the best and consistency figures, writes the detail
    ''' row and header, checks the goal, and queues sound and display. All writes share one
    ''' transaction that is committed at the end or rolled back on error.
    ''' </summary>
    Public Sub SetPassData(ByVal pPassRecTime As String, ByVal pTPnum As String, ByVal pPassTime As Long, ByVal pNumOfHit As Integer, ByVal pSigStrength As Integer, _
                           ByVal pEventID As Integer, ByVal pClassID As Integer, ByVal pRoundCD As Integer, ByVal pRoundNum As Integer, ByVal pHeatName As String)

        Dim lLapData As LapData
        Dim lErrFlg As Boolean = False

        ' Save to database
        mDB.TrStart()
        Try

            'Get Laps infomation by Passing TP.
            TPNumToFind = pTPnum
            ' FindTP reads the shared TPNumToFind field. The assignment and the lookup must
            ' therefore not interleave with another call, which the lapLock held by
            ' PassDataProcess prevents.
            lLapData = LapDatas.Find(AddressOf FindTP)

            ' A transponder seen for the first time gets an entry carrying the race identity
            ' passed in. Its lastPassTime is 0, so the session-start branch below runs for it.
            If lLapData Is Nothing Then
                lLapData = New LapData
                lLapData.TPNum = pTPnum
                lLapData.eventID = pEventID
                lLapData.classID = pClassID
                lLapData.roundCd = pRoundCD
                lLapData.roundNum = pRoundNum
                lLapData.heatName = pHeatName
                LapDatas.Add(lLapData)
            End If

            ' Outside Practice, a transponder that has reached its goal is ignored. Its later
            ' passings write nothing and are not shown.
            If _raceMode = RaceModeType.Practice Or lLapData.goalFlg = 0 Then

                'Start timer
                lLapData.runFlg = 1

                If _raceMode = RaceModeType.Practice Then
                    'delete over timeout laps
                    If (pPassTime - lLapData.lastPassTime) > My.Settings.lapMax * 1000 Then
                        If lLapData.lastPassTime <> 0 Then
                            lLapData.runFlg = 0  ' Stop timer
                            mDB.UpdateSessionH(lLapData)
                            ' （2）メールを送る（再送信を使用するため、E_Mail_Send_Queue にセットする。）
                            If My.Settings.lapMail Then
                                mMailSender.SetMailQ(lLapData.sessionID)
                            End If
                            ' （3）ラップデーモンへデータを渡す
                            If My.Settings.enableLapD = True Then
                                With lLapData
                                    mLapD.PutLapDataH(.sessionID, .TPNum, .sessionStartTime, .sessionTime, .laps, .bestLap, .bestLapAt)
                                End With
                            End If
                            lLapData.lastPassTime = 0
                        End If
                    End If
                End If

                '(データベースに無いラップの場合、セッションスタート）
                If lLapData.lastPassTime = 0 Then
                    lLapData.lapTime = 0
                    If _startMode = StartModeType.smStagger Then
                        lLapData.sessionStartTime = pPassTime
                        lLapData.sessionStartTimeStr = pPassRecTime
                    Else
                        lLapData.sessionStartTime = startTimeInSecond
                        lLapData.sessionStartTimeStr = startTimeStr
                    End If
                    lLapData.laps = 0
                    lLapData.sessionID = mDB.GetSeq("session_id")
                    lLapData.bestLap = 999999
                    lLapData.bestLapAt = 0
                    lLapData.contBestLap = 999999
                    lLapData.contBestLapAt = 0
                    lLapData.contBestLap1 = 999999
                    lLapData.contBestLap2 = 999999
                    lLapData.contBestLap3 = 999999
                    lLapData.cont2BestLap = 999999
                    lLapData.cont2BestLapAt = 0
                    lLapData.cont2BestLap1 = 999999
                    lLapData.cont2BestLap2 = 999999
                    lLapData.errorCnt = 0
                    lLapData.goalFlg = 0
                    lLapData.runFlg = 1
                    ' With flag start and the first lap counted, a start row is written at the
                    ' flag time and the first lap runs from the flag. For example, flag at 0 and a
                    ' passing at 42000 give lap 1 of 42000. With the first lap ignored, only the
                    ' gap is kept in lap0Time and laps stays 0.
                    If _startMode = StartModeType.smFlag Then
                        If My.Settings.ignoreFirstLapWhenFlagStart Then
                            lLapData.lap0Time = pPassTime - startTimeInSecond
                        Else
                            mDB.WriteSessionH(lLapData)
                            mDB.WriteSessionD(pTPnum, lLapData.sessionID, startTimeStr, startTimeInSecond, 999, 99, 0, 0, 0, False)
                            lLapData.lastPassTime = startTimeInSecond
                            lLapData.sessionTime = 0
                            lLapData.lapTime = pPassTime - lLapData.lastPassTime
                            lLapData.lastLapTime = lLapData.lapTime
                            lLapData.firstLapTime = lLapData.lapTime
                            lLapData.laps = lLapData.laps + 1
                            If lLapData.laps > _nowLaps Then
                                _nowLaps = lLapData.laps
                            End If
                        End If
                    End If

                    '(既存ラップの場合）
                Else
                    'Set firstLapTime
                    If lLapData.laps = 1 Then
                        lLapData.firstLapTime = lLapData.lapTime
                    End If

                    'Not lapTime set in write session-D becase of customer request
                    lLapData.lapTime = pPassTime - lLapData.lastPassTime
                    If lLapData.lapTime < 0 Then lLapData.lapTime = lLapData.lapTime + 86400000 'midnight
                    'Laps time set in flag start mode
                    If _startMode = StartModeType.smFlag And _raceType = CRaceClass.RaceType.LapAndTime And lLapData.laps = 0 Then
                        lLapData.lapTime = lLapData.lapTime + lLapData.lap0Time
                    End If

                    lLapData.laps = lLapData.laps + 1
                    If lLapData.laps > _nowLaps Then
                        _nowLaps = lLapData.laps
                    End If
                End If
                lLapData.lastLapTime = lLapData.lapTime

                'Lap Check
                If _startMode = StartModeType.smFlag And Not My.Settings.ignoreFirstLapWhenFlagStart Then
                    If lLapData.laps > 1 And lLapData.lapTime < My.Settings.lapMin * 1000 Then
                        lErrFlg = True
                        lLapData.errorCnt = lLapData.errorCnt + 1
                    End If
                Else
                    If lLapData.laps > 0 And lLapData.lapTime < My.Settings.lapMin * 1000 Then
                        lErrFlg = True
                        lLapData.errorCnt = lLapData.errorCnt + 1
                    End If
                End If

                'BestLap set
                If Not (_startMode = StartModeType.smFlag And My.Settings.ignoreFirstLapWhenFlagStart = False And lLapData.laps = 1) Then
                    If lLapData.lapTime <> 0 And lLapData.bestLap > lLapData.lapTime And lErrFlg = False Then
                        lLapData.bestLap = lLapData.lapTime
                        lLapData.bestLapAt = lLapData.laps
                    End If
                End If

                'Set ContistencyBestLap 
                If _startMode = StartModeType.smFlag And My.Settings.ignoreFirstLapWhenFlagStart = False Then
                    If lLapData.laps > 1 Then
                        lLapData.contBestLap3 = lLapData.contBestLap2
                        lLapData.contBestLap2 = lLapData.contBestLap1
                        If lErrFlg = False Then
                            lLapData.contBestLap1 = lLapData.lapTime
                        Else
                            lLapData.contBestLap1 = lLapData.lapTime + 999999
                        End If
                        If lLapData.contBestLap > (lLapData.contBestLap1 + lLapData.contBestLap2 + lLapData.contBestLap3) / 3 Then
                            lLapData.contBestLap = CInt((lLapData.contBestLap1 + lLapData.contBestLap2 + lLapData.contBestLap3) / 3)
                            lLapData.contBestLapAt = lLapData.laps - 2
                        End If
                    End If
                Else
                    If lLapData.laps > 0 Then
                        lLapData.contBestLap3 = lLapData.contBestLap2
                        lLapData.contBestLap2 = lLapData.contBestLap1
                        If lErrFlg = False Then
                            lLapData.contBestLap1 = lLapData.lapTime
                        Else
                            lLapData.contBestLap1 = lLapData.lapTime + 999999
                        End If
                        If lLapData.contBestLap > (lLapData.contBestLap1 + lLapData.contBestLap2 + lLapData.contBestLap3) / 3 Then
                            lLapData.contBestLap = CInt((lLapData.contBestLap1 + lLapData.contBestLap2 + lLapData.contBestLap3) / 3)
                            lLapData.contBestLapAt = lLapData.laps - 2
                        End If
                    End If
                End If

                'Set Cont2istencyBestLap 
                If _startMode = StartModeType.smFlag And My.Settings.ignoreFirstLapWhenFlagStart = False Then
                    If lLapData.laps > 1 Then
                        lLapData.cont2BestLap2 = lLapData.cont2BestLap1
                        If lErrFlg = False Then
                            lLapData.cont2BestLap1 = lLapData.lapTime
                        Else
                            lLapData.cont2BestLap1 = lLapData.lapTime + 999999
                        End If
                        If lLapData.cont2BestLap > (lLapData.cont2BestLap1 + lLapData.cont2BestLap2) / 2 Then
                            lLapData.cont2BestLap = CInt((lLapData.cont2BestLap1 + lLapData.cont2BestLap2) / 2)
                            lLapData.cont2BestLapAt = lLapData.laps - 1
                        End If
                    End If
                Else
                    If lLapData.laps > 0 Then
                        lLapData.cont2BestLap2 = lLapData.cont2BestLap1
                        If lErrFlg = False Then
                            lLapData.cont2BestLap1 = lLapData.lapTime
                        Else
                            lLapData.cont2BestLap1 = lLapData.lapTime + 999999
                        End If
                        If lLapData.cont2BestLap > (lLapData.cont2BestLap1 + lLapData.cont2BestLap2) / 2 Then
                            lLapData.cont2BestLap = CInt((lLapData.cont2BestLap1 + lLapData.cont2BestLap2) / 2)
                            lLapData.cont2BestLapAt = lLapData.laps - 1
                        End If
                    End If
                End If

                'Set Session Time
                lLapData.lastPassTime = pPassTime
                ' The session time runs from sessionStartTime, with the same midnight wrap. AveLap
                ' leaves out error laps from the divisor, so 90000 ms over 3 laps with 1 error
                ' gives 45000. When no valid lap exists it holds the 999999 marker.
                lLapData.sessionTime = pPassTime - lLapData.sessionStartTime
                If lLapData.sessionTime < 0 Then lLapData.sessionTime = lLapData.sessionTime + 86400000    'midnight
                If lLapData.laps > 0 And (lLapData.laps - lLapData.errorCnt) <> 0 Then
                    lLapData.AveLap = CInt(lLapData.sessionTime / (lLapData.laps - lLapData.errorCnt))
                Else
                    lLapData.AveLap = 999999
                End If

                ' Save pass data to dataBase.
                mDB.WriteSessionD(pTPnum, lLapData.sessionID, pPassRecTime, pPassTime, pNumOfHit, pSigStrength, lLapData.lapTime, lLapData.laps, lLapData.sessionTime, lErrFlg)

                'Check goal and set status
                Select Case _raceMode
                    ' In Endurance, _raceTime is scaled by 60000 against millisecond session
                    ' times, so it is read as minutes. The goal is reached on the first valid
                    ' passing at or past that time.
                    Case RaceModeType.Endurance
                        If lLapData.sessionTime >= _raceTime * 1000 * 60 And lErrFlg = False Then
                            lLapData.goalFlg = 1
                        End If
                    Case RaceModeType.LAP
                        Select Case _startMode
                            ' With stagger start each transponder finishes on its own lap count.
                            Case StartModeType.smStagger
                                If lLapData.laps >= _raceLaps Then
                                    lLapData.goalFlg = 1
                                End If
                            Case StartModeType.smFlag
                                ' With flag start the first transponder to reach _raceLaps
                                ' finishes the race. From then on the rsFinish status gives every
                                ' later passing the goal flag, so each other transponder finishes
                                ' on its next passing.
                                If lLapData.laps >= _raceLaps Then
                                    _raceStatus = CDecoder_Base.RaceStatusType.rsFinish
                                End If
                                If _raceStatus = RaceStatusType.rsFinish Then
                                    lLapData.goalFlg = 1
                                End If
                        End Select
                End Select

                ' Save to database
                If lLapData.laps = 0 Then
                    mDB.WriteSessionH(lLapData)
                Else
                    If lLapData.goalFlg = 1 Then lLapData.runFlg = 0  'Stop timer
                    mDB.UpdateSessionH(lLapData)
                End If

                ' 音声とマーキー
                PlaySoundAndMarquee(lLapData, lErrFlg)

                ' ラップデーモンへデータを渡す
                If My.Settings.enableLapD = True Then
                    With lLapData
                        mLapD.PutLapDataD(.sessionID, .TPNum, .lastPassTime, .sessionTime, .laps, .lapTime, lErrFlg)
                    End With
                End If
            End If
        Catch ex As Exception
            ' A failed passing leaves none of its writes behind, nor the transaction open.
            mDB.TrRollback()
            Throw
        End Try
        mDB.TrCommit()
        _dirtyFlg = True

    End Sub
    ''' <summary>
    ''' Holds the transponder number FindTP matches against, because List.Find takes a predicate
    ''' with no extra argument. Only SetPassData sets it, right before the lookup.
    ''' </summary>
    Dim TPNumToFind As String
    ''' <summary>
    ''' Matches by plain string equality, so the same number with different formatting, such as
    ''' leading zeros, counts as a different transponder.
    ''' </summary>
    Private Function FindTP(pLap As LapData) As Boolean
        If pLap.TPNum = TPNumToFind Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
