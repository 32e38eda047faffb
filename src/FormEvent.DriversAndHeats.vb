' Event form handlers for drivers, heats, events and result publishing, all working on the shared
' current event in FormMain.mEvent and the shared connection FormMain.con. Class combo boxes hold
' items whose text before the first colon is a numeric class ID, and every class-specific action
' parses that prefix. Driver and event edits go through DialogEventDriver and DialogEvent and
' reach the database only when the dialog returns OK. Heat edits go through FormHeatEdit,
' configured by properties before it is shown. The CP, QF and final grids are refilled only when
' their tab is selected, their class changes or an edit finishes.
Option Strict On

Partial Public Class FormEvent
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fills the QF grid for the selected class. mEvent.UpdateQFDriverList rebuilds
    ''' DataTableQFDriverList, and the grid is then bound to that table and its layout is applied
    ''' again.
    ''' </summary>
    Private Sub UpdateQFDriverList()
        With ComboBoxQFClass
            Dim classID As Integer

            ' With no class selected there is no ID to parse, so the grid keeps whatever it showed
            ' before.
            If .SelectedIndex = -1 Then Exit Sub

            ' An item beginning "12:" gives class ID 12. A prefix that is not numeric makes CType
            ' throw.
            classID = CType(.SelectedItem.ToString.Split(":"c)(0), Integer)
            FormMain.mEvent.UpdateQFDriverList(FormMain.mEvent.EventID, classID)
            With Me.DataGridViewQFDriver
                .DataSource = FormMain.mEvent.DataTableQFDriverList
                .Columns("id").Visible = False
                .Columns("event_id").Visible = False
                .Columns("class_id").Visible = False
                .Columns("qf_heat").Width = 70
                .Columns("qf_car_no").Width = 70
                .Columns("tp_no").Width = 70
                .Columns("driver_name").Width = 200
                .Columns("driver_memo").Width = 200
                .Columns("driver_team").Width = 200

                ' Turning off sorting keeps the rows in the order the event object returned them,
                ' so header clicks cannot reorder them.
                For Each c As DataGridViewColumn In .Columns
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                Next
            End With

            ' The no-driver notice depends on the event's QFRaceCount, not on how many rows the
            ' grid now holds.
            If FormMain.mEvent.QFRaceCount > 0 Then
                Me.TextBoxNoQFDriver.Visible = False
            Else
                Me.TextBoxNoQFDriver.Visible = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Selecting a final class is what fills the final grid for that class.
    ''' </summary>
    Private Sub ComboBoxFinalClass_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxFinalClass.SelectedIndexChanged
        Me.UpdateFinalDriverList()
    End Sub

    ''' <summary>
    ''' Works the same way as UpdateQFDriverList but uses the final table and columns, and has no
    ''' empty-round notice.
    ''' </summary>
    Private Sub UpdateFinalDriverList()
        With ComboBoxFinalClass
            Dim classID As Integer

            If .SelectedIndex = -1 Then Exit Sub

            classID = CType(.SelectedItem.ToString.Split(":"c)(0), Integer)
            FormMain.mEvent.UpdateFinalDriverList(FormMain.mEvent.EventID, classID)
            With Me.DataGridViewFinalDriver
                .DataSource = FormMain.mEvent.DataTableFinalDriverList
                .Columns("id").Visible = False
                .Columns("event_id").Visible = False
                .Columns("class_id").Visible = False
                .Columns("final_heat").Width = 70
                .Columns("final_car_no").Width = 70
                .Columns("tp_no").Width = 70
                .Columns("driver_name").Width = 200
                .Columns("driver_memo").Width = 200
                .Columns("driver_team").Width = 200

                For Each c As DataGridViewColumn In .Columns
                    c.SortMode = DataGridViewColumnSortMode.NotSortable
                Next
            End With
        End With
    End Sub

    ''' <summary>
    ''' Shared by the edit button and a double-click on the grid. The driver record is reloaded from
    ''' the database by the row's id, and it is written back with Update only on OK.
    ''' </summary>
    Private Sub ButtonDriverEdit_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDriverEdit.Click, DataGridViewDriver.CellDoubleClick
        With Me.ComboBoxDriverClass
            If .SelectedIndex = -1 Then Exit Sub

            ' Only the first selected row is used.
            If Me.DataGridViewDriver.SelectedRows.Count = 0 Then Exit Sub

            Dim driverId As Integer

            Dim driver As CRaceDriver = New CRaceDriver()

            driverId = CType(Me.DataGridViewDriver.SelectedRows(0).Cells("id").Value, Integer)
            driver.Load(FormMain.con, driverId)
            ' NewFlg is False here and True in the add path, so the same dialog serves both edit
            ' and add.
            DialogEventDriver.NewFlg = False
            DialogEventDriver.InitInfo(driver)
            DialogEventDriver.TextBoxClassName.Text = CType(.SelectedItem, String)
            If DialogEventDriver.ShowDialog = Windows.Forms.DialogResult.OK Then
                driver.Update(FormMain.con)
                ' Refreshing the list afterwards makes the grid show the saved values.
                Me.UpdateDriverList()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Creates a driver for the selected class with blank text fields. It is inserted with Write
    ''' rather than Update, and only on OK.
    ''' </summary>
    Private Sub ButtonDriverAdd_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDriverAdd.Click
        With Me.ComboBoxDriverClass
            If .SelectedIndex = -1 Then Exit Sub

            Dim driver As CRaceDriver = New CRaceDriver()
            Dim sc As String()

            ' Only sc(0), the numeric prefix, is used, and it becomes the driver's ClassID.
            sc = .SelectedItem.ToString.Split(":"c)
            driver.EventID = FormMain.mEvent.EventID
            driver.ClassID = CType(sc(0), Integer)

            '新規のドライバーの初期値を設定
            driver.TpNo = ""
            driver.DriverName = ""
            driver.DriverSub = ""
            driver.DriverTeam = ""

            DialogEventDriver.NewFlg = True
            DialogEventDriver.InitInfo(driver)
            DialogEventDriver.TextBoxClassName.Text = CType(.SelectedItem, String)
            If (DialogEventDriver.ShowDialog = Windows.Forms.DialogResult.OK) Then
                driver.Write(FormMain.con)
                Me.UpdateDriverList()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads the selected driver so its name can appear in the confirmation prompt. Cancel changes
    ''' nothing.
    ''' </summary>
    Private Sub ButtonDriverDelete_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDriverDelete.Click
        If (Me.ComboBoxDriverClass.SelectedIndex = -1) Then Exit Sub

        If (Me.DataGridViewDriver.SelectedRows.Count = 0) Then Exit Sub

        Dim driver As CRaceDriver = New CRaceDriver()
        Dim driverId As Integer

        driverId = CType(Me.DataGridViewDriver.SelectedRows(0).Cells("id").Value, Integer)
        driver.Load(FormMain.con, driverId)
        If (MessageBox.Show(driver.DriverName + "を削除しますか？", "", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK) Then
            driver.Delete(FormMain.con)
            Me.UpdateDriverList()
        Else

        End If
    End Sub

    Private Sub ButtonEventEdit_Click(sender As System.Object, e As System.EventArgs) Handles ButtonEventEdit.Click
        ' An EventID of 0 means no event is loaded.
        If FormMain.mEvent.EventID = 0 Then Exit Sub

        DialogEvent.InitInfo(FormMain.mEvent)
        If DialogEvent.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The display is refreshed from mEvent before Update writes the same object to the
            ' database.
            Me.UpdateEventDisp()
            ' DB書き込み
            FormMain.mEvent.Update()
        Else
            'キャンセルなら何もしない　　2016.9.21
        End If

    End Sub

    Private Sub ButtonEventAdd_Click(sender As System.Object, e As System.EventArgs) Handles ButtonEventAdd.Click
        ' The new event is built on the shared connection and gets a fresh ID from GetNewEventId.
        ' FormMain.mEvent is replaced only on OK, so Cancel keeps the current event.
        Dim mEvent As CEvent = New CEvent(FormMain.con)

        mEvent.EventName = "Event Name"
        mEvent.EventID = mEvent.GetNewEventId
        DialogEvent.InitInfo(mEvent)
        If DialogEvent.ShowDialog = Windows.Forms.DialogResult.OK Then

            FormMain.mEvent = mEvent
            Me.UpdateEventDisp()
            ' DB書き込み
            FormMain.mEvent.Write()
        Else
            'キャンセルなら何もしない　　2016.9.21

        End If
    End Sub

    Private Sub ButtonEventDelete_Click(sender As System.Object, e As System.EventArgs) Handles ButtonEventDelete.Click
        ' Without a loaded event there is nothing to delete.
        If (FormMain.mEvent.EventID = 0) Then Exit Sub

        If (MessageBox.Show("イベントを削除しますか？", "", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK) Then
            FormMain.mEvent.Delete()
        Else
            ' Cancel leaves before any of the display reset below.
            Exit Sub
        End If

        ' This reset runs once the event is deleted.
        Me.UpdateEventDisp()
        ' After the redraw, the first-day text is cleared and the final race count combo goes back
        ' to its first item.
        Me.TextBoxFirstDay.Text = ""
        Me.ComboBoxFinalRaceCount.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Puts focus on the event name and brings the TextBoxNoQF and TextBoxNoCP notice boxes in
    ''' front of the controls they overlap.
    ''' </summary>
    Private Sub FormEvent_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        Me.TextBoxEventName.Focus()
        Me.TextBoxNoQF.BringToFront()
        Me.TextBoxNoCP.BringToFront()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        With Me.TabControl1
            ' Tab indices 3, 4 and 5 are the CP, QF and final tabs, so reordering the tabs means
            ' changing these numbers. The other tabs trigger no refresh.
            Select Case .SelectedIndex
                Case 3 ' CP
                    UpdateCPDriverList()
                Case 4 'QF
                    UpdateQFDriverList()
                Case 5 'final
                    UpdateFinalDriverList()
            End Select
        End With
    End Sub
    ''' <summary>
    ''' FormHeatEdit reads its event ID, class ID and round type from properties, so they must be
    ''' set before ShowDialog. The class ID is -1 when no final class is selected.
    ''' </summary>
    Private Sub ButtonHeatEditFinal_Click(sender As System.Object, e As System.EventArgs) Handles ButtonHeatEditFinal.Click
        With FormMain.mEvent
            FormHeatEdit.EventID = .EventID
            FormHeatEdit.ClassID = GetSelectedClassID(Me.ComboBoxFinalClass)
            FormHeatEdit.RoundType = CDecoder_Base.RoundCdType.rcFinal
        End With

        If FormHeatEdit.ShowDialog = Windows.Forms.DialogResult.OK Then
            UpdateFinalDriverList()
            ' After OK the current event is reloaded by its own ID, so mEvent reflects the heats
            ' just edited.
            FormMain.mEvent.FindByID(FormMain.mEvent.EventID)
        End If
    End Sub
    ''' <summary>
    ''' Works the same way as the final heat editor, using the QF class combo and round type.
    ''' </summary>
    Private Sub ButtonHeatEditQF_Click(sender As System.Object, e As System.EventArgs) Handles ButtonHeatEditQF.Click
        With FormMain.mEvent
            FormHeatEdit.EventID = .EventID
            FormHeatEdit.ClassID = GetSelectedClassID(Me.ComboBoxQFClass)
            FormHeatEdit.RoundType = CDecoder_Base.RoundCdType.rcQF
        End With

        If FormHeatEdit.ShowDialog = Windows.Forms.DialogResult.OK Then
            UpdateQFDriverList()
            FormMain.mEvent.FindByID(FormMain.mEvent.EventID)
        End If
    End Sub

    ''' <summary>
    ''' Works the same way again, for the CP round and class combo.
    ''' </summary>
    Private Sub ButtonHeatEditCP_Click(sender As System.Object, e As System.EventArgs) Handles ButtonHeatEditCP.Click
        With FormMain.mEvent
            FormHeatEdit.EventID = .EventID
            FormHeatEdit.ClassID = GetSelectedClassID(Me.ComboBoxCPClass)
            FormHeatEdit.RoundType = CDecoder_Base.RoundCdType.rcCP
        End With

        If FormHeatEdit.ShowDialog = Windows.Forms.DialogResult.OK Then
            UpdateCPDriverList()
            FormMain.mEvent.FindByID(FormMain.mEvent.EventID)
        End If
    End Sub


    ''' <summary>
    ''' Returns -1 when nothing is selected, otherwise the numeric prefix, so an item beginning "7:"
    ''' gives 7. The early Return and the assignment to the function name give the same result.
    ''' </summary>
    Private Function GetSelectedClassID(pClassCombo As ComboBox) As Integer
        With pClassCombo
            If .SelectedIndex = -1 Then
                Return -1
            Else
                GetSelectedClassID = CType(.SelectedItem.ToString.Split(":"c)(0), Integer)
            End If
        End With
    End Function

    Private Sub ButtonResultSend_Click(sender As System.Object, e As System.EventArgs) Handles ButtonResultSend.Click
        Dim lRace As CLiveRace = New CLiveRace()

        ' Remote results are keyed by the event ID padded to four digits, so 12 becomes "0012".
        ' The existing result is cleared first, then event and class info are exported, then the
        ' results are sent.
        lRace.ClearResult(FormMain.mEvent.EventID.ToString("0000"))
        FormMain.ExportEventInfo()
        FormMain.ExportClassInfo()
        lRace.SendRaceResult(FormMain.mEvent.EventID.ToString("0000"))

    End Sub

    Private Sub ButtonResultDelete_Click(sender As System.Object, e As System.EventArgs) Handles ButtonResultDelete.Click
        Dim lRace As CLiveRace = New CLiveRace()

        ' Removes the remote result stored under the same four-digit key.
        lRace.DeleteResult(FormMain.mEvent.EventID.ToString("0000"))

    End Sub


    Private Sub ButtonEntryOpen_Click(sender As System.Object, e As System.EventArgs) Handles ButtonEntryOpen.Click
        ' Fills the entry info with literal values rather than data from the current event, then
        ' passes it to NetEntry.UploadEventInfo.
        Dim eInfo As CNetEntryEventInfo = New CNetEntryEventInfo()

        eInfo.sId = "aaa"
        eInfo.eventId = 1
        eInfo.eventName = "test event name"
        eInfo.firstDate = Date.Parse("2017/04/07")
        eInfo.eventDates = 1

        NetEntry.UploadEventInfo(eInfo)

    End Sub

    Private Sub ButtonEntryClose_Click(sender As System.Object, e As System.EventArgs) Handles ButtonEntryClose.Click

    End Sub

    Private Sub ButtonEntryDownLoad_Click(sender As System.Object, e As System.EventArgs) Handles ButtonEntryDownLoad.Click

    End Sub

#Disable Warning IDE1006 ' 命名スタイル
    Private Sub ButtonCPReGrouping_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCPReGrouping.Click
#Enable Warning IDE1006 ' 命名スタイル
        MsgBox("まだだめよん！")
    End Sub

#Disable Warning IDE1006 ' 命名スタイル
    Private Sub ButtonQFReGrouping_Click(sender As System.Object, e As System.EventArgs) Handles ButtonQFReGrouping.Click
#Enable Warning IDE1006 ' 命名スタイル
        ' The wait cursor covers both the regrouping and the grid refresh.
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        GroupingQFRe()

        Me.UpdateQFDriverList()
        Cursor.Current = System.Windows.Forms.Cursors.Default

        ' Reloads the event after the grid refresh so that mEvent matches the new grouping before
        ' the completion message appears.
        FormMain.mEvent.ReLoad()
        MsgBox("組み分け完了")
    End Sub

End Class
