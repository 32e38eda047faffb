''' <summary>
''' Sounds: the wave files the program picks, and the clip it splices, as handed to its
''' SoundPlayer (played through ALSA's file plugin, see Home).
''' </summary>
Public Class SoundTests

    ''' <summary>
    ''' Reads a private instance field by name through reflection and returns it as the SoundPlayer
    ''' the class plays through.
    ''' </summary>
    Private Shared Function Player(ByVal pOwner As Object, ByVal pName As String) As Media.SoundPlayer
        Return CType(pOwner.GetType().GetField(pName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(pOwner), Media.SoundPlayer)
    End Function

    <Fact>
    Public Sub LapTimeIsReadAsSecondsDigitThenTenths()
        OnUi(Sub()
            Dim lMain As FormMain = Home.Main
            ' The language setting picks the wave subfolder (0 here gives wave/0). It is put back
            ' in the Finally so other tests keep theirs.
            Dim lLang As Integer = Global.Race.My.MySettings.Default.timeReadLang
            Global.Race.My.MySettings.Default.timeReadLang = 0
            Dim lTimeSound As New CTimeSound()
            Try
                ' For "83.456" the last digit of the seconds, 3, and the first decimal, 4, pick
                ' the two files read below.
                CallPrivate(lTimeSound, "PlaySound", "83.456")
            Finally
                Global.Race.My.MySettings.Default.timeReadLang = lLang
            End Try
            Dim lClip() As Byte = CType(Player(lTimeSound, "PlayerCommon").Stream, IO.MemoryStream).ToArray()
            Dim lSeconds() As Byte = IO.File.ReadAllBytes("wave/0/jihou_3byou_01.wav")
            Dim lTenths() As Byte = IO.File.ReadAllBytes("wave/0/num004_01.wav")
            ' One data chunk: the seconds digit's samples, then the tenths digit's.
            Assert.Equal(lSeconds.Length - 44 + lTenths.Length - 44, BitConverter.ToInt32(lClip, 40))
            Assert.Equal(lSeconds.Skip(44).Concat(lTenths.Skip(44)), lClip.Skip(44))
            ' The RIFF size counts what follows its own eight bytes.
            Assert.Equal(lClip.Length - 8, BitConverter.ToInt32(lClip, 4))
        End Sub)
    End Sub

    <Fact>
    Public Sub ReadoutThreadDropsATimeItCannotReadAndPlaysTheNext()
        OnUi(Sub()
            Dim lMain As FormMain = Home.Main
            Dim lTimeSound As New CTimeSound()
            ' A time written with a decimal comma has no '.' to split on.
            lTimeSound.SetSoundQ("83,456")
            lTimeSound.SetSoundQ("83.456")
            Assert.True(WaitFor(Function() Player(lTimeSound, "PlayerCommon").Stream IsNot Nothing))
        End Sub)
    End Sub

    <Fact>
    Public Sub StartOrderCallsFollowTheQueue()
        OnUi(Sub()
            Dim lMain As FormMain = Home.Main
            Dim lSettings As Global.Race.My.MySettings = Global.Race.My.MySettings.Default
            Dim lLang As Integer = lSettings.timeReadLang
            Dim lGap As Double = lSettings.startCallGap
            Try
                ' Language 1 makes the start calls come from wave/1.
                lSettings.timeReadLang = 1
                lSettings.startCallGap = 1
                Dim lSound As New CStartSound()
                lSound.SetSoundQ("12")
                lSound.SetSoundQ("3")
                lSound.PlayStartOrderSound()
                ' Each queued call is played from its own file in the order it was queued, "12"
                ' before "3", and the count of calls left then falls to 0.
                Assert.True(WaitFor(Function() Player(lSound, "PlayerStartSound").SoundLocation = "wave/1/12s.wav"))
                Assert.True(WaitFor(Function() Player(lSound, "PlayerStartSound").SoundLocation = "wave/1/3s.wav"))
                Assert.True(WaitFor(Function() lSound.PlayLeftCount = 0))
            Finally
                lSettings.timeReadLang = lLang
                lSettings.startCallGap = lGap
            End Try
        End Sub)
    End Sub

End Class
