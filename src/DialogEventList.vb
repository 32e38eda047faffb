''' <summary>
''' Lists the stored events, newest first. Select returns OK with CopyFlg False, Copy returns OK
''' with CopyFlg True; SelectedID is the picked event's id.
''' </summary>
Public Class DialogEventList

    Public SelectedID As Integer
    Public CopyFlg As Boolean
    Private mEvent As CEvent

    Private Sub DialogEventList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        mEvent = New CEvent(FormMain.con)
        mEvent.GetEventNameList()
        ListBoxEvent.Items.Clear()
        For Each lInfo As EventInfoBasic In mEvent.EventNameList
            ListBoxEvent.Items.Add(lInfo.EventID.ToString & ": " & lInfo.EventName & "  " & lInfo.EventFirstDate.ToString("yyyy/MM/dd"))
        Next
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click, Copy_Button.Click
        If ListBoxEvent.SelectedIndex < 0 Then Exit Sub
        SelectedID = mEvent.EventNameList(ListBoxEvent.SelectedIndex).EventID
        CopyFlg = sender Is Copy_Button
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
