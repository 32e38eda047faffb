' Produces the timing audio: lap readouts joined from two WAV files in memory, plus fixed clips
' for start, pass, beep, horns, track open, time-up and minutes-to-go. Readouts flow from
' SetSoundQ through the list to PlaySound on the permanent thread. Most one-off sounds get a
' short-lived thread each, while PlayTrackOpen and PlayStartHorn3CountDown play on the caller's
' thread. Every clip except pass.wav goes through PlayerCommon under its lock, so those clips play
' one after another instead of overlapping. _NowPlay marks a playback in progress, and CMTSound
' reads it through NowPlay to mute other requests.
Option Strict On
Imports System.IO
Imports System.Media
Imports System.Threading

''' <summary>
''' Plays queued lap-time readouts on a permanent background thread, plus one-off sounds. Files
''' are looked up under "wave/" relative to the working directory. A missing file plays nothing
''' and raises no error.
''' </summary>
Public Class CTimeSound
    Private PlayerCommon As New SoundPlayer
    Private PlayerPass As New SoundPlayer
    Private SoundList As New List(Of String)
    Private Lang As String
    ''' <summary>
    ''' Created with the instance and started in New only after pass.wav is loaded; as a background
    ''' thread it does not keep the process alive.
    ''' </summary>
    Private PlaySoundThread As New Threading.Thread(AddressOf Me.PlaySoundT)

    ''' <summary>
    ''' Written by whichever thread is playing: True when a clip starts, False when it ends.
    ''' </summary>
    Private _NowPlay As Boolean = False
    ReadOnly Property NowPlay As Boolean
        Get
            Return _NowPlay
        End Get
    End Property

    Public Sub New()
        LoadSoundFile()
        PlaySoundThread.IsBackground = True
        PlaySoundThread.Start()
    End Sub

    ''' <summary>
    ''' pass.wav is loaded here, and again before each play (Mono's SoundPlayer sounds a loaded
    ''' file on its first play only). If the file is absent at construction, IsLoadCompleted
    ''' stays False and the pass sound never plays.
    ''' </summary>
    Private Sub LoadSoundFile()
        Dim soundFilePass As String
        soundFilePass = "wave/pass.wav"
        If System.IO.File.Exists(soundFilePass) Then
            PlayerPass.SoundLocation = soundFilePass
            PlayerPass.Load()
        End If
    End Sub

    Public Sub SetSoundQ(pSoundString As String)
        ' Adds only while the count is at most 5, so the queue holds up to 6 readouts and
        ' later ones are dropped.
        ' The permanent thread removes from the list, so both change it under its lock.
        SyncLock SoundList
            If SoundList.Count <= 5 Then
                SoundList.Add(pSoundString)
            End If
        End SyncLock
    End Sub

    Public Sub PlayPassSound()
        Dim WorkThread As New Threading.Thread(AddressOf Me.PlayPassSoundT)
        WorkThread.IsBackground = True
        WorkThread.Start()
    End Sub
    Public Sub PlayPassSoundT()
        _NowPlay = True
        ' After construction PlayerPass is used only here, so the pass sound takes no lock and can
        ' sound over a clip on PlayerCommon.
        If PlayerPass.IsLoadCompleted Then
            PlayerPass.SoundLocation = PlayerPass.SoundLocation
            PlayerPass.Load()
            PlayerPass.PlaySync()
        End If
        _NowPlay = False
    End Sub

    Public Sub PlayBeepSound()
        Dim WorkThread As New Threading.Thread(AddressOf Me.PlayBeepSoundT)
        WorkThread.IsBackground = True
        WorkThread.Start()
    End Sub
    Public Sub PlayBeepSoundT()
        _NowPlay = True
        Dim soundFilePass As String
        soundFilePass = "wave/beep.wav"
        If System.IO.File.Exists(soundFilePass) Then
            ' Holding the lock through PlaySync makes any other PlayerCommon clip, including a
            ' readout, wait until this one has finished.
            SyncLock PlayerCommon
                PlayerCommon.SoundLocation = soundFilePass
                PlayerCommon.Load()
                PlayerCommon.PlaySync()
            End SyncLock
        End If
        _NowPlay = False
    End Sub

    Public Sub PlayStartSound()
        Dim WorkThread As New Threading.Thread(AddressOf Me.PlayStartSoundT)
        WorkThread.IsBackground = True
        WorkThread.Start()
    End Sub

    Public Sub PlayStartSoundT()
        _NowPlay = True
        Lang = My.Settings.timeReadLang.ToString

        Dim soundFilePass As String
        soundFilePass = "wave/" & Lang & "/start.wav"
        If System.IO.File.Exists(soundFilePass) Then
            SyncLock PlayerCommon
                PlayerCommon.SoundLocation = soundFilePass
                PlayerCommon.Load()
                PlayerCommon.PlaySync()
            End SyncLock
        End If
        _NowPlay = False
    End Sub

    ''' <summary>
    ''' Runs on the caller's thread, which blocks for any wait on the lock plus the whole clip.
    ''' </summary>
    Public Sub PlayTrackOpen()
        _NowPlay = True
        Dim soundFilePass As String
        soundFilePass = "wave/TrackOpen.wav"
        If System.IO.File.Exists(soundFilePass) Then
            SyncLock PlayerCommon
                PlayerCommon.SoundLocation = soundFilePass
                PlayerCommon.Load()
                PlayerCommon.PlaySync()
            End SyncLock
        End If
        _NowPlay = False
    End Sub

    Public Sub PlayStartHorn()
        Dim WorkThread As New Threading.Thread(AddressOf Me.PlayStartHornT)
        WorkThread.IsBackground = True
        WorkThread.Start()
    End Sub
    Public Sub PlayStartHorn2()
        Dim WorkThread As New Threading.Thread(AddressOf Me.PlayStartHornT2)
        WorkThread.IsBackground = True
        WorkThread.Start()
    End Sub
    Public Sub PlayStartHorn3()
        Dim WorkThread As New Threading.Thread(AddressOf Me.PlayStartHornT3)
        WorkThread.IsBackground = True
        WorkThread.Start()
    End Sub
    ''' <summary>
    ''' Synchronous like PlayTrackOpen; CMTSound calls it only after Mute has cleared.
    ''' </summary>
    Public Sub PlayStartHorn3CountDown()
        _NowPlay = True
        Dim soundFilePass As String

        soundFilePass = "wave/start3countdown.wav"
        If System.IO.File.Exists(soundFilePass) Then
            SyncLock PlayerCommon
                PlayerCommon.SoundLocation = soundFilePass
                PlayerCommon.Load()
                PlayerCommon.PlaySync()
            End SyncLock
        End If
        _NowPlay = False
    End Sub
    Private Sub PlayStartHornT()
        _NowPlay = True
        Dim soundFilePass As String

        soundFilePass = "wave/start.wav"
        If System.IO.File.Exists(soundFilePass) Then
            SyncLock PlayerCommon
                PlayerCommon.SoundLocation = soundFilePass
                PlayerCommon.Load()
                PlayerCommon.PlaySync()
            End SyncLock
        End If
        _NowPlay = False
    End Sub

    Private Sub PlayStartHornT2()
        _NowPlay = True
        Dim soundFilePass As String

        soundFilePass = "wave/start2.wav"
        If System.IO.File.Exists(soundFilePass) Then
            SyncLock PlayerCommon
                PlayerCommon.SoundLocation = soundFilePass
                PlayerCommon.Load()
                PlayerCommon.PlaySync()
            End SyncLock
        End If
        _NowPlay = False
    End Sub
    Private Sub PlayStartHornT3()
        _NowPlay = True
        Dim soundFilePass As String

        soundFilePass = "wave/start3.wav"
        If System.IO.File.Exists(soundFilePass) Then
            SyncLock PlayerCommon
                PlayerCommon.SoundLocation = soundFilePass
                PlayerCommon.Load()
                PlayerCommon.PlaySync()
            End SyncLock
        End If
        _NowPlay = False
    End Sub

    Public Sub PlayTimeUp()
        Dim WorkThread As New Threading.Thread(AddressOf Me.PlayTimeUpT)
        WorkThread.IsBackground = True
        WorkThread.Start()
    End Sub

    Public Sub PlayTimeUpT()
        _NowPlay = True
        Dim soundFilePass As String
        ' Does not reread the setting; it uses the Lang value stored by whichever of
        ' PlayStartSoundT, SayMinToGo or PlaySound ran last.
        soundFilePass = "wave/" & Lang & "/" & "timeup.wav"
        If System.IO.File.Exists(soundFilePass) Then
            SyncLock PlayerCommon
                PlayerCommon.SoundLocation = soundFilePass
                PlayerCommon.Load()
                PlayerCommon.PlaySync()
            End SyncLock
        End If
        _NowPlay = False
    End Sub

    Public Sub SayMinToGo(pMin As Double)
        _NowPlay = True
        Lang = My.Settings.timeReadLang.ToString

        ' pMin.ToString follows the current culture, e.g. 5 gives 5min_to_go.wav and 2.5 gives
        ' 2.5min_to_go.wav where the decimal separator is a period.
        Dim soundFilePass As String = "wave/" & Lang & "/" & pMin.ToString & "min_to_go.wav"
        If System.IO.File.Exists(soundFilePass) Then
            ' The file is loaded under the lock on the caller's thread; only PlaySync moves to the
            ' new thread.
            SyncLock PlayerCommon
                PlayerCommon.SoundLocation = soundFilePass
                PlayerCommon.Load()
            End SyncLock
            Dim WorkThread As New Threading.Thread(AddressOf Me.SayMinToGoT)
            WorkThread.Start()
        Else
            ' No thread is started on this path, so the flag is cleared here.
            _NowPlay = False
        End If
    End Sub

    Public Sub SayMinToGoT()
        SyncLock PlayerCommon
            PlayerCommon.PlaySync()
        End SyncLock
        _NowPlay = False
    End Sub

    ''' <summary>
    ''' Takes Count once per pass and always plays and removes index 0, so entries added during
    ''' a pass wait for the next one. It polls every 20 ms. A readout that cannot be played is
    ''' dropped and the thread goes on.
    ''' </summary>
    Private Sub PlaySoundT()
        Try
            While True
                For ii As Integer = 0 To SoundList.Count - 1
                    Try
                        ' Index 0 is read without the lock because only this thread removes
                        ' entries and SetSoundQ only appends, so it is still the same entry at the
                        ' RemoveAt below.
                        PlaySound(SoundList(0))
                    Catch ex As Exception When Not TypeOf ex Is Threading.ThreadAbortException
                        _NowPlay = False
                    End Try
                    SyncLock SoundList
                        SoundList.RemoveAt(0)
                    End SyncLock
                Next
                Threading.Thread.Sleep(20)
            End While
        Catch ex As Threading.ThreadAbortException

        End Try

    End Sub

    Private Sub PlaySound(pLapTime As String)

        If pLapTime <> "" Then
            Lang = My.Settings.timeReadLang.ToString
            ' A time of exactly 0.000 plays the start announcement on a new thread instead, and
            ' returns without setting _NowPlay.
            If pLapTime = "0.000" Then
                PlayStartSound()
                Exit Sub
            End If
            _NowPlay = True
            Dim sec As String
            Dim milli As String
            ' CChar(". ") keeps only the period, so "83.456" splits into 83 and 456; sec is the
            ' last digit of the seconds part, 3, selecting jihou_3byou_01.wav. A time with no
            ' period makes index (1) below throw, which PlaySoundT catches.
            sec = pLapTime.Split(CChar(". "))(0).Substring(Len(pLapTime.Split(CChar(". "))(0)) - 1, 1)
            Dim soundFilePass As String = "wave/" & Lang & "/jihou_" & CInt(sec).ToString("0") & "byou_01.wav"
            milli = pLapTime.Split(CChar(". "))(1).Substring(0, 1)
            ' milli is the first digit after the period, 4 in the example, padded by "000" to
            ' num004_01.wav.
            Dim soundFilePass2 As String = "wave/" & Lang & "/num" & CInt(milli).ToString("000") & "_01.wav"
            ' Both files must exist; otherwise nothing plays and only the flag is reset.
            If System.IO.File.Exists(soundFilePass) And System.IO.File.Exists(soundFilePass2) Then

                ' 連結後の音声再生　'http://oshiete.goo.ne.jp/qa/2367717.html
                Dim snd1 As New FileStream(soundFilePass, FileMode.Open, FileAccess.Read)
                Dim snd2 As New FileStream(soundFilePass2, FileMode.Open, FileAccess.Read)

                ' 1つ目のデータを結合先にコピー
                Dim snd3 As New MemoryStream
                ' Copies the whole first file into the result; snd1 is left at its end, so the
                ' header reads below set Position explicitly.
                snd1.CopyTo(snd3)

                ' fmtチャンク・dataチャンクの情報を取得する
                Dim br1 As New BinaryReader(snd1)
                Dim br2 As New BinaryReader(snd2)
                Dim lenfmt1 As Integer
                Dim lendata1 As Integer
                Dim lenfmt2 As Integer
                Dim lendata2 As Integer
                ' Assumes the canonical WAV layout: the fmt chunk size sits at byte 16, and the
                ' data chunk size at 24 plus that size. For a 16-byte fmt chunk that is byte 40,
                ' with samples starting at 44.
                snd1.Position = 16
                lenfmt1 = br1.ReadInt32
                snd1.Position = 24 + lenfmt1
                lendata1 = br1.ReadInt32
                ' 2つ目のデータを結合先にコピー
                snd2.Position = 16
                lenfmt2 = br2.ReadInt32
                snd2.Position = 24 + lenfmt2
                lendata2 = br2.ReadInt32
                ' The second file's samples start 4 bytes past its data size field and are
                ' appended raw, so both files need the same format.
                snd2.Position = 24 + lenfmt2 + 4
                ' Writing starts right after the first file's samples, e.g. 24 + 16 + 4 + 10,000 =
                ' 10,044 for 10,000 data bytes.
                snd3.Position = 24 + lenfmt1 + 4 + lendata1
                For i As Integer = 0 To lendata2 - 1
                    snd3.WriteByte(CByte(snd2.ReadByte))
                Next

                ' 情報を修正する
                Dim bw As New BinaryWriter(snd3)
                ' The RIFF size counts everything after its own 8-byte header: adding 8,000 bytes
                ' of second samples gives a length of 18,044 and a size of 18,036.
                Dim riffsize As Integer = CInt(snd3.Length) - 8
                bw.Seek(4, SeekOrigin.Begin)
                bw.Write(riffsize)
                ' Written into the first file's data size field, e.g. 10,000 + 8,000 = 18,000.
                Dim datasize As Integer = lendata1 + lendata2
                bw.Seek(24 + lenfmt1, SeekOrigin.Begin)
                bw.Write(datasize)

                ' 連結後の音声再生
                snd3.Position = 0
                ' Position is reset to 0 just above so that Load reads the joined WAV from its
                ' header; the stream is disposed only after PlaySync returns.
                SyncLock PlayerCommon
                    Me.PlayerCommon.Stream = snd3
                    Me.PlayerCommon.Load()
                    Me.PlayerCommon.PlaySync()
                End SyncLock
                snd1.Dispose()
                snd2.Dispose()
                snd3.Dispose()

                ' Stream を開放
                br1.Dispose()
                br2.Dispose()
                bw.Dispose()
            End If
            _NowPlay = False
        End If
    End Sub

End Class
