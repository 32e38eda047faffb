' Lets the user pick an event from a list dialog, loads it into the shared FormMain.mEvent and
' shows it here; with the copy flag set, the copy is edited in a dialog and written on OK or
' deleted on cancel.
Option Explicit On

Imports System.Data.Sql
Imports System.Data.SqlClient

Partial Public Class FormEvent
    Inherits System.Windows.Forms.Form

    Private Sub ButtonEventSelect_Click _
        (ByVal sender As Object, ByVal e As System.EventArgs) _
             Handles ButtonEventSelect.Click

        If DialogEventList.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' Loads the chosen record before either branch reads the event.
            FormMain.mEvent.FindByID(DialogEventList.SelectedID)

            If DialogEventList.CopyFlg Then
                FormMain.mEvent.Copy()
                DialogEvent.InitInfo(FormMain.mEvent)

                If DialogEvent.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    UpdateEventDisp()
                    FormMain.mEvent.Write()

                    UpdateEventDisp()

                Else
                    ' Cancel deletes the copy, then clears the first day and resets the final
                    ' count to its first entry.
                    FormMain.mEvent.Delete()
                    UpdateEventDisp()
                    TextBoxFirstDay.Text = ""
                    ComboBoxFinalRaceCount.SelectedIndex = 0

                End If

            Else
                    UpdateEventDisp()

            End If

        End If

    End Sub
    Private Sub UpdateEventDisp()

        With FormMain.mEvent
            TextBoxEventName.Text = .EventName
            TextBoxFirstDay.Text = .Firstdate.ToString("yyyy/MM/dd")
            ' Dates and final counts start at 1 against zero-based indexes, so 1 maps to index 0;
            ' CP and QF counts map directly.
            ComboBoxEventDates.SelectedIndex = .EventDates - 1
            ComboBoxCPRaceCount.SelectedIndex = .CPRaceCount
            ComboBoxQFRaceCount.SelectedIndex = .QFRaceCount
            ComboBoxFinalRaceCount.SelectedIndex = .FinalRaceCount - 1
            UpdateClassComboBox()

        End With

    End Sub
End Class
