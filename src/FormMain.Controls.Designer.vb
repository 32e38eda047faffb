Partial Class FormMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBoxSignalNoData As System.Windows.Forms.TextBox
    Friend WithEvents PrintDocumentResultTotalPointG As System.Drawing.Printing.PrintDocument

End Class
