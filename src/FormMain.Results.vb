' Handles the results side of the main form: menu commands that edit, delete or restore a timing
' session and change a transponder number, plus the two result grids and their printing. Each edit
' is first written through mDecoder.mDB, and then the lap-check grids are reloaded. For session
' changes, SummarizeResult also recomputes results before UpdateViewResult and
' UpdateViewResultTotal rebuild both views. Each result view turns its class and round combo
' indexes into IDs through mEvent, asks mResult to fill a DataTable, binds the grid to it and
' shows only the columns that belong to the class's race type.
Imports System.Data.SQLite


Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    'インスタンス変数

    Private Sub ToolStripMenuItemEditSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemEditSession.Click
        ' Opens the adjustment dialog for the first selected session row, preloaded with that
        ' row's current lap_adjust and time_adjust values. With no row selected the command does
        ' nothing.
        If (Me.DataGridViewLapCheckSession.SelectedRows.Count > 0) Then
            FormSessionEdit.TextBoxLapAdj.Text = Me.DataGridViewLapCheckSession.SelectedRows(0).Cells("lap_adjust").Value.ToString
            FormSessionEdit.TextBoxRaceTimeAdj.Text = Me.DataGridViewLapCheckSession.SelectedRows(0).Cells("time_adjust").Value.ToString
            If FormSessionEdit.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The dialog's text is passed to the database as entered, and on Cancel nothing is
                ' written. After the write, the session and lap grids are reloaded. The class then
                ' comes from the lap-check class combo and the round code from the selected
                ' session row, so the summary covers that class and round.
                Me.mDecoder.mDB.UpdateSessionHAdjust(Me.DataGridViewLapCheckSession.SelectedRows(0).Cells("session_id").Value, FormSessionEdit.TextBoxLapAdj.Text, FormSessionEdit.TextBoxRaceTimeAdj.Text)
                UpdateDataGridViewLapCheckSession()
                UpdateDataGridViewLapCheckLap()
                ' GetClassIDfromComboText yields 0 when nothing is selected or the text has no
                ' leading number, and that 0 goes on to SummarizeResult as it is.
                Dim lClassID As Integer = GetClassIDfromComboText(ComboBoxLapCheckClass.SelectedItem)
                Dim lRoundCd As Integer = Me.DataGridViewLapCheckSession.SelectedRows(0).Cells("round_cd").Value
                'リザルトを集計
                SummarizeResult(Me.mEvent.RaceIdentify.EventID, lClassID, lRoundCd)
                ' Both result views are rebuilt, because an adjustment can change the per-round
                ' table as well as the totals.
                UpdateViewResult()
                UpdateViewResultTotal()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles the soft-delete flag of the selected session. A delete_flg of 0 asks for deletion
    ''' and writes 1, and any other value asks for a restore and writes 0. After OK, the same
    ''' reload, summarize and redraw sequence as the edit command follows.
    ''' </summary>
    Private Sub ToolStripMenuItemDeleteSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemDeleteSession.Click
        If (Me.DataGridViewLapCheckSession.SelectedRows.Count > 0) Then
            Dim lMsg As String
            Dim lDeleteFlg As Integer
            If (Me.DataGridViewLapCheckSession.SelectedRows(0).Cells("delete_flg").Value = 0) Then
                lMsg = "delete session?"
                lDeleteFlg = 1
            Else
                lMsg = "undelete session?"
                lDeleteFlg = 0
            End If
            ' Cancel leaves the flag and every view untouched.
            If (MessageBox.Show(lMsg, "delete session", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK) Then
                Me.mDecoder.mDB.UpdateSessionHDelete(Me.DataGridViewLapCheckSession.SelectedRows(0).Cells("session_id").Value, lDeleteFlg)
                UpdateDataGridViewLapCheckSession()
                UpdateDataGridViewLapCheckLap()
                ' Results are summarized again after the flag change, using the same class and
                ' round lookup as the edit command.
                Dim lClassID As Integer = GetClassIDfromComboText(ComboBoxLapCheckClass.SelectedItem)
                Dim lRoundCd As Integer = Me.DataGridViewLapCheckSession.SelectedRows(0).Cells("round_cd").Value
                'リザルトを集計
                SummarizeResult(Me.mEvent.RaceIdentify.EventID, lClassID, lRoundCd)
                UpdateViewResult()
                UpdateViewResultTotal()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the class ID from combo text whose field before the first colon is numeric; for
    ''' example "3:Open" gives 3, and text without a colon is converted whole. Any failure returns 0
    ''' instead of raising, including a Nothing item, a non-numeric prefix or a value too large for
    ''' Integer.
    ''' </summary>
    Private Function GetClassIDfromComboText(ByVal pText As String) As Integer
        Try
            Return CInt(pText.Split(New Char() {":"c})(0))
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Moves a driver from one transponder number to another. The dialog shows the driver name and
    ''' the current TPN, with an empty box for the new number, so it must be typed each time.
    ''' </summary>
    Private Sub ToolStripMenuItemChangeTPN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemChangeTPN.Click
        If (Me.DataGridViewLapCheckDriver.SelectedRows.Count > 0) Then
            Dim lTPN As String = Me.DataGridViewLapCheckDriver.SelectedRows(0).Cells("TPN").Value.ToString
            FormTpnEdit.TextBoxDriverName.Text = Me.DataGridViewLapCheckDriver.SelectedRows(0).Cells("DriverName").Value.ToString
            FormTpnEdit.TextBoxFromTPN.Text = lTPN
            FormTpnEdit.TextBoxToTPN.Text = ""
            If FormTpnEdit.ShowDialog = Windows.Forms.DialogResult.OK Then

                'TPN重複チェック
                If (Me.mDecoder.mDB.IsExistTPN(FormTpnEdit.TextBoxToTPN.Text, Me.mEvent.RaceIdentify)) Then
                    ' If the new number already exists for this race identity, a message says it
                    ' is in use and the handler leaves before anything is written.
                    MsgBox("そのTPNは使われています")
                    Exit Sub
                End If

                ' The change is scoped to the current event and class. Afterwards the driver,
                ' session and lap grids are reloaded, but results are not summarized and the
                ' result views are not redrawn here.
                Me.mDecoder.mDB.ChangeTPN(lTPN, FormTpnEdit.TextBoxToTPN.Text, Me.mEvent.RaceIdentify.EventID, Me.mEvent.RaceIdentify.ClassID)
                UpdateDataGridViewLapCheckDriver()
                UpdateDataGridViewLapCheckSession()
                UpdateDataGridViewLapCheckLap()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Changing either the class or the round selection redraws the per-round result view.
    ''' </summary>
    Private Sub ComboBoxResultClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxResultClass.SelectedIndexChanged
        UpdateViewResult()
    End Sub

    Private Sub ComboBoxResultRound_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxResultRound.SelectedIndexChanged
        UpdateViewResult()
    End Sub

    ''' <summary>
    ''' Builds the per-round result grid. mEvent translates the class and round combo indexes into a
    ''' class ID, a round code with its round number, and the race type. mResult fills
    ''' DataTableResult from these, and the grid is bound to that table before any column is styled,
    ''' since the column names used below come from it.
    ''' </summary>
    Private Sub UpdateViewResult()
        Dim lEventID As Integer = Me.mEvent.EventID
        Dim lClassId As Integer
        Me.mEvent.ComboIndexToClassId(ComboBoxResultClass.SelectedIndex, lClassId)
        Dim lRoundCd As CDecoder_Base.RoundCdType
        Dim lRound As Integer
        Me.mEvent.ComboIndexToRoundCdAndNum(ComboBoxResultRound.SelectedIndex, lRoundCd, lRound)

        Dim lRaceType As CRaceClass.RaceType
        Me.mEvent.ComboIndexToRaceType(ComboBoxResultClass.SelectedIndex, ComboBoxResultRound.SelectedIndex, lRaceType)
        Me.mResult.SummaryResultByRound(lEventID, lClassId, lRoundCd, lRound, lRaceType)

        With Me.DataGridViewResult
            .DataSource = Me.mResult.DataTableResult
            '幅設定
            .Columns("Pos").Width = 50
            .Columns("Team").Width = 300
            .Columns("TpNo").Visible = False
            .Columns("Name").Width = 200

            .Columns("Laps").Width = 50
            .Columns("Laps").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Race Time").Width = 150
            .Columns("Race Time").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Best Lap").Width = 90
            .Columns("Best Lap").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Timing columns use the format ##0.000, so 62.5 shows as 62.500 and 0.1234 as 0.123.
            .Columns("Best Lap").DefaultCellStyle.Format = "##0.000"
            .Columns("DiffB").Width = 90
            .Columns("DiffB").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("DiffB").DefaultCellStyle.Format = "##0.000"
            .Columns("Cont3").Width = 90
            .Columns("Cont3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Cont3").DefaultCellStyle.Format = "##0.000"
            .Columns("DiffC").Width = 90
            .Columns("DiffC").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("DiffC").DefaultCellStyle.Format = "##0.000"
            .Columns("GLap").Width = 90
            .Columns("GLap").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("GLap").DefaultCellStyle.Format = "##0.000"
            .Columns("DiffG").Width = 90
            .Columns("DiffG").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("DiffG").DefaultCellStyle.Format = "##0.000"

            ' Shows only the columns for the race type. Lap-and-time shows laps, race time and
            ' best lap. Best-lap shows best lap with its difference, CBest3Lap shows Cont3 with
            ' its difference, and GLap shows GLap with its difference. A race type outside these
            ' four cases leaves these columns' visibility as it already was.
            Select Case lRaceType
                Case CRaceClass.RaceType.LapAndTime
                    .Columns("Laps").Visible = True
                    .Columns("Race Time").Visible = True
                    .Columns("Best Lap").Visible = True
                    .Columns("DiffB").Visible = False
                    .Columns("Cont3").Visible = False
                    .Columns("DiffC").Visible = False
                    .Columns("GLap").Visible = False
                    .Columns("DiffG").Visible = False
                Case CRaceClass.RaceType.BestLap
                    .Columns("Laps").Visible = False
                    .Columns("Race Time").Visible = False
                    .Columns("Best Lap").Visible = True
                    .Columns("DiffB").Visible = True
                    .Columns("Cont3").Visible = False
                    .Columns("DiffC").Visible = False
                    .Columns("GLap").Visible = False
                    .Columns("DiffG").Visible = False
                Case CRaceClass.RaceType.CBest3Lap
                    .Columns("Laps").Visible = False
                    .Columns("Race Time").Visible = False
                    .Columns("Best Lap").Visible = False
                    .Columns("DiffB").Visible = False
                    .Columns("Cont3").Visible = True
                    .Columns("DiffC").Visible = True
                    .Columns("GLap").Visible = False
                    .Columns("DiffG").Visible = False
                Case CRaceClass.RaceType.GLap
                    .Columns("Laps").Visible = False
                    .Columns("Race Time").Visible = False
                    .Columns("Best Lap").Visible = False
                    .Columns("DiffB").Visible = False
                    .Columns("Cont3").Visible = False
                    .Columns("DiffC").Visible = False
                    .Columns("GLap").Visible = True
                    .Columns("DiffG").Visible = True
            End Select

            ' The heat column is hidden in this view whatever the race type.
            .Columns("heat").Visible = False

            'ソート禁止
            For Each lColumn As DataGridViewColumn In .Columns
                ' Sorting is switched off on each column, so a header click cannot reorder the
                ' rows away from the order mResult put them in the table.
                lColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End With
    End Sub

    ''' <summary>
    ''' A change in either total-view combo redraws the cumulative result grid.
    ''' </summary>
    Private Sub ComboBoxResultTotalClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxResultTotalClass.SelectedIndexChanged
        UpdateViewResultTotal()
    End Sub

    Private Sub ComboBoxResultTotalRound_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxResultTotalRound.SelectedIndexChanged
        UpdateViewResultTotal()
    End Sub


    ''' <summary>
    ''' Builds the cumulative result grid. The race type comes from mEvent.GetRaceType rather than
    ''' the lookup used by the per-round view, and only a round code is derived, with no round
    ''' number.
    ''' </summary>
    Private Sub UpdateViewResultTotal()
        Dim lEventID As Integer = Me.mEvent.EventID
        Dim lClassId As Integer
        Me.mEvent.ComboIndexToClassId(ComboBoxResultTotalClass.SelectedIndex, lClassId)

        Dim lRaceType As CRaceClass.RaceType
        Me.mEvent.GetRaceType(ComboBoxResultTotalClass.SelectedIndex, ComboBoxResultTotalRound.SelectedIndex, lRaceType)

        ' The round combo's SelectedIndex is cast straight to RoundCdType, so the order of that
        ' combo's items must follow the enum's values. Index 0 becomes the member whose value is
        ' 0, and an empty selection gives -1.
        Dim lRoundCd As CDecoder_Base.RoundCdType = ComboBoxResultTotalRound.SelectedIndex
        Me.mResult.SummaryResultByRoundTotal(lEventID, lClassId, lRoundCd, lRaceType)

        With Me.DataGridViewResultTotal
            .DataSource = Me.mResult.DataTableResultTotal

            '幅設定
            .Columns("Pos").Width = 50
            .Columns("Pos").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Team").Width = 300
            .Columns("TpNo").Visible = False
            .Columns("Name").Width = 200

            .Columns("Laps").Width = 50
            .Columns("Laps").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Race Time").Width = 150
            .Columns("Race Time").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' RT, RB, RC and RG are narrow, right-aligned columns beside race time, best lap,
            ' Cont3 and GLap. Each one is shown only together with its neighbour in the cases
            ' below.
            .Columns("RT").Width = 50
            .Columns("RT").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns("Best Lap").Width = 90
            .Columns("Best Lap").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Best Lap").DefaultCellStyle.Format = "##0.000"
            .Columns("DiffB").Width = 90
            .Columns("DiffB").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("DiffB").DefaultCellStyle.Format = "##0.000"
            .Columns("RB").Width = 50
            .Columns("RB").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns("Cont3").Width = 90
            .Columns("Cont3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Cont3").DefaultCellStyle.Format = "##0.000"
            .Columns("DiffC").Width = 90
            .Columns("DiffC").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("DiffC").DefaultCellStyle.Format = "##0.000"
            .Columns("RC").Width = 50
            .Columns("RC").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns("GLap").Width = 90
            .Columns("GLap").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("GLap").DefaultCellStyle.Format = "##0.000"
            .Columns("DiffG").Width = 90
            .Columns("DiffG").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("DiffG").DefaultCellStyle.Format = "##0.000"
            .Columns("RG").Width = 50
            .Columns("RG").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            ' Same choice as the per-round view, with the matching R column added to each case.
            Select Case lRaceType
                Case CRaceClass.RaceType.LapAndTime
                    .Columns("Laps").Visible = True
                    .Columns("Race Time").Visible = True
                    .Columns("RT").Visible = True
                    .Columns("Best Lap").Visible = True
                    .Columns("DiffB").Visible = False
                    .Columns("RB").Visible = False
                    .Columns("Cont3").Visible = False
                    .Columns("DiffC").Visible = False
                    .Columns("RC").Visible = False
                    .Columns("GLap").Visible = False
                    .Columns("DiffG").Visible = False
                    .Columns("RG").Visible = False
                Case CRaceClass.RaceType.BestLap
                    .Columns("Laps").Visible = False
                    .Columns("Race Time").Visible = False
                    .Columns("RT").Visible = False
                    .Columns("Best Lap").Visible = True
                    .Columns("DiffB").Visible = True
                    .Columns("RB").Visible = True
                    .Columns("Cont3").Visible = False
                    .Columns("DiffC").Visible = False
                    .Columns("RC").Visible = False
                    .Columns("GLap").Visible = False
                    .Columns("DiffG").Visible = False
                    .Columns("RG").Visible = False
                Case CRaceClass.RaceType.CBest3Lap
                    .Columns("Laps").Visible = False
                    .Columns("Race Time").Visible = False
                    .Columns("RT").Visible = False
                    .Columns("Best Lap").Visible = False
                    .Columns("DiffB").Visible = False
                    .Columns("RB").Visible = False
                    .Columns("Cont3").Visible = True
                    .Columns("DiffC").Visible = True
                    .Columns("RC").Visible = True
                    .Columns("GLap").Visible = False
                    .Columns("DiffG").Visible = False
                    .Columns("RG").Visible = False
                Case CRaceClass.RaceType.GLap
                    .Columns("Laps").Visible = False
                    .Columns("Race Time").Visible = False
                    .Columns("RT").Visible = False
                    .Columns("Best Lap").Visible = False
                    .Columns("DiffB").Visible = False
                    .Columns("RB").Visible = False
                    .Columns("Cont3").Visible = False
                    .Columns("DiffC").Visible = False
                    .Columns("RC").Visible = False
                    .Columns("GLap").Visible = True
                    .Columns("DiffG").Visible = True
                    .Columns("RG").Visible = True
            End Select

            'ソート禁止
            For Each lColumn As DataGridViewColumn In .Columns
                ' As in the per-round view, sorting is disabled so the displayed order stays as
                ' mResult filled it.
                lColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End With
    End Sub

    ''' <summary>
    ''' Sets the decoder's DirtyFlg and prints the main document at once, with no print dialog, to
    ''' the printer already in its settings. The document is named ClassText (RoundText) HeatText
    ''' from the three combos.
    ''' </summary>
    Private Sub ButtonPrintMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mDecoder.DirtyFlg = True
        Me.PrintDocumentMain.DocumentName = Me.ComboBoxClass.Text & " (" & Me.ComboBoxRound.Text & ") " & Me.ComboBoxHeat.Text
        Me.PrintDocumentMain.Print()
    End Sub

    ''' <summary>
    ''' Prints the per-round result. The view is rebuilt first so the bound table holds current
    ''' data. The copies dialog then supplies the copy count and printer; only Cancel stops the
    ''' print, and any other dialog result goes on.
    ''' </summary>
    Private Sub ButtonPrintResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonResultPrint.Click
        '最新のデータを出力
        UpdateViewResult()

        If DialogCopies.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        With Me.PrintDocumentResult
            .DocumentName = Me.ComboBoxResultClass.Text & " (" & Me.ComboBoxResultRound.Text & ") Result"
            .PrinterSettings.Copies = DialogCopies.GetCopies
            .PrinterSettings.PrinterName = DialogCopies.GetPrinterName
            ' PrintDocument.Print raises its page events before it returns, so the completion
            ' message appears after the job has been handed to the printer.
            Me.PrintDocumentResult.Print()
        End With
        MsgBox("印刷完了")

    End Sub

End Class
