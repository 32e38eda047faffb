' Runs the race-control side of the main window. It starts and ends timed races, keeps the main
' clock, the marquee and the recent-passing grid current, and keeps the round, class and heat
' selectors in step with mEvent. TimerUpdateClock_Tick empties the decoder's marquee and passing
' queues into AddMarquee and PrintPassing and then redraws the clock. TimerUpdateViewMain_Tick
' repaints the main view only while mDecoder.DirtyFlg is set, so handlers that change race state
' raise that flag instead of repainting directly. Selector handlers push the combo indexes into
' mEvent.RaceIdentifySetFromCombo before anything reads the current race, and ButtonStart_Click
' and RaceEnd lock and unlock the controls around a race.
Option Explicit On

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends the running assembly's file version and the track name to the window caption;
    ''' because it uses &amp;=, each call adds both again.
    ''' </summary>
    Private Sub PrintVerNameAndTrackName()
        Dim Fvi As FileVersionInfo
        Dim VersionName As String
        'Assemblyオブジェクトを作成
        Fvi = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        'FileVersionを取得
        VersionName = Fvi.FileVersion
        ' The default placeholder track name is overwritten in the setting itself, so later reads
        ' of trackName see the host name as well.
        If My.Settings.trackName = "My Track Name" Then My.Settings.trackName = mPCInfo.HostName
        Me.Text &= "  " & VersionName
        Me.Text &= "  " & My.Settings.trackName
    End Sub

    ''' <summary>
    ''' Returns mLicense's code unchanged and logs each outcome it recognises: 0 is OK, 1 a rejected
    ''' pass code, 2 an unlicensed PC and -1 no network; any other code is returned without a log
    ''' entry.
    ''' </summary>
    Public Function LicenseRegist(ByVal pPassCode As String) As Integer
        Dim res As Integer = mLicense.LicecseRegistPost(pPassCode)
        If res = 0 Then
            mLogger.PostPGStatus("License Regist", "OK " & pPassCode)
        Else
            If res = 1 Then mLogger.PostPGStatus("Error", "License Regist Pass Code False " & pPassCode)
            If res = 2 Then mLogger.PostPGStatus("Error", "License Regist This PC not Licensed " & pPassCode)
            If res = -1 Then mLogger.PostPGStatus("Error", "License Regist Network not Connected " & pPassCode)
        End If
        LicenseRegist = res
    End Function

    ''' <summary>
    ''' Opens the config dialog modally and afterwards reopens the serial port only when the chosen
    ''' port name differs from the decoder's current one; exceptions are logged and not rethrown.
    ''' </summary>
    Private Sub ButtonConfig_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonConfig.Click
        Dim comportName As String
        Try
            ' The lap database connection is handed over before ShowDialog so the dialog has it
            ' while it is open.
            FormConfig.Connection = mDecoder.DBConnectionLap
            FormConfig.ShowDialog()
            ' Raising DirtyFlg makes TimerUpdateViewMain_Tick repaint the main view on its next
            ' tick with any changed settings.
            mDecoder.DirtyFlg = True
            mLogger.PostPGStatus("PG", "CONFIG CLOSE")
            comportName = FormConfig.GetComportName()
            ' Comparing names first avoids closing and reopening a port that did not change.
            If Not mDecoder.ComPortName = comportName Then
                mDecoder.SerialClose()
                mDecoder.SerialConnect(comportName)
                mLogger.PostPGStatus("PG", "COM PORT CHANGE")
            End If
            ' The network status box is shown only while the lapMail setting is on.
            TextBoxNetStatus.Visible = My.Settings.lapMail
        Catch ex As Exception
            mLogger.PostExceptionLog("ButtonConfig_Click", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each tick empties both decoder queues completely before redrawing the clock.
    ''' </summary>
    Private Sub TimerUpdateClock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerUpdateClock.Tick
        ' Every message is applied in turn, but each AddMarquee overwrites the text, so when three
        ' messages arrive in one tick only the third stays visible.
        While mDecoder.MarqueeQ.Count > 0
            Dim mq As MarqueeData = mDecoder.MarqueeQ.Dequeue()
            AddMarquee(mq)
        End While
        ' PrintPassing keeps five rows, so if eight passings are queued in one tick only the last
        ' five remain in the grid.
        While mDecoder.PassListQ.Count > 0
            Dim pq As PassingDataForDisplay = mDecoder.PassListQ.Dequeue()
            PrintPassing(pq)
        End While

        TextBoxNoise.Text = mDecoder.NoiseStatStr
        ' The noise box turns red whenever the decoder reports it is not connected.
        If mDecoder.DecoderConnected = True Then
            TextBoxNoise.BackColor = SystemColors.Control
        Else
            TextBoxNoise.BackColor = Color.Red
        End If

        UpdateTextBoxMainClock()
    End Sub

    ''' <summary>
    ''' TimerMarquee works as a one-shot: it stops itself and clears the text, so a message stays up
    ''' for one interval after the latest AddMarquee.
    ''' </summary>
    Private Sub TimerMarquee_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerMarquee.Tick
        Try
            TimerMarquee.Stop()
            TextBoxMarquee.Clear()
        Catch ex As Exception
            mLogger.PostExceptionLog("TimerMarquee_Tick", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the clock text by RaceMode, then RaceStatus, and for LAP races also SartMode; status
    ''' -1 shows the preset target, and combinations not listed leave the text and colour as they
    ''' were.
    ''' </summary>
    Private Sub UpdateTextBoxMainClock()
        If mDecoder.DecoderConnected = True Then
            Select Case mDecoder.RaceMode
                Case -1
                    TextBoxMainClock.Text = "-1"
                Case CDecoder_Base.RaceModeType.Practice
                    Select Case mDecoder.RaceStatus
                        Case -1
                            TextBoxMainClock.Text = "00:00:00"

                            TextBoxMainClock.ForeColor = Color.LimeGreen

                        Case CDecoder_Base.RaceStatusType.rsStart
                            ' In practice mode a running race shows the wall-clock time, not
                            ' elapsed time.
                            TextBoxMainClock.Text = Now.ToString("HH:mm:ss")
                            TextBoxMainClock.ForeColor = Color.LimeGreen
                        Case CDecoder_Base.RaceStatusType.rsStop
                            TextBoxMainClock.Text = ""
                        Case Else
                    End Select
                Case CDecoder_Base.RaceModeType.Endurance
                    Select Case mDecoder.RaceStatus
                        Case -1
                            TextBoxMainClock.Text = mDecoder.RaceTime.ToString() & "Min"
                            TextBoxMainClock.ForeColor = Color.LimeGreen
                        Case CDecoder_Base.RaceStatusType.rsStart
                            ' Elapsed time is built from the hours, minutes and seconds parts of
                            ' Now minus StartTime, e.g. a start at 10:00:00 read at 10:12:05 shows
                            ' 00:12:05.
                            TextBoxMainClock.Text = (Now - mDecoder.StartTime).ToString("hh") & ":" & (Now - mDecoder.StartTime).ToString("mm") & ":" & (Now - mDecoder.StartTime).ToString("ss")

                            ' With RaceTime 5 the limit is 5 minutes; the clock stays green at
                            ' exactly 5:00 because the test is strictly greater, and turns red
                            ' from 5:00 plus any fraction.
                            If Now - mDecoder.StartTime > New TimeSpan(0, mDecoder.RaceTime, 0) Then
                                TextBoxMainClock.ForeColor = Color.Red
                            Else
                                TextBoxMainClock.ForeColor = Color.LimeGreen
                            End If

                        Case CDecoder_Base.RaceStatusType.rsStop
                            TextBoxMainClock.Text = ""
                        Case Else
                    End Select
                Case CDecoder_Base.RaceModeType.LAP
                    Select Case mDecoder.SartMode
                        Case CDecoder_Base.StartModeType.smStagger
                            Select Case mDecoder.RaceStatus
                                Case -1
                                    TextBoxMainClock.Text = mDecoder.RaceLaps.ToString() & "LAP"
                                    TextBoxMainClock.ForeColor = Color.LimeGreen
                                Case CDecoder_Base.RaceStatusType.rsStart
                                    TextBoxMainClock.Text = (Now - mDecoder.StartTime).ToString("hh") & ":" & (Now - mDecoder.StartTime).ToString("mm") & ":" & (Now - mDecoder.StartTime).ToString("ss")

                                    TextBoxMainClock.ForeColor = Color.LimeGreen
                                Case CDecoder_Base.RaceStatusType.rsStop
                                    TextBoxMainClock.Text = ""
                                Case Else
                            End Select
                        Case CDecoder_Base.StartModeType.smFlag
                            Select Case mDecoder.RaceStatus
                                Case -1
                                    TextBoxMainClock.Text = mDecoder.RaceLaps.ToString() & "LAP"
                                    TextBoxMainClock.ForeColor = Color.LimeGreen
                                Case CDecoder_Base.RaceStatusType.rsStart
                                    ' A flag race shows laps done over target, e.g. NowLaps 7 and
                                    ' RaceLaps 10 give 7/10 in green, turning yellow once NowLaps
                                    ' reaches 10.
                                    TextBoxMainClock.Text = mDecoder.NowLaps.ToString() & "/" & mDecoder.RaceLaps.ToString()

                                    If mDecoder.NowLaps < mDecoder.RaceLaps Then
                                        TextBoxMainClock.ForeColor = Color.LimeGreen
                                    Else
                                        TextBoxMainClock.ForeColor = Color.Yellow
                                    End If

                                ' The Finish state is handled only for flag-start LAP races.
                                Case CDecoder_Base.RaceStatusType.rsFinish
                                    TextBoxMainClock.Text = "Finish"
                                    TextBoxMainClock.ForeColor = Color.Red
                                Case CDecoder_Base.RaceStatusType.rsStop
                                    TextBoxMainClock.Text = ""
                                Case Else
                            End Select

                        Case Else
                    End Select
                Case Else
            End Select

        Else
            ' A disconnected decoder overrides every mode and status.
            TextBoxMainClock.Text = "Dec Err"
        End If
        ' Refresh forces an immediate repaint instead of waiting for the message loop.
        TextBoxMainClock.Refresh()

    End Sub


    ''' <summary>
    ''' Stopping and restarting TimerMarquee gives the new message a full display interval, even if
    ''' an earlier message was still showing.
    ''' </summary>
    Public Sub AddMarquee(ByVal pMarquee As MarqueeData)
        TimerMarquee.Stop()
        TextBoxMarquee.Text = " " & pMarquee.messageStr
        TextBoxMarquee.ForeColor = pMarquee.color
        TimerMarquee.Start()
    End Sub

    ''' <summary>
    ''' Adds one row of car number, driver and lap time, highlights the driver cell when the
    ''' transponder matches topTpNo, and trims the grid to its five newest rows.
    ''' </summary>
    Private Sub PrintPassing(ByVal pPassingData As PassingDataForDisplay)
        ' The template height is set before Rows.Add so the new row is created 28 pixels tall.
        DataGridViewPass.RowTemplate.Height = 28
        ' Lap time is formatted to three decimals, so 12.3456 shows as 12.346.
        DataGridViewPass.Rows.Add(New Object() {"#" & pPassingData.carNum.ToString, pPassingData.driverName, pPassingData.lapTime.ToString("0.000")})
        If pPassingData.tpn = topTpNo Then
            ' Rows.Count - 1 addresses the row just added; column 1 is the driver name cell.
            DataGridViewPass(1, DataGridViewPass.Rows.Count - 1).Style.BackColor = Color.Yellow
            DataGridViewPass(1, DataGridViewPass.Rows.Count - 1).Style.ForeColor = Color.Black

        End If
        ' Removing index 0 drops the oldest row, so at most five rows remain after each call.
        If DataGridViewPass.Rows.Count > 5 Then
            DataGridViewPass.Rows.RemoveAt(0)
        End If
        ' Clearing the selection stops the grid from showing a selected row after the add.
        DataGridViewPass.ClearSelection()
    End Sub

    Private Sub ButtonStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonStart.Click
        ' An EventID below 1 is treated as no event set up; these checks run before anything is
        ' changed.
        If mEvent.EventID < 1 Then
            MsgBox("need to set up the event")
            Exit Sub
        ElseIf mDecoder.DecoderConnected = False Then
            MsgBox("decoder not connected")
            Exit Sub
        End If

        ' When the database says this race identity already has data, the user must confirm
        ' deletion; Cancel leaves everything untouched, otherwise the header data is deleted and
        ' the best summary and main view are rebuilt without it.
        If mDecoder.mDB.IsRestart(mEvent.RaceIdentify) = True Then
            Beep()

            Dim res As DialogResult = DialogDeleteConfirm.ShowDialog
            If res = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            'データを削除する
            mDecoder.mDB.DeleteHeaderData(mEvent.RaceIdentify)
            SummarizeResult(mEvent.RaceIdentify.EventID, mEvent.RaceIdentify.ClassID, CInt(mEvent.RaceIdentify.RoundCD))
            UpdateViewMain()
            Call MsgBox("データが削除されました。", vbOKOnly + vbInformation)
        End If
        ' Next Race stays disabled from here on; the cancel path below and RaceEnd re-enable it.
        ButtonNextRace.Enabled = False
        SetDataTableResult()
        If CheckBoxTimingBoard.Checked = True Then WriteResultBoardTxt()
        DataGridViewPass.Rows.Clear()
        mDecoder.mDB.WriteCarNo(mEvent.RaceIdentify)
        'スタートボタンを押したときにヒート内にＴＰ番号が重複している車両がないかチェック
        mDecoder.RaceTPChk()

        DialogStart.SetRaceIdent(mEvent.RaceIdentify)
        ' The wait dialog is shown and refreshed so it paints before the sound load below blocks.
        DialogPleaseWait.Show()
        DialogPleaseWait.Refresh()
        'メモリー使用量が多い曲なので起動時に読む
        mDecoder.mMTSound.PlayTrackOpen()

        DialogPleaseWait.Close()

        ' Cancelling the start dialog stops the decoder and re-enables Next Race; the other
        ' buttons and selectors are still unlocked at this point.
        If DialogStart.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            mDecoder.RaceStop()
            Me.ButtonNextRace.Enabled = True
            Exit Sub
        End If

        SetDataTableResult()
        ' RaceStop is called before RaceStart below, so the decoder enters the new race from a
        ' stopped state.
        mDecoder.RaceStop()

        ' The start-order announcement queue is rebuilt in the order DialogStart.StartOrder lists
        ' the cars.
        mDecoder.mMTSound.ClearStartOrderSoundQ()
        For i As Integer = 0 To DialogStart.StartOrder.Count - 1
            mDecoder.mMTSound.SetStartOrderSoundQ(DialogStart.StartOrder(i).ToString)
        Next


        ' For a flag start, soundStartOfRace 0 and 1 start at once with different horns, while 2
        ' plays a countdown and waits a random 0 to 1000 ms before starting, so the exact start
        ' moment varies.
        If mEvent.CurrentStartMode = CDecoder_Base.StartModeType.smFlag Then        'フラグレースの場合
            Select Case My.Settings.soundStartOfRace
                Case 0
                    RaceStart()
                    mDecoder.mMTSound.PlayStartHorn()
                Case 1
                    RaceStart()
                    mDecoder.mMTSound.PlayStartHorn2()
                Case 2
                    mDecoder.mMTSound.PlayStartHorn3Countdown()
                    ' Thread.Sleep blocks the calling thread for the whole random delay.
                    System.Threading.Thread.Sleep(CInt(Rnd() * 1000))
                    RaceStart()
                    mDecoder.mMTSound.PlayStartHorn3()
                Case Else
            End Select
        Else                'ヒートレースの場合
            ' A stagger start plays the countdown only when the setting is 2, then starts and
            ' plays the start-order sound.
            If My.Settings.soundStartOfRace = 2 Then
                mDecoder.mMTSound.PlayStartHorn3Countdown()
            End If
            RaceStart()
            mDecoder.mMTSound.PlayStartOrderSound()
        End If


        ' Buttons and selectors are locked so the race identity cannot change during the race;
        ' RaceEnd unlocks them.
        ButtonStart.Enabled = False
        ButtonEventSetup.Enabled = False
        ButtonEnd.Enabled = True
        ButtonEnd.Focus()
        ButtonPrintMain.Enabled = False
        ComboBoxRound.Enabled = False
        ComboBoxClass.Enabled = False
        ComboBoxHeat.Enabled = False

        ' For an endurance race of 10 minutes, minToGo becomes 9 and TimerSayTimeUp is set to 1000
        ' * 10 * 60 = 600000 ms.
        If mEvent.CurrentRaceMode = CDecoder_Base.RaceModeType.Endurance Then       'エンデューロレースの場合、１分前を通知タイマーセット
            minToGo = mEvent.CurrentRaceTime - 1
            TimerSayMinToGo.Start()
            TimerSayTimeUp.Interval = 1000 * mEvent.CurrentRaceTime * 60
            TimerSayTimeUp.Start()
        End If

    End Sub

    Private Sub ButtonEnd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonEnd.Click
        RaceEnd()
    End Sub

    ''' <summary>
    ''' The combo indexes are read into mEvent again right before it goes to the decoder, so the
    ''' decoder gets the identity currently selected.
    ''' </summary>
    Private Sub RaceStart()
        DataGridViewPass.Rows.Clear()
        mEvent.RaceIdentifySetFromCombo(ComboBoxRound.SelectedIndex, ComboBoxClass.SelectedIndex, ComboBoxHeat.SelectedIndex)
        mDecoder.RaceStart(mEvent)
        ' Marks the main view for repaint by TimerUpdateViewMain_Tick.
        mDecoder.DirtyFlg = True
    End Sub

    ''' <summary>
    ''' Ends the race after confirmation, then stops the decoder and announcement timers, exports
    ''' and summarises results, refreshes result views and unlocks the controls.
    ''' </summary>
    Private Sub RaceEnd()
        ' The Static flag keeps its value between calls and blocks a second entry while the first
        ' is still running, e.g. a second click while the confirmation box is open.
        Static EndRaceBusy As Boolean = False

        If EndRaceBusy = True Then Exit Sub

        EndRaceBusy = True
        If MessageBox.Show("レース計測を終了してもいいですか？", "確認", _
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            ' Declining clears the flag so a later End press can run again.
            EndRaceBusy = False
            Exit Sub
        End If
        ButtonEnd.Enabled = False

        mDecoder.RaceStop()
        ' Both announcement timers are stopped so minute-to-go and time-up calls do not fire after
        ' the race ends.
        TimerSayMinToGo.Stop()
        TimerSayTimeUp.Stop()
        UpdateViewMain()
        ExportTextDataHeat()        '2014/09/09

        'ResultBest集計
        SummarizeResult(mEvent.RaceIdentify.EventID, mEvent.RaceIdentify.ClassID, CInt(mEvent.RaceIdentify.RoundCD))

        ' The result table is rebuilt after the best summary so it reflects the new totals before
        ' the timing board and result views read it.
        SetDataTableResult()
        If CheckBoxTimingBoard.Checked Then WriteResultBoardTxt()
        UpdateViewResult()
        UpdateViewResultTotal()
        ' The busy flag is cleared only after all result work is done.
        EndRaceBusy = False
        ButtonEventSetup.Enabled = True
        ButtonStart.Enabled = True
        ButtonPrintMain.Enabled = True      'プリントボタンを有効にする
        ButtonNextRace.Enabled = True       'Add 2013/04/09
        ComboBoxRound.Enabled = True
        ComboBoxClass.Enabled = True
        ComboBoxHeat.Enabled = True

    End Sub
    ''' <summary>
    ''' Shows a working message in the marquee while the best results are summarised synchronously,
    ''' then clears the text directly without going through TimerMarquee.
    ''' </summary>
    Private Sub SummarizeResult(ByVal pEventId As Integer, ByVal pClassID As Integer, ByVal pRoundCD As Integer)
        TextBoxMarquee.ForeColor = Color.White
        TextBoxMarquee.Text = "ベスト集計中"

        mDecoder.mDB.SummarizeResultBest(pEventId, pClassID, pRoundCD)

        TextBoxMarquee.Text = ""
    End Sub

    Private Sub ButtonEventSetup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonEventSetup.Click
        ' Event setup is only allowed while the race status is rsStop.
        If mDecoder.RaceStatus <> CDecoder_Base.RaceStatusType.rsStop Then
            MsgBox("You can not run 'Event Config' during the race")
            Exit Sub
        End If
        FormEvent.ShowDialog()
        ' After the dialog closes, the event name, selector lists and stored current race are
        ' refreshed from mEvent.
        TextBoxEventName.Text = mEvent.EventName
        ' Setting selected indexes inside this call raises the selector handlers, so
        ' mEvent.RaceIdentify is updated before SetCurRaceRaceIdentify stores it.
        UpdateRaceSelectComboBox()
        SetCurRaceRaceIdentify()
    End Sub

    ''' <summary>
    ''' Stores the current event, class, round and heat as named parameters; numbers are saved as
    ''' text, and RoundCD goes through CInt first, so it is stored as its integer text, e.g. 2.
    ''' </summary>
    Private Sub SetCurRaceRaceIdentify()
        mDecoder.mDB.SetParam("CurEventId", CStr(mEvent.EventID))
        mDecoder.mDB.SetParam("CurEventName", mEvent.EventName)
        mDecoder.mDB.SetParam("CurClassID", CStr(mEvent.RaceIdentify.ClassID))
        mDecoder.mDB.SetParam("CurClassName", mEvent.RaceIdentify.ClassName)
        mDecoder.mDB.SetParam("CurRoundCd", CStr(CInt(mEvent.RaceIdentify.RoundCD)))
        mDecoder.mDB.SetParam("CurRoundNum", CStr(mEvent.RaceIdentify.RoundNum))
        mDecoder.mDB.SetParam("CurRoundName", mEvent.RaceIdentify.RoundName)
        mDecoder.mDB.SetParam("CurHeatName", mEvent.RaceIdentify.HeatName)
    End Sub

    ''' <summary>
    ''' Refills the round lists of two combos and the class lists of five from mEvent, clears the
    ''' heat list and then selects the first entry of each selector where one exists.
    ''' </summary>
    Private Sub UpdateRaceSelectComboBox()
        ComboBoxRound.Items.Clear()
        ComboBoxResultRound.Items.Clear()
        For i As Integer = 0 To mEvent.CmbRoundList.Count - 1
            ComboBoxRound.Items.Add(mEvent.CmbRoundList(i))
            ComboBoxResultRound.Items.Add(mEvent.CmbRoundList(i))
        Next i

        ComboBoxClass.Items.Clear()
        ComboBoxLapCheckClass.Items.Clear()
        ComboBoxResultClass.Items.Clear()
        ComboBoxResultTotalClass.Items.Clear()      'ADD 2013/04/19
        ComboBoxPointResultTotalClass.Items.Clear()
        For i As Integer = 0 To mEvent.CmbClassList.Count - 1
            ComboBoxClass.Items.Add(mEvent.CmbClassList(i))
            ComboBoxLapCheckClass.Items.Add(mEvent.CmbClassList(i))
            ComboBoxResultClass.Items.Add(mEvent.CmbClassList(i))
            ComboBoxResultTotalClass.Items.Add(mEvent.CmbClassList(i))  '2013/04/19
            ComboBoxPointResultTotalClass.Items.Add(mEvent.CmbClassList(i))
        Next i

        ' The heat list starts empty; it is refilled by the class handler that runs when the class
        ' selection is set below.
        ComboBoxHeat.Items.Clear()

        If ComboBoxRound.Items.Count > 0 Then
            ' Selecting a round here finds the class list already cleared, index -1, so its
            ' handler does not fill heats yet.
            ComboBoxRound.SelectedIndex = 0
        Else
            ComboBoxRound.SelectedIndex = -1
        End If

        If ComboBoxClass.Items.Count > 0 Then
            ' Moving the class selection from -1 to 0 fires ComboBoxClass_SelectedIndexChanged,
            ' which fills the heats and selects the first heat.
            ComboBoxClass.SelectedIndex = 0
        Else
            ComboBoxClass.SelectedIndex = -1
        End If

        ' By this point the class handler has normally filled the heat list already, so this check
        ' usually finds items and keeps index 0.
        If ComboBoxHeat.Items.Count > 0 Then
            ComboBoxHeat.SelectedIndex = 0
        Else
            ComboBoxHeat.SelectedIndex = -1
        End If

    End Sub

    ''' <summary>
    ''' Updates the race identity for the new round, refills and resets the heat list, refreshes the
    ''' parameter display and the start dialog, clears the passing grid and, when enabled, rewrites
    ''' the timing board.
    ''' </summary>
    Private Sub ComboBoxRound_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxRound.SelectedIndexChanged
        ' SetComboBoxHeat reads mEvent.CmbHeatList after this call.
        mEvent.RaceIdentifySetFromCombo(ComboBoxRound.SelectedIndex, ComboBoxClass.SelectedIndex, ComboBoxHeat.SelectedIndex)
        SetComboBoxHeat()
        ' After the clear and refill the heat index goes from -1 to 0, which fires the heat
        ' handler; that handler also stores the identity through SetCurRaceRaceIdentify.
        If ComboBoxHeat.Items.Count > 0 Then
            ComboBoxHeat.SelectedIndex = 0
        End If
        SetRaceParamDisplay()
        mDecoder.DirtyFlg = True
        DataGridViewPass.Rows.Clear()
        DialogStart.SetRaceIdent(mEvent.RaceIdentify)
        DialogStart.updateList()

        'タイミングボードの表示をアップデート 2014/08/19
        If CheckBoxTimingBoard.Checked = True Then
            SetDataTableResult()
            WriteResultBoardTxt()
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the round handler, run when the class changes.
    ''' </summary>
    Private Sub ComboBoxClass_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxClass.SelectedIndexChanged
        mEvent.RaceIdentifySetFromCombo(ComboBoxRound.SelectedIndex, ComboBoxClass.SelectedIndex, ComboBoxHeat.SelectedIndex)
        SetComboBoxHeat()
        If ComboBoxHeat.Items.Count > 0 Then
            ComboBoxHeat.SelectedIndex = 0
        End If
        SetRaceParamDisplay()
        mDecoder.DirtyFlg = True
        DataGridViewPass.Rows.Clear()
        DialogStart.SetRaceIdent(mEvent.RaceIdentify)
        DialogStart.updateList()

        'タイミングボードの表示をアップデート
        If CheckBoxTimingBoard.Checked = True Then
            SetDataTableResult()
            WriteResultBoardTxt()
        End If
    End Sub

    ''' <summary>
    ''' The only selector handler that stores the current race identity; it does not rewrite the
    ''' timing board.
    ''' </summary>
    Private Sub ComboBoxHeat_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxHeat.SelectedIndexChanged
        mEvent.RaceIdentifySetFromCombo(ComboBoxRound.SelectedIndex, ComboBoxClass.SelectedIndex, ComboBoxHeat.SelectedIndex)
        SetRaceParamDisplay()
        mDecoder.DirtyFlg = True
        DataGridViewPass.Rows.Clear()
        'RaceIdentifyを表示バッファに反映
        DialogStart.SetRaceIdent(mEvent.RaceIdentify)
        DialogStart.updateList()

        SetCurRaceRaceIdentify()

    End Sub

    ''' <summary>
    ''' When no class is selected the existing heat items are left in place.
    ''' </summary>
    Private Sub SetComboBoxHeat()
        If ComboBoxClass.SelectedIndex > -1 Then
            ComboBoxHeat.Items.Clear()

            For i As Integer = 0 To mEvent.CmbHeatList.Count - 1
                ComboBoxHeat.Items.Add(mEvent.CmbHeatList(i))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills the race parameter boxes from mEvent only when a class is selected; unmatched race or
    ''' start modes leave their boxes unchanged, while an unmatched race type shows -- .
    ''' </summary>
    Private Sub SetRaceParamDisplay()
        Dim RaceMode As CDecoder_Base.RaceModeType
        Dim StartMode As CDecoder_Base.StartModeType
        If ComboBoxClass.SelectedIndex > -1 Then
            TextBoxRaceTime.Text = CStr(mEvent.CurrentRaceTime)
            RaceMode = mEvent.CurrentRaceMode
            Select Case RaceMode
                Case CDecoder_Base.RaceModeType.Endurance
                    TextBoxRaceMode.Text = "Min"
                Case CDecoder_Base.RaceModeType.LAP
                    TextBoxRaceMode.Text = "Lap"
            End Select
            StartMode = mEvent.CurrentStartMode
            Select Case StartMode
                Case CDecoder_Base.StartModeType.smStagger
                    TextBoxStartType.Text = "Stagger"
                Case CDecoder_Base.StartModeType.smFlag
                    TextBoxStartType.Text = "Flag"
            End Select

            Select Case mEvent.CurrentRaceType
                Case CRaceClass.RaceType.BestLap
                    TextBoxRaceType.Text = "Best Lap"
                Case CRaceClass.RaceType.CBest3Lap
                    TextBoxRaceType.Text = "Cont. 3Lap Best"
                Case CRaceClass.RaceType.LapAndTime
                    TextBoxRaceType.Text = "LAP + RaceTime"
                Case CRaceClass.RaceType.GLap
                    TextBoxRaceType.Text = "G Lap"
                Case Else
                    TextBoxRaceType.Text = " -- "
            End Select
            ' Shows, e.g., Race 3 for RaceNum 3.
            TextBoxRaceNum.Text = "Race " & mEvent.RaceNum.ToString()
        End If
    End Sub

    ''' <summary>
    ''' Repaints at most once per tick however many changes set DirtyFlg in between, then clears the
    ''' flag.
    ''' </summary>
    Private Sub TimerUpdateViewMain_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerUpdateViewMain.Tick
        If mDecoder.DirtyFlg = True Then
            UpdateViewMain()
            mDecoder.DirtyFlg = False
        End If
    End Sub

End Class
