' Plays a queue of start-order calls, one WAV per car number, on a background thread that
' PlayStartOrderSound starts. PlayLeftCount holds the queue length from the start of playback
' until the queue is empty, and is then reset to 0; CMTSound reads it to mute other sounds
' meanwhile. Calls are spaced by the startCallGap setting, in seconds.
Option Strict On
Imports System.Media

Public Class CStartSound
    Private PlayerStartSound As New SoundPlayer
    Private SoundList As New List(Of String)
    Private Lang As String
    Public PlayLeftCount As Integer = 0

    Public Sub PlayStartOrderSound()
        Try
            Dim WorkThread As New Threading.Thread(AddressOf Me.PlayStartOrderSoundT)
            WorkThread.IsBackground = True
            WorkThread.Start()
        Catch ex As Exception
            My.Computer.FileSystem.WriteAllText("Exception.log", "CStartSound.PlayStartOrderSound " & vbCrLf, True, System.Text.Encoding.ASCII)
        End Try
    End Sub

    Public Sub ClearSoundQ()
        SyncLock SoundList
            SoundList.Clear()
        End SyncLock
    End Sub

    Public Sub SetSoundQ(pSoundString As String)
        SyncLock SoundList
            SoundList.Add(pSoundString)
        End SyncLock
    End Sub

    Private Sub PlayStartOrderSoundT()
        ' The count is not decreased per call, so it stays at the starting length until the loop
        ' ends.
        PlayLeftCount = SoundList.Count
        While (SoundList.Count > 0)
            PlayStartCall(SoundList(0))
            ' The queue may have been cleared meanwhile.
            SyncLock SoundList
                If SoundList.Count > 0 Then SoundList.RemoveAt(0)
            End SyncLock
            Threading.Thread.Sleep(CInt(My.Settings.startCallGap * 1000))
        End While
        PlayLeftCount = 0
    End Sub
    Private Sub PlayStartCall(pCarNo As String)
        Lang = My.Settings.timeReadLang.ToString

        Dim soundFilePass As String
        ' For car number 12 and a language setting of en this is wave/en/12s.wav; a missing file
        ' plays nothing, but the gap is still waited.
        soundFilePass = "wave/" & Lang & "/" & pCarNo & "s.wav"
        If System.IO.File.Exists(soundFilePass) Then
            PlayerStartSound.SoundLocation = soundFilePass
            PlayerStartSound.Load()
            PlayerStartSound.Play()
        End If
    End Sub

End Class
