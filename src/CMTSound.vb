' Owns one CTimeSound and one CStartSound and decides which sound requests go through. Mute is
' True while the start-order sequence still has calls left, or while the time sound reports a
' playback in progress. Most Play methods drop their request while muted, but
' PlayStartHorn3Countdown waits for Mute to clear instead. The queue setters and
' PlayStartOrderSound are not gated, so readouts and start calls are accepted even while muted.
Option Strict On
Public Class CMTSound
    Private mTimeSound As New CTimeSound
    Private mStartSound As New CStartSound

    Public ReadOnly Property Mute As Boolean
        Get
            Dim isMute As Boolean = False
            If mStartSound.PlayLeftCount > 0 Then
                isMute = True
            End If
            If mTimeSound.NowPlay Then
                isMute = True
            End If

            Return isMute
        End Get
    End Property

    Public Sub SetTimeSoundQ(pSoundString As String)
        mTimeSound.SetSoundQ(pSoundString)
    End Sub
    Public Sub PlayStartOrderSound()
        mStartSound.PlayStartOrderSound()
    End Sub

    ''' <summary>
    ''' Skipped while anything plays, so a running start-order sequence, which keeps Mute True until
    ''' it ends, is not emptied from here.
    ''' </summary>
    Public Sub ClearStartOrderSoundQ()
        If Not Mute Then
            mStartSound.ClearSoundQ()
        End If
    End Sub
    Public Sub SetStartOrderSoundQ(pSoundString As String)
        mStartSound.SetSoundQ(pSoundString)
    End Sub

    Public Sub PlayStartSound()
        If Mute = False Then
            mTimeSound.PlayStartSound()
        End If
    End Sub

    Public Sub PlayPassSound()
        If Mute = False Then
            mTimeSound.PlayPassSound()
        End If
    End Sub

    Public Sub PlayBeepSound()
        If Mute = False Then
            mTimeSound.PlayBeepSound()
        End If

    End Sub
    Public Sub PlayTrackOpen()
        If Mute = False Then
            mTimeSound.PlayTrackOpen()
        End If

    End Sub

    Public Sub PlayStartHorn()
        If Mute = False Then
            mTimeSound.PlayStartHorn()
        End If
    End Sub

    Public Sub PlayStartHorn2()
        If Mute = False Then
            mTimeSound.PlayStartHorn2()
        End If
    End Sub

    Public Sub PlayStartHorn3()
        If Mute = False Then
            mTimeSound.PlayStartHorn3()
        End If

    End Sub
    ''' <summary>
    ''' Polls every 100 ms on the caller's thread until Mute is False, then plays the clip
    ''' synchronously, so the caller is blocked for the wait plus the clip.
    ''' </summary>
    Public Sub PlayStartHorn3Countdown()
        While Mute
            Threading.Thread.Sleep(100)
        End While
        mTimeSound.PlayStartHorn3CountDown()
    End Sub


    Public Sub PlayTimeUp()
        If Mute = False Then
            mTimeSound.PlayTimeUp()
        End If
    End Sub

    ''' <summary>
    ''' CDbl parses with current-culture rules and throws on text that is not a number; "5" becomes
    ''' 5 and selects 5min_to_go.wav.
    ''' </summary>
    Public Sub SayMinToGo(pLapTime As String)
        If Mute = False Then
            mTimeSound.SayMinToGo(CDbl(pLapTime))
        End If
    End Sub

End Class
