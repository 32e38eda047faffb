' Makes the user wait before confirming a delete. OK stays disabled until a timer countdown ends,
' and OK or Cancel set the dialog result and close the form.
Option Strict Off

Imports System.Windows.Forms

Public Class DialogDeleteConfirm

    Dim countDown As Integer

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DialogDeleteConfirm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Six ticks are needed, because each tick decrements the value before showing it.
        countDown = 6
        OK_Button.Enabled = False
        TimerCountDown.Start()
    End Sub

    Private Sub TimerCountDown_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCountDown.Tick
        countDown -= 1
        ' The label shows 5 down to 1. On the sixth tick the value reaches 0, so the label is
        ' cleared below.
        LabelCountDown.Text = "Please Wait " & countDown.ToString & " sec"
        If countDown = 0 Then
            OK_Button.Enabled = True
            TimerCountDown.Stop()
            LabelCountDown.Text = ""
        End If
    End Sub
End Class
