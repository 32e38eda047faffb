''' <summary>
''' A dialog for editing one CRaceDriver's number, name, sub-name and team through four text boxes.
''' InitInfo stores the driver and fills the boxes, and OK copies the boxes back into that same
''' driver before checking them. NewFlg decides whether the number box is editable, whether the
''' number is checked for duplicates and length, and which context menu it gets. The suggest button
''' and the number-change menu item fill the boxes from a lookup or from a separate change dialog.
''' </summary>
Public Class DialogEventDriver

    ''' <summary>
    ''' Set by InitInfo; SetInfo writes the text boxes into it, and the number-change dialog is
    ''' handed the same reference.
    ''' </summary>
    Dim tmpDriverInfo As CRaceDriver
    ''' <summary>
    ''' Set by the caller before showing: True makes the number editable and validated, False makes
    ''' it read-only.
    ''' </summary>
    Public NewFlg As Boolean = False
    ''' <summary>
    ''' An empty strip, given to the number box for new entries so right-clicking offers no
    ''' number-change item.
    ''' </summary>
    Dim dummyMenu As New ContextMenuStrip

    ''' <summary>
    ''' Must run before the dialog is shown, since the OK, suggest and menu handlers all read
    ''' tmpDriverInfo.
    ''' </summary>
    Public Sub InitInfo(ByVal pDriver As CRaceDriver)
        Me.tmpDriverInfo = pDriver
        SetInfoToTextBox()
    End Sub

    Private Sub SetInfoToTextBox()

        With tmpDriverInfo
            TextBoxTpNo.Text = .TpNo
            TextBoxName.Text = .DriverName
            TextBoxNameSub.Text = .DriverSub
            TextBoxTeam.Text = .DriverTeam
        End With

    End Sub

    Private Sub SetInfo()
        With tmpDriverInfo
            .TpNo = TextBoxTpNo.Text
            .DriverName = TextBoxName.Text
            .DriverSub = TextBoxNameSub.Text
            .DriverTeam = TextBoxTeam.Text
        End With
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Values are copied before validation, so a rejected entry still leaves the edited text in
        ' tmpDriverInfo.
        SetInfo()

        If NewFlg Then
            ' The duplicate check comes first, so an existing five-character number reports a
            ' duplicate rather than a bad length.
            If tmpDriverInfo.ChkTpNumUnused(FormMain.con) = False Then
                MessageBox.Show("ポンダー番号が重複しています")
                TextBoxTpNo.Focus()
                TextBoxTpNo.SelectAll()
                Return
            End If

            ' Counts characters, not digits: "1234567" passes, "12345" fails.
            If tmpDriverInfo.TpNo.Length <> 7 Then
                MessageBox.Show("ポンダー番号は7桁で入力してください")
                TextBoxTpNo.Focus()
                TextBoxTpNo.SelectAll()
                Return
            End If
        End If

        ' Unlike the number checks, this runs for existing entries too.
        If tmpDriverInfo.DriverName = "" Then
            MessageBox.Show("名前を入力してください")
            TextBoxName.Focus()
            TextBoxName.SelectAll()
            Return
        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DialogEventDriver_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        TextBoxClassName.Focus()
        ' Mono's text box opens its own menu ahead of any strip; without it the strips below open.
        TextBoxTpNo.ContextMenu = Nothing

        ' Existing drivers can change their number only through the strip's menu item, which also
        ' updates the database.
        If NewFlg Then
            TextBoxTpNo.ReadOnly = False
            TextBoxTpNo.Focus()
            TextBoxTpNo.SelectAll()
            TextBoxTpNo.ContextMenuStrip = dummyMenu
        Else
            TextBoxTpNo.ReadOnly = True
            TextBoxName.Focus()
            TextBoxName.SelectAll()
            TextBoxTpNo.ContextMenuStrip = ContextMenuStripTPNum
        End If


    End Sub


    Private Sub ButtonSuggest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSuggest.Click
        ' Current box texts, not tmpDriverInfo, are the filters; results fill only the boxes until
        ' OK is pressed.
        Dim lDriverInfoList As List(Of CRaceDriver) = tmpDriverInfo.Sugest(FormMain.con, TextBoxTpNo.Text, TextBoxName.Text, TextBoxNameSub.Text, TextBoxTeam.Text)

        If lDriverInfoList.Count = 0 Then
            MsgBox("NO Driver Found")
        End If

        If lDriverInfoList.Count = 1 Then
            With lDriverInfoList(0)
                TextBoxTpNo.Text = .TpNo
                TextBoxName.Text = .DriverName
                TextBoxNameSub.Text = .DriverSub
                TextBoxTeam.Text = .DriverTeam
            End With
        End If

        If lDriverInfoList.Count > 1 Then
            DialogEventDriverSuggest.SetData(lDriverInfoList)
            If DialogEventDriverSuggest.ShowDialog() = Windows.Forms.DialogResult.OK Then
                If DialogEventDriverSuggest.DataGridViewDriverList.SelectedRows.Count = 1 Then
                    ' The selected row's index is used directly as the position in
                    ' lDriverInfoList.
                    Dim index As Integer = DialogEventDriverSuggest.DataGridViewDriverList.SelectedRows(0).Index
                    With lDriverInfoList(index)
                        TextBoxTpNo.Text = .TpNo
                        TextBoxName.Text = .DriverName
                        TextBoxNameSub.Text = .DriverSub
                        TextBoxTeam.Text = .DriverTeam
                    End With
                End If

            End If
        End If


        TextBoxClassName.Focus()
        TextBoxTpNo.Focus()
    End Sub

    Private Sub TextBoxTpNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTpNo.TextChanged

    End Sub

    Private Sub ToolStripMenuItemEditTpNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemEditTpNum.Click
        Dim lOldTPNum As String
        ' Kept because the change dialog writes the new number into the shared driver, and
        ' ChangeTPN needs both numbers.
        lOldTPNum = tmpDriverInfo.TpNo
        DialogEventDriverChangeTPN.tmpDriverInfo = tmpDriverInfo
        If DialogEventDriverChangeTPN.ShowDialog() = Windows.Forms.DialogResult.OK Then
            FormMain.mDecoder.mDB.ChangeTPN(lOldTPNum, tmpDriverInfo.TpNo, tmpDriverInfo.EventID, tmpDriverInfo.ClassID)
            ' Only the number is shown again, so unsaved edits of the other fields stay.
            TextBoxTpNo.Text = tmpDriverInfo.TpNo
            FormEvent.UpdateDriverList()
        End If
    End Sub

End Class
