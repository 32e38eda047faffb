''' <summary>
''' Confirms deleting a lap, or undoing its deletion, through a LapEdit opened on the main form's
''' connection. SetLap must run before OK: it loads the lap and uses errFlg to choose the message,
''' and OK uses the same flag to choose the action.
''' </summary>
Public Class FormLap
    Dim mLapEdit As LapEdit

    Public Sub New()
        mLapEdit = New LapEdit(FormMain.con)
        InitializeComponent()
    End Sub

    Public Sub SetLap(ByVal pSessionId As String, ByVal pLap As String)
        ' CInt throws unless both strings are numeric.
        mLapEdit.getLapData(CInt(pSessionId), CInt(pLap))
        TextBoxLap.Text = mLapEdit.lap.ToString
        TextBoxLapTime.Text = mLapEdit.lapTime.ToString
        If mLapEdit.errFlg = 0 Then
            LabelMessage.Text = My.Resources.LapDeleteString1 ' delete lap 
        Else
            LabelMessage.Text = My.Resources.LapDeleteString2 ' undo delete
        End If
    End Sub

    ' キャンセルボタン
    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    ' OK ボタン
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        If mLapEdit.errFlg = 0 Then
            mLapEdit.DeleteLap()
        Else
            mLapEdit.UnDeleteLap()
        End If
        Me.Close()
    End Sub

End Class
