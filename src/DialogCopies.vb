''' <summary>
''' Asks for the printer and the number of copies before a print; Cancel stops the print.
''' </summary>
Public Class DialogCopies

    ''' <summary>
    ''' Runs on each load, so the printer list is rebuilt every time the dialog opens.
    ''' </summary>
    Private Sub DialogCopies_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ComboBoxPrinter.Items.Clear()
        For Each lName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            ComboBoxPrinter.Items.Add(lName)
        Next
        ' If the default printer's name is not among the installed printers, the selection stays
        ' -1 and the next line falls back to the first printer. With no printers at all, nothing
        ' is selected.
        ComboBoxPrinter.SelectedItem = New System.Drawing.Printing.PrinterSettings().PrinterName
        If ComboBoxPrinter.SelectedIndex < 0 AndAlso ComboBoxPrinter.Items.Count > 0 Then ComboBoxPrinter.SelectedIndex = 0
    End Sub

    Public Function GetCopies() As Integer
        Return CInt(NumericUpDownCopies.Value)
    End Function

    Public Function GetPrinterName() As String
        ' Gives the combo text, which is empty when no printer is installed.
        Return ComboBoxPrinter.Text
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
