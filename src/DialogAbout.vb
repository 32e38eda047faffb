''' <summary>
''' Shows the licence text and PC name, takes a pass code for registration through
''' FormMain.LicenseRegist, and opens the Special Thanks list.
''' </summary>
Public Class DialogAbout

    ''' <summary>
    ''' Opened when the licence has expired: the pass-code entry with the registration notice.
    ''' </summary>
    Public Sub LicenseMode()
        LabelResult.Text = My.Resources.AboutString1
        TextBoxPassCode.Select()
        Me.ShowDialog()
    End Sub

    Private Sub ButtonRegist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRegist.Click
        If TextBoxPassCode.Text.Trim = "" Then Return
        Select Case FormMain.LicenseRegist(TextBoxPassCode.Text.Trim)
            Case 0
                LabelResult.Text = My.Resources.AboutLicenseRes0
            Case 1
                LabelResult.Text = My.Resources.AboutLicenseRes1
            Case 2
                LabelResult.Text = My.Resources.AboutLicenseRes2
            Case -1
                LabelResult.Text = My.Resources.AboutLicenseResM1
        End Select
    End Sub

    Private Sub ButtonSpecialThanks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSpecialThanks.Click
        DialogSpecialThanks.ShowDialog()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
