''' <summary>
''' Start-up through FormMain_Load on a fresh working folder, behind the licence checks.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartOpensMainWindowWithTrialRecorded()
        OnUi(Sub()
            Dim lMain As FormMain = Home.Main
            ' Load ran past the licence checks: the title has the track name and the clock runs.
            Assert.EndsWith("  " & TrackNameAtStart, lMain.Text)
            ' The clock timer only runs if Load got past the licence checks.
            Assert.True(lMain.TimerUpdateClock.Enabled)
            Assert.True(IO.File.Exists("race2.db"))
            ' The database is encrypted: its first bytes are not SQLite's plain header.
            Dim lHead(15) As Byte
            Using lFile As IO.FileStream = IO.File.OpenRead("race2.db")
                lFile.Read(lHead, 0, 16)
            End Using
            Assert.NotEqual("SQLite format 3", Text.Encoding.ASCII.GetString(lHead, 0, 15))
            ' The trial's expiry is kept in m_param as yyyyMMdd and must fall after today.
            Dim lExpire As String = Query("select value from m_param where key = 'ExpireDate'").Rows(0)(0).ToString
            Assert.True(Date.ParseExact(lExpire, "yyyyMMdd", Nothing) > Date.Today)
            ' The SID recorded at the first start must equal the one the licence object computes
            ' now.
            Assert.Equal(FormMain.mLicense.GetSID(), Query("select value from m_param where key = 'SID'").Rows(0)(0).ToString)
        End Sub)
    End Sub

    <Fact>
    Public Sub LicenceRefusesPastExpiryAndOtherAccount()
        OnUi(Sub()
            Dim lMain As FormMain = Home.Main
            Dim lExpire As String = Query("select value from m_param where key = 'ExpireDate'").Rows(0)(0).ToString
            Dim lSid As String = Query("select value from m_param where key = 'SID'").Rows(0)(0).ToString
            Try
                ' Yesterday's date makes the expiry check fail.
                Query("update m_param set value = @p0 where key = 'ExpireDate'", Date.Today.AddDays(-1).ToString("yyyyMMdd"))
                Assert.False(FormMain.mLicense.ChkExpireDate())
                ' A SID that differs from this machine's makes the account check fail.
                Query("update m_param set value = @p0 where key = 'SID'", "S-1-5-21-1-2-3")
                Assert.False(FormMain.mLicense.ChkSID())
            Finally
                ' Both values go back in the Finally even if an Assert fails, so later tests still
                ' start with a valid licence.
                Query("update m_param set value = @p0 where key = 'ExpireDate'", lExpire)
                Query("update m_param set value = @p0 where key = 'SID'", lSid)
            End Try
            ' After the restore the check passes again, so it reads the current row rather than a
            ' value cached earlier.
            Assert.True(FormMain.mLicense.ChkSID())
        End Sub)
    End Sub

    <Fact>
    Public Sub ConfigKeepsItsSettingsAndRefusesAnEmptyTrackName()
        OnUi(Sub()
            Dim lMain As FormMain = Home.Main
            Dim lSettings As Global.Race.My.MySettings = Global.Race.My.MySettings.Default
            ' Snapshots every setting by name, because ButtonOK_Click saves the settings and the
            ' Finally has to undo that both in memory and on disk.
            Dim lBefore As Dictionary(Of String, Object) = lSettings.Properties.Cast(Of Configuration.SettingsProperty).ToDictionary(Function(p) p.Name, Function(p) lSettings(p.Name))
            Dim lConfig As FormConfig = Forms.FormConfig
            Try
                lConfig.Show()
                Dim lTrack As String = lSettings.trackName
                lConfig.TextBoxTrackName.Text = ""
                CallPrivate(lConfig, "ButtonOK_Click")
                ' An empty track name is refused and the saved name stays as it was.
                Assert.Equal(lTrack, lSettings.trackName)

                ' A lap value that is no number keeps the form open, and coming back to it keeps
                ' the edits.
                lConfig.TextBoxTrackName.Text = "Test Circuit"
                lConfig.TextBoxMinLap.Text = "nine"
                CallPrivate(lConfig, "ButtonOK_Click")
                Assert.True(lConfig.Visible)
                ' Calling OnActivated stands in for the user returning to the window.
                CallPrivate(lConfig, "OnActivated", EventArgs.Empty)
                Assert.Equal("nine", lConfig.TextBoxMinLap.Text)

                lConfig.TextBoxMinLap.Text = "9"
                lConfig.ComboBoxSoundRaceStart.SelectedIndex = 2
                ' The start-finish option "front of grid" is saved as ignoreFirstLapWhenFlagStart
                ' = True.
                lConfig.RadioButtonSFFrontOfGrid.Checked = True
                CallPrivate(lConfig, "ButtonOK_Click")
                ' The form is taken again from Forms.FormConfig and shown, so the values read next
                ' come from what OK saved.
                lConfig = Forms.FormConfig
                lConfig.Show()
                Assert.Equal("Test Circuit", lConfig.TextBoxTrackName.Text)
                Assert.Equal("9", lConfig.TextBoxMinLap.Text)
                Assert.Equal(2, lConfig.ComboBoxSoundRaceStart.SelectedIndex)
                Assert.True(lSettings.ignoreFirstLapWhenFlagStart)

                ' The port is kept by name when another one comes before it in the list.
                lConfig.ComboBoxComPort.Items.Clear()
                lConfig.ComboBoxComPort.Items.AddRange({"/dev/ttyA", "/dev/ttyB"})
                lConfig.ComboBoxComPort.SelectedIndex = 1
                CallPrivate(lConfig, "ButtonOK_Click")
                lConfig = Forms.FormConfig
                lConfig.ComboBoxComPort.Items.Clear()
                ' Index 1 in the new list is /dev/ttyNew. If the port were kept by position it
                ' would come back as ttyNew, while kept by name it is still /dev/ttyB.
                lConfig.ComboBoxComPort.Items.AddRange({"/dev/ttyA", "/dev/ttyNew", "/dev/ttyB"})
                Assert.Equal("/dev/ttyB", lConfig.GetComportName())
            Finally
                ' Config saved the settings: what they were goes back, in memory and saved.
                For Each lSetting As KeyValuePair(Of String, Object) In lBefore
                    ' Each value is written back through the settings indexer, and Save then
                    ' stores them again.
                    lSettings(lSetting.Key) = lSetting.Value
                Next
                lSettings.Save()
                lConfig.Close()
            End Try
        End Sub)
    End Sub

End Class
