''' <summary>
''' Takes a new transponder number for tmpDriverInfo. On OK its TpNo holds the new number; an
''' empty, unchanged or not 7-digit number is refused.
''' </summary>
Public Class DialogEventDriverChangeTPN

    Public tmpDriverInfo As CRaceDriver

    Private Sub DialogEventDriverChangeTPN_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        TextBoxOldTpNo.Text = tmpDriverInfo.TpNo
        TextBoxNewTpNo.Text = ""
        TextBoxNewTpNo.Focus()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim lNewTpNo As String = TextBoxNewTpNo.Text.Trim
        If lNewTpNo = "" Or lNewTpNo = tmpDriverInfo.TpNo Or lNewTpNo.Length <> 7 Then
            TextBoxNewTpNo.SelectAll()
            Return
        End If
        tmpDriverInfo.TpNo = lNewTpNo
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
