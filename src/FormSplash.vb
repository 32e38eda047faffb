''' <summary>
''' Splash form that forces an immediate repaint and pumps pending window messages when it loads,
''' when it is shown, and whenever its status label text changes.
''' </summary>
Public Class FormSplash

    Private Sub FormSplash_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Refresh()
        Application.DoEvents()
    End Sub

    Private Sub FormSplash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Refresh()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only if attached with AddHandler.
    ''' </summary>
    Private Sub Label1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Refresh()
        Application.DoEvents()
    End Sub

    Private Sub LabelStat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelStat.TextChanged
        ' Repainting and calling DoEvents here lets each new status text appear even while the UI
        ' thread is busy with other work.
        Me.Refresh()
        Application.DoEvents()
    End Sub
End Class
