Partial Class FormMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents TimerUpdateClock As System.Windows.Forms.Timer
    Friend WithEvents TimerMarquee As System.Windows.Forms.Timer
    Friend WithEvents TextBoxRaceType As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxStartType As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxRaceMode As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxRaceTime As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxEventName As System.Windows.Forms.TextBox
    Friend WithEvents ButtonEventSetup As System.Windows.Forms.Button
    Friend WithEvents TimerUpdateViewMain As System.Windows.Forms.Timer
    Friend WithEvents TimerSayTimeUp As System.Windows.Forms.Timer
    Friend WithEvents TimerSayMinToGo As System.Windows.Forms.Timer
    Friend WithEvents ContextMenuStripLapCheckLap As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripLapCheckSession As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemEditSession As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripLapCheckDriver As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemChangeTPN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabPageResultTotal As System.Windows.Forms.TabPage
    Friend WithEvents ButtonResultTotalPrint As System.Windows.Forms.Button
    Friend WithEvents ComboBoxResultTotalClass As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxResultTotalRound As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridViewResultTotal As System.Windows.Forms.DataGridView
    Friend WithEvents PrintDocumentResult As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDocumentResultTotal As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDocumentMain As System.Drawing.Printing.PrintDocument
    Friend WithEvents ButtonPrintMain As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItemDeleteSession As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartBestLap As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ChartNoise As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents TabPageLapChart As System.Windows.Forms.TabPage
    Friend WithEvents ButtonLapChartUpdate As System.Windows.Forms.Button
    Friend WithEvents TabPageGapChart As System.Windows.Forms.TabPage
    Friend WithEvents ButtonGapChartUpdate As System.Windows.Forms.Button
    Friend WithEvents ChartLap As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ChartChartGap As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents TabPageResultTotalPoint As System.Windows.Forms.TabPage
    Friend WithEvents ButtonPrintResultTotalPoint As System.Windows.Forms.Button
    Friend WithEvents ButtonPointSummary As System.Windows.Forms.Button
    Friend WithEvents DataGridViewResultTotalPoint As System.Windows.Forms.DataGridView
    Friend WithEvents PrintDocumentResultTotalPointLT As System.Drawing.Printing.PrintDocument
    Friend WithEvents ComboBoxPointRound As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxPointRoundEffective As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxPointResultTotalClass As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonPonitResultTotalCopy As System.Windows.Forms.Button
    Friend WithEvents ButtonResultTotalCopy As System.Windows.Forms.Button
    Friend WithEvents ButtonResultCopy As System.Windows.Forms.Button
    Friend WithEvents ButtonPointReGrouping As System.Windows.Forms.Button

End Class
