' Shows the entrants of one heat before a start and marks each one off as its transponder is heard
' passing. SetRaceIdent must be called first, because updateList and the lookups read _raceIdent.
' updateList loads entrants from the SQLite database into dataTableStartOrder, either by car
' number or ordered by previous-round results, and copies their car numbers into StartOrder. A
' timer drains the decoder's TPCheckQ. Unknown transponders lead to prompts to move a registered
' driver into this heat, give a not-yet-passed entrant the new transponder, or register a new
' driver. A second timer shows the time elapsed since the dialog appeared.
Imports System.Data
Imports System.Data.SQLite

Public Class DialogStart
    ''' <summary>
    ''' Backs the grid; updateList refills it, and passing handling edits its Check, Hit, Strength
    ''' and tp_no cells or appends rows.
    ''' </summary>
    Public dataTableStartOrder As DataTable = New DataTable
    ''' <summary>
    ''' Car numbers as strings, in grid order; rebuilt on every updateList call.
    ''' </summary>
    Public StartOrder As List(Of String) = New List(Of String)
    Private _raceIdent As CRaceIdentify
    ''' <summary>
    ''' Set when the dialog is shown; the count-up display measures from it.
    ''' </summary>
    Private openDlgTime As Date

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Finals and first rounds default to car-number order; other rounds default to last-round
    ''' order, which reads results from round_num - 1. The explicit updateList call loads the list
    ''' even when setting Checked raises no CheckedChanged event because the value did not change.
    ''' </summary>
    Public Sub SetRaceIdent(ByVal pRaceIdent As CRaceIdentify)
        _raceIdent = pRaceIdent
        If pRaceIdent.RoundCD = CDecoder_Base.RoundCdType.rcFinal Then
            RadioButtonCarNo.Checked = True
        Else
            If pRaceIdent.RoundNum = 1 Then
                RadioButtonCarNo.Checked = True
            Else
                RadioButtonLastRound.Checked = True
            End If
        End If
        updateList()
    End Sub

    ''' <summary>
    ''' Event, class and round values are concatenated into the SQL as numbers; only the heat name
    ''' goes in as a parameter.
    ''' </summary>
    Public Sub updateList()
        Dim strEventID As String = _raceIdent.EventID.ToString
        Dim strClassID As String = _raceIdent.ClassID.ToString
        Dim strRoundCD As String = CInt(_raceIdent.RoundCD).ToString
        Dim intRoundNum As Integer = _raceIdent.RoundNum
        Dim heatName As String = _raceIdent.HeatName
        '
        Dim strSQL As String = ""
        If RadioButtonCarNo.Checked Then
            strSQL = "select c.tp_no tp_no, c.car_no CarNo, e.driver_name Name, e.driver_memo Memo, e.driver_team Team, '' ""Check"", '' ""Hit"", '' ""Strength"" from m_entry e, m_car_no c where e.event_id = c.event_id and e.class_id = c.class_id and e.tp_no = c.tp_no and c.event_id =" & strEventID & " and c.class_id=" & strClassID & " and c.round_cd = " & strRoundCD & " and round_num = " & intRoundNum.ToString & " and c.heat = @heat order by c.car_no"
        Else
            Dim strOrderCommand As String = ""
            ' Any race type not listed leaves the order prefix empty, so rows then sort by CarNo
            ' alone.
            Select Case FormMain.mEvent.CurrentRaceType
                Case CRaceClass.RaceType.BestLap
                    strOrderCommand = "best_lap, "
                Case CRaceClass.RaceType.CBest3Lap
                    strOrderCommand = "cont_best_lap, "
                Case CRaceClass.RaceType.LapAndTime
                    strOrderCommand = "laps desc, session_time, "
            End Select

            ' The left join keeps entrants with no previous-round session. Their missing best_lap
            ' and cont_best_lap become 99999 and missing laps become -1, so they sort after real
            ' results in every ordering. time_adjust is scaled by 1000 before it is added to
            ' session_time. For round 3, results come from round_num 2.
            strSQL = _
                "select * from (" & _
                "select m.tp_no tp_no, CarNo CarNo, Name Name, Memo Memo, Team Team, '' ""Check"", '' ""Hit"", '' ""Strength"", m.class_id, " & _
                "case when best_lap is null then 99999 else best_lap end best_lap, " & _
                "case when cont_best_lap is null then 99999 else cont_best_lap end cont_best_lap, " & _
                "case when laps is null then -1 else laps end laps, " & _
                "session_time from " & _
                "(select c.tp_no tp_no, c.car_no CarNo, e.driver_name Name, e.driver_memo Memo, e.driver_team Team, e.class_id  from m_entry e, m_car_no c where e.event_id = c.event_id and e.class_id = c.class_id and e.tp_no = c.tp_no and c.event_id =" & strEventID & " and c.class_id=" & strClassID & " and c.round_cd = " & strRoundCD & " and round_num = " & intRoundNum.ToString & " and c.heat = @heat ) m " & _
                "left join " & _
                "(select tp_no, class_id, best_lap, cont_best_lap, (laps + lap_adjust) laps, (session_time + (time_adjust * 1000)) session_time from session_h where delete_flg = 0 and event_id = " & strEventID & " and class_id = " & strClassID & " and round_cd = " & strRoundCD & " and round_num = " & (intRoundNum - 1).ToString & " " & _
                ") h " & _
                "on h.tp_no = m.tp_no and h.class_id = m.class_id " & _
                ") order by " & strOrderCommand & " CarNo"
        End If

        Dim adapter As SQLiteDataAdapter = New SQLiteDataAdapter(strSQL, FormMain.con)
        ' A Nothing heat name is bound as an empty string.
        adapter.SelectCommand.Parameters.AddWithValue("@heat", If(heatName, ""))
        dataTableStartOrder.Clear()
        adapter.Fill(dataTableStartOrder)
        adapter.Dispose()
        With DataGridViewStartOrder
            ' Rebinding makes the grid take the columns that the last-round query adds.
            .DataSource = Nothing
            .DataSource = dataTableStartOrder
            ' Indexes follow the select list: 0 tp_no, 1 CarNo, 2 Name, 3 Memo, 4 Team, 5 Check, 6
            ' Hit, 7 Strength; Team is hidden.
            .Columns(4).Visible = False
            .Columns(0).Width = 100
            .Columns(3).Width = 200
            .Columns(1).Width = 50
            .Columns(2).Width = 200
            .Columns(4).Width = 600
            .Columns(5).Width = 50
            .Columns(6).Width = 50
            .Columns(7).Width = 50
            ' The last-round query adds class_id and result columns that are only needed for
            ' ordering, so they are hidden.
            If RadioButtonCarNo.Checked = False Then
                .Columns("class_id").Visible = False
                .Columns("best_lap").Visible = False
                .Columns("cont_best_lap").Visible = False
                .Columns("laps").Visible = False
                .Columns("session_time").Visible = False
            End If
            ' Header-click sorting is disabled so the grid keeps the query order that StartOrder
            ' mirrors.
            For Each column As DataGridViewColumn In .Columns
                column.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End With
        StartOrder.Clear()
        For intCnt As Integer = 0 To dataTableStartOrder.Rows.Count - 1
            StartOrder.Add(dataTableStartOrder.Rows(intCnt)("CarNo").ToString)
        Next
        dataTableStartOrder.Dispose()
        '
        LabelRound.Text = FormMain.ComboBoxRound.Text
        LabelClass.Text = "Class " + FormMain.ComboBoxClass.Text
        LabelHeat.Text = "Heat " + FormMain.ComboBoxHeat.Text
        TextBoxRaceNum.Text = FormMain.TextBoxRaceNum.Text
        FormMain.mDecoder.DirtyFlg = True
    End Sub
    ''' <summary>
    ''' Passing checks and the elapsed-time display start only once the dialog is visible.
    ''' </summary>
    Private Sub DialogStart_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        OK_Button.Focus()
        TimerCheckTpNo.Start()
        openDlgTime = Now
        TimerOpenTimeCountUp.Start()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking this button, so switching to either
    ''' mode reloads the list.
    ''' </summary>
    Private Sub RadioButtonCarNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonCarNo.CheckedChanged
        updateList()
    End Sub

    ''' <summary>
    ''' S and F5 act as shortcuts for OK.
    ''' </summary>
    Private Sub DialogStart_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.S, System.Windows.Forms.Keys.F5
                OK_Button.PerformClick()
        End Select
    End Sub

    Private Sub TimerCheckTpNo_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCheckTpNo.Tick
        ProcessPassData()
    End Sub

    ''' <summary>
    ''' Stops the timer while working, because the message boxes and modal dialogs below pump
    ''' messages and a tick could otherwise re-enter. Every exit path restarts it. A known passing
    ''' ends the call after one item, leaving the rest of the queue for later ticks. Unknown
    ''' transponders are handled in turn inside the loop.
    ''' </summary>
    Private Sub ProcessPassData()
        TimerCheckTpNo.Stop()
        While FormMain.mDecoder.TPCheckQ.Count > 0
            Dim pData As PassingDataMylaps = FormMain.mDecoder.TPCheckQ.Dequeue
            For intCnt As Integer = 0 To dataTableStartOrder.Rows.Count - 1
                ' A matching row is marked OK. The pass sound plays only on its first detection,
                ' while Hit and Strength update on every passing.
                If dataTableStartOrder.Rows(intCnt)("tp_no") = pData.TransponderNumber Then
                    ' 登録された車が通過した場合
                    If Not dataTableStartOrder.Rows(intCnt)("Check") = "OK" Then
                        FormMain.mDecoder.mMTSound.PlayPassSound()
                        dataTableStartOrder.Rows(intCnt)("Check") = "OK"
                    End If
                    dataTableStartOrder.Rows(intCnt)("Hit") = pData.NumberOfHit.ToString
                    dataTableStartOrder.Rows(intCnt)("Strength") = pData.SignalStrength.ToString
                    DataGridViewStartOrder.Update()
                    TimerCheckTpNo.Start()
                    Return  ' ルーチン終了
                End If
            Next
            ' ヒット後初めての通過の場合、エラーbeep
            FormMain.mDecoder.mMTSound.PlayBeepSound()
            ' 未登録車かどうかチェックし、登録車の場合は確認メッセージを出す。
            Dim drv As PassingDataForDisplay = GetEntryInfo(pData.TransponderNumber)
            ' 未登録車の場合、Nothingが返される
            If Not IsNothing(drv) Then
                ' 登録ドライバだが、このヒートに登録されていない場合
                '-------------------------------------------------------
                ' 変更メッセージを表示
                '-------------------------------------------------------
                If MsgBox(pData.TransponderNumber.ToString + vbCrLf + "ドライバー'" + drv.driverName + "'は" + vbCrLf + drv.heatName + "に登録されています。" + vbCrLf + "このヒートに変更しますか", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' Appends the driver to this heat with an empty memo.
                    ChangeHeat(pData.TransponderNumber, drv.driverName, "")
                Else
                    ' 通過データを削除する
                    DeleteTpNoInTPCheckQ(pData.TransponderNumber)
                End If
                DataGridViewStartOrder.Update()
                TimerCheckTpNo.Start()
                Return  ' ルーチン終了
            End If
            ' 未登録トランスポンダーの通過の場合
            '-------------------------------------------------------
            ' まだ、通過していないドライバーをコンボボックスにセットし、ダイアログを表示
            '-------------------------------------------------------
            Dim NotPassed As List(Of PassingDataForDisplay) = ChkNotPassed()
            ' Offers only entrants whose Check is not yet OK as candidates to take over the
            ' unknown transponder.
            If NotPassed.Count > 0 Then
                DialogChangeTpNo.ComboBoxNotPassedDriver.Items.Clear()
                DialogChangeTpNo.ComboBoxNotPassedDriver.SelectedItem = "Select Driver"
                For intCnt2 As Integer = 0 To NotPassed.Count - 1
                    With NotPassed.Item(intCnt2)
                        ' Items are formatted "tpn: carNo name" so that splitting on ':' returns
                        ' the transponder number first; for example "1234567: 5 Driver" gives
                        ' "1234567".
                        DialogChangeTpNo.ComboBoxNotPassedDriver.Items.Add(.tpn.ToString + ": " + .carNum.ToString + " " + .driverName)
                    End With
                Next
                DialogChangeTpNo.TextBoxPassedTPN.Text = pData.TransponderNumber.ToString
                ' If the dialog is cancelled, control falls through to the registration prompt
                ' below, the same path as when no candidates exist.
                If DialogChangeTpNo.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim splitArray() As String = DialogChangeTpNo.ComboBoxNotPassedDriver.SelectedItem.ToString.Split(":"c)
                    ' After the swap, the entrant's row carries the passed transponder number, so
                    ' the loop below finds that row and marks it OK.
                    ChangeTPN(splitArray(0), pData.TransponderNumber)
                    ' テーブルのTPNo入れ替え
                    For intCnt As Integer = 0 To dataTableStartOrder.Rows.Count - 1
                        If dataTableStartOrder.Rows(intCnt)("tp_no").ToString = pData.TransponderNumber.ToString Then
                            dataTableStartOrder.Rows(intCnt)("Check") = "OK"
                        End If
                    Next
                    DataGridViewStartOrder.Update()
                    TimerCheckTpNo.Start()
                    Return
                End If
            End If

            '-------------------------------------------------------
            ' まだ、通過していないドライバーがいない場合、新しく登録するか聞く
            '-------------------------------------------------------
            If MsgBox("未登録のトランスポンダーが通過しました。" + vbCrLf + "登録しますか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' ドライバー登録ダイアログ表示
                Dim driver As CRaceDriver = New CRaceDriver
                ' The new driver is pre-filled with this event, class and the passed transponder.
                ' The transponder box is read-only so the registration stays tied to it.
                driver.EventID = _raceIdent.EventID
                driver.ClassID = _raceIdent.ClassID
                driver.TpNo = pData.TransponderNumber
                driver.DriverName = ""
                driver.DriverSub = ""
                driver.DriverTeam = ""
                DialogEventDriver.InitInfo(driver)
                DialogEventDriver.TextBoxTpNo.ReadOnly = True
                If DialogEventDriver.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    ' On OK, the driver is saved and then appended to this heat. In either case
                    ' the loop moves on to the next queued passing.
                    driver.Write(FormMain.con)
                    ChangeHeat(pData.TransponderNumber, driver.DriverName, driver.DriverSub)
                End If

            Else
                ' キャンセル選択時処理
                '-------------------------------------------------------
                ' キャンセルを選択した場合、通過データを削除する
                '-------------------------------------------------------
                DeleteTpNoInTPCheckQ(pData.TransponderNumber)
            End If
        End While
        TimerCheckTpNo.Start()
    End Sub

    ''' <summary>
    ''' Queue has no remove operation, so this drains everything into TempQ, keeps non-matching
    ''' items, and refills in the same order. For example, A,B,A,C with pTpn A becomes B,C.
    ''' </summary>
    Private Sub DeleteTpNoInTPCheckQ(ByVal pTpn As String)
        ' _decoder.TPCheckQより、同じトランスポンダーNo. のデータを削除
        Dim TempQ As Queue(Of PassingDataMylaps) = New Queue(Of PassingDataMylaps)
        With FormMain.mDecoder.TPCheckQ
            While .Count > 0
                Dim pd As PassingDataMylaps = .Dequeue
                If Not (pd.TransponderNumber = pTpn) Then
                    TempQ.Enqueue(pd)
                End If
            End While
        End With
        While TempQ.Count > 0
            Dim pd As PassingDataMylaps = TempQ.Dequeue
            FormMain.mDecoder.TPCheckQ.Enqueue(pd)
        End While
    End Sub
    ''' <summary>
    ''' Looks up the entry by event, class and transponder, and picks the heat column by round type:
    ''' cp_heat, qf_heat or final_heat. It returns Nothing unless exactly one row matches, so both
    ''' no match and duplicates count as unregistered.
    ''' </summary>
    Private Function GetEntryInfo(ByVal pTpn As String) As PassingDataForDisplay
        ' ドライバー名とヒート名を返す関数
        Dim pDrv As PassingDataForDisplay = New PassingDataForDisplay
        Dim pDT As DataTable = New DataTable
        Dim heat As String = ""

        Select Case _raceIdent.RoundCD
            Case CDecoder_Base.RoundCdType.rcCP
                heat = "cp_heat"
            Case CDecoder_Base.RoundCdType.rcQF
                heat = "qf_heat"
            Case CDecoder_Base.RoundCdType.rcFinal
                heat = "final_heat"
        End Select

        Dim strSQL As String = "select * from m_entry e where e.event_id =" & _raceIdent.EventID.ToString & " and e.class_id=" & _raceIdent.ClassID.ToString & " and tp_no = @tpn"
        Dim adapter As SQLiteDataAdapter = New SQLiteDataAdapter(strSQL, FormMain.con)
        adapter.SelectCommand.Parameters.AddWithValue("@tpn", If(pTpn, ""))
        pDT.Clear()
        adapter.Fill(pDT)
        adapter.Dispose()
        If pDT.Rows.Count = 1 Then
            pDrv.driverName = pDT.Rows(0)("driver_name")
            ' A null heat column yields an empty heat name in the message.
            If Not IsDBNull(pDT.Rows(0)(heat)) Then
                pDrv.heatName = pDT.Rows(0)(heat)
            Else
                pDrv.heatName = ""
            End If
        Else
            pDrv = Nothing
        End If
        Return pDrv
    End Function
    ''' <summary>
    ''' Rows start with Check as '' from the query, so every entrant is listed until a passing or a
    ''' swap sets it to OK.
    ''' </summary>
    Private Function ChkNotPassed() As List(Of PassingDataForDisplay)
        '------------------------------------------------------------------
        ' まだ、通過してないドライバーを返す関数
        '   通過してないドライバーのドライバー名リスとを返す。
        '------------------------------------------------------------------
        Dim returnList As List(Of PassingDataForDisplay) = New List(Of PassingDataForDisplay)
        For intCnt As Integer = 0 To dataTableStartOrder.Rows.Count - 1
            If Not dataTableStartOrder.Rows(intCnt)("Check") = "OK" Then
                Dim item As PassingDataForDisplay = New PassingDataForDisplay
                item.tpn = dataTableStartOrder.Rows(intCnt)("tp_no")
                item.carNum = dataTableStartOrder.Rows(intCnt)("CarNo")
                item.driverName = dataTableStartOrder.Rows(intCnt)("Name")
                returnList.Add(item)
            End If
        Next
        Return returnList
    End Function

    ''' <summary>
    ''' Stops both timers so no tick runs against a closing form.
    ''' </summary>
    Private Sub DialogStart_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        TimerCheckTpNo.Stop()
        TimerOpenTimeCountUp.Stop()
    End Sub

    ''' <summary>
    ''' Rewrites the transponder in the grid table and then, through mDB.ChangeTPN, in the database
    ''' for this event and class.
    ''' </summary>
    Private Sub ChangeTPN(ByVal pFromTPN As String, ByVal pToTPN As String)
        ' dataTableStartOrder内のデータ入れ替え
        For intCnt As Integer = 0 To dataTableStartOrder.Rows.Count - 1
            If dataTableStartOrder.Rows(intCnt)("tp_no") = pFromTPN Then
                dataTableStartOrder.Rows(intCnt)("tp_no") = pToTPN
            End If
        Next
        ' DBのデータ入れ替え
        FormMain.mDecoder.mDB.ChangeTPN(pFromTPN, pToTPN, _raceIdent.EventID, _raceIdent.ClassID)
    End Sub

    ''' <summary>
    ''' Appends a row already marked OK, because the driver has just passed. The car number is the
    ''' new row count, so with 8 rows the added row gets CarNo "9", and 9 is also passed to the
    ''' database call. Hit and Strength stay empty.
    ''' </summary>
    Private Sub ChangeHeat(ByVal pTPN As String, ByVal pName As String, ByVal pNameSub As String)
        ' dataTableStartOrderにデータ追加
        dataTableStartOrder.Rows.Add()
        With dataTableStartOrder.Rows(dataTableStartOrder.Rows.Count - 1)
            .Item("tp_no") = pTPN
            .Item("CarNo") = dataTableStartOrder.Rows.Count.ToString
            .Item("Name") = pName
            .Item("Memo") = pNameSub
            .Item("Check") = "OK"
        End With
        ' DBにデータ追加
        FormMain.mDecoder.mDB.ChangeHeat(_raceIdent, pTPN, dataTableStartOrder.Rows.Count)
    End Sub

    Private Sub TimerOpenTimeCountUp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerOpenTimeCountUp.Tick
        ' Formats the elapsed TimeSpan as minutes and seconds; for example, 95 seconds shows
        ' 01:35.
        TextBoxOpenTimeCountUp.Text = (Now - openDlgTime).ToString("mm\:ss")
    End Sub
End Class
