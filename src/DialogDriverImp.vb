''' <summary>
''' Picks the entry file to import into the class shown; OK only when the file exists.
''' </summary>
Public Class DialogDriverImp

    Private Sub ButtonFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFile.Click
        If OpenFileDialogImp.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            TextBoxFileName.Text = OpenFileDialogImp.FileName
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not System.IO.File.Exists(TextBoxFileName.Text) Then Return
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
