Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャはフォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Dim ChartArea11 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend11 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series11 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim ChartArea8 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend8 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim ChartArea31 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend31 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series31 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim ChartArea7 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend7 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series8 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series9 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series10 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series6 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series7 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.PictureBoxLogo = New System.Windows.Forms.PictureBox()
        Me.ButtonAbout = New System.Windows.Forms.Button()
        Me.ButtonConfig = New System.Windows.Forms.Button()
        Me.TextBoxNoise = New System.Windows.Forms.TextBox()
        Me.TextBoxMainClock = New System.Windows.Forms.TextBox()
        Me.TextBoxMarquee = New System.Windows.Forms.TextBox()
        Me.TabControlMain = New System.Windows.Forms.TabControl()
        Me.TabPageMain = New System.Windows.Forms.TabPage()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ButtonPrintMain = New System.Windows.Forms.Button()
        Me.TextBoxRaceType = New System.Windows.Forms.TextBox()
        Me.TextBoxStartType = New System.Windows.Forms.TextBox()
        Me.TextBoxRaceMode = New System.Windows.Forms.TextBox()
        Me.TextBoxRaceTime = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CheckBoxTeam = New System.Windows.Forms.CheckBox()
        Me.CheckBoxTimingBoard = New System.Windows.Forms.CheckBox()
        Me.ButtonNextRace = New System.Windows.Forms.Button()
        Me.TextBoxRaceNum = New System.Windows.Forms.TextBox()
        Me.CheckBoxTPNum = New System.Windows.Forms.CheckBox()
        Me.CheckBoxMemo = New System.Windows.Forms.CheckBox()
        Me.ButtonEnd = New System.Windows.Forms.Button()
        Me.ButtonStart = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBoxHeat = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBoxClass = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxRound = New System.Windows.Forms.ComboBox()
        Me.DataGridViewPass = New System.Windows.Forms.DataGridView()
        Me.ColumnClass = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewMain = New System.Windows.Forms.DataGridView()
        Me.TabPageLapChart = New System.Windows.Forms.TabPage()
        Me.ChartLap = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ButtonLapChartUpdate = New System.Windows.Forms.Button()
        Me.TabPageGapChart = New System.Windows.Forms.TabPage()
        Me.ChartChartGap = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ButtonGapChartUpdate = New System.Windows.Forms.Button()
        Me.TabPageLapCheck = New System.Windows.Forms.TabPage()
        Me.LabelDriverCount1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ComboBoxLapCheckClass = New System.Windows.Forms.ComboBox()
        Me.DataGridViewLapCheckDriver = New System.Windows.Forms.DataGridView()
        Me.DataGridViewLapCheckLap = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStripLapCheckLap = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataGridViewLapCheckSession = New System.Windows.Forms.DataGridView()
        Me.ContextMenuStripLapCheckSession = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemEditSession = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDeleteSession = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPageResult = New System.Windows.Forms.TabPage()
        Me.ButtonResultCopy = New System.Windows.Forms.Button()
        Me.ButtonResultPrint = New System.Windows.Forms.Button()
        Me.ComboBoxResultClass = New System.Windows.Forms.ComboBox()
        Me.ComboBoxResultRound = New System.Windows.Forms.ComboBox()
        Me.DataGridViewResult = New System.Windows.Forms.DataGridView()
        Me.TabPageResultTotal = New System.Windows.Forms.TabPage()
        Me.ButtonResultTotalCopy = New System.Windows.Forms.Button()
        Me.ButtonResultTotalPrint = New System.Windows.Forms.Button()
        Me.ComboBoxResultTotalClass = New System.Windows.Forms.ComboBox()
        Me.ComboBoxResultTotalRound = New System.Windows.Forms.ComboBox()
        Me.DataGridViewResultTotal = New System.Windows.Forms.DataGridView()
        Me.TabPageResultTotalPoint = New System.Windows.Forms.TabPage()
        Me.ButtonPointReGrouping = New System.Windows.Forms.Button()
        Me.ButtonPonitResultTotalCopy = New System.Windows.Forms.Button()
        Me.ComboBoxPointResultTotalClass = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBoxPointRound = New System.Windows.Forms.ComboBox()
        Me.ComboBoxPointRoundEffective = New System.Windows.Forms.ComboBox()
        Me.DataGridViewResultTotalPoint = New System.Windows.Forms.DataGridView()
        Me.ButtonPrintResultTotalPoint = New System.Windows.Forms.Button()
        Me.ButtonPointSummary = New System.Windows.Forms.Button()
        Me.TabPageBLChart = New System.Windows.Forms.TabPage()
        Me.ChartBestLap = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ComboBoxBestLapClassSelect = New System.Windows.Forms.ComboBox()
        Me.ComboBoxBestLapChartRange = New System.Windows.Forms.ComboBox()
        Me.ButtonBLChartUpdate = New System.Windows.Forms.Button()
        Me.TabPageNoiseChart = New System.Windows.Forms.TabPage()
        Me.TextBoxSignalNoData = New System.Windows.Forms.TextBox()
        Me.ChartNoise = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ComboBoxNoiseDateSelect = New System.Windows.Forms.ComboBox()
        Me.ButtonNoiseChartUpdate = New System.Windows.Forms.Button()
        Me.ContextMenuStripLapCheckDriver = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemChangeTPN = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextBoxNetStatus = New System.Windows.Forms.TextBox()
        Me.TimerPostStatus = New System.Windows.Forms.Timer(Me.components)
        Me.TimerUpdateClock = New System.Windows.Forms.Timer(Me.components)
        Me.TimerMarquee = New System.Windows.Forms.Timer(Me.components)
        Me.TextBoxEventName = New System.Windows.Forms.TextBox()
        Me.ButtonEventSetup = New System.Windows.Forms.Button()
        Me.TimerUpdateViewMain = New System.Windows.Forms.Timer(Me.components)
        Me.TimerSayTimeUp = New System.Windows.Forms.Timer(Me.components)
        Me.TimerSayMinToGo = New System.Windows.Forms.Timer(Me.components)
        Me.PrintDocumentResult = New System.Drawing.Printing.PrintDocument()
        Me.PrintDocumentResultTotal = New System.Drawing.Printing.PrintDocument()
        Me.PrintDocumentMain = New System.Drawing.Printing.PrintDocument()
        Me.PrintDocumentResultTotalPointLT = New System.Drawing.Printing.PrintDocument()
        Me.PrintDocumentResultTotalPointG = New System.Drawing.Printing.PrintDocument()
        CType(Me.PictureBoxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlMain.SuspendLayout()
        Me.TabPageMain.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewPass, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageLapChart.SuspendLayout()
        CType(Me.ChartLap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageGapChart.SuspendLayout()
        CType(Me.ChartChartGap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageLapCheck.SuspendLayout()
        CType(Me.DataGridViewLapCheckDriver, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewLapCheckLap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripLapCheckLap.SuspendLayout()
        CType(Me.DataGridViewLapCheckSession, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripLapCheckSession.SuspendLayout()
        Me.TabPageResult.SuspendLayout()
        CType(Me.DataGridViewResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageResultTotal.SuspendLayout()
        CType(Me.DataGridViewResultTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageResultTotalPoint.SuspendLayout()
        CType(Me.DataGridViewResultTotalPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageBLChart.SuspendLayout()
        CType(Me.ChartBestLap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageNoiseChart.SuspendLayout()
        CType(Me.ChartNoise, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripLapCheckDriver.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBoxLogo
        '
        Me.PictureBoxLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxLogo.Image = CType(resources.GetObject("PictureBoxLogo.Image"), System.Drawing.Image)
        Me.PictureBoxLogo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxLogo.InitialImage = Nothing
        Me.PictureBoxLogo.Location = New System.Drawing.Point(700, 12)
        Me.PictureBoxLogo.Name = "PictureBoxLogo"
        Me.PictureBoxLogo.Size = New System.Drawing.Size(300, 70)
        Me.PictureBoxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxLogo.TabIndex = 33
        Me.PictureBoxLogo.TabStop = False
        '
        'ButtonAbout
        '
        Me.ButtonAbout.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonAbout.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAbout.Location = New System.Drawing.Point(644, 59)
        Me.ButtonAbout.Name = "ButtonAbout"
        Me.ButtonAbout.Size = New System.Drawing.Size(50, 23)
        Me.ButtonAbout.TabIndex = 35
        Me.ButtonAbout.Text = "About..."
        Me.ButtonAbout.UseVisualStyleBackColor = True
        '
        'ButtonConfig
        '
        Me.ButtonConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonConfig.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonConfig.Location = New System.Drawing.Point(578, 59)
        Me.ButtonConfig.Name = "ButtonConfig"
        Me.ButtonConfig.Size = New System.Drawing.Size(60, 23)
        Me.ButtonConfig.TabIndex = 32
        Me.ButtonConfig.Text = "Config..."
        Me.ButtonConfig.UseVisualStyleBackColor = True
        '
        'TextBoxNoise
        '
        Me.TextBoxNoise.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNoise.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold)
        Me.TextBoxNoise.Location = New System.Drawing.Point(299, 60)
        Me.TextBoxNoise.Name = "TextBoxNoise"
        Me.TextBoxNoise.ReadOnly = True
        Me.TextBoxNoise.Size = New System.Drawing.Size(263, 20)
        Me.TextBoxNoise.TabIndex = 38
        Me.TextBoxNoise.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBoxMainClock
        '
        Me.TextBoxMainClock.BackColor = System.Drawing.Color.Black
        Me.TextBoxMainClock.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxMainClock.Font = New System.Drawing.Font("MS UI Gothic", 26.25!)
        Me.TextBoxMainClock.ForeColor = System.Drawing.Color.LimeGreen
        Me.TextBoxMainClock.Location = New System.Drawing.Point(11, 11)
        Me.TextBoxMainClock.Name = "TextBoxMainClock"
        Me.TextBoxMainClock.Size = New System.Drawing.Size(139, 42)
        Me.TextBoxMainClock.TabIndex = 37
        Me.TextBoxMainClock.Text = "00:00:00"
        Me.TextBoxMainClock.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBoxMarquee
        '
        Me.TextBoxMarquee.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxMarquee.BackColor = System.Drawing.Color.Black
        Me.TextBoxMarquee.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxMarquee.Font = New System.Drawing.Font("MS UI Gothic", 26.25!)
        Me.TextBoxMarquee.ForeColor = System.Drawing.Color.LimeGreen
        Me.TextBoxMarquee.Location = New System.Drawing.Point(156, 11)
        Me.TextBoxMarquee.Name = "TextBoxMarquee"
        Me.TextBoxMarquee.ReadOnly = True
        Me.TextBoxMarquee.Size = New System.Drawing.Size(538, 42)
        Me.TextBoxMarquee.TabIndex = 36
        Me.TextBoxMarquee.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TabControlMain
        '
        Me.TabControlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlMain.Controls.Add(Me.TabPageMain)
        Me.TabControlMain.Controls.Add(Me.TabPageLapChart)
        Me.TabControlMain.Controls.Add(Me.TabPageGapChart)
        Me.TabControlMain.Controls.Add(Me.TabPageLapCheck)
        Me.TabControlMain.Controls.Add(Me.TabPageResult)
        Me.TabControlMain.Controls.Add(Me.TabPageResultTotal)
        Me.TabControlMain.Controls.Add(Me.TabPageResultTotalPoint)
        Me.TabControlMain.Controls.Add(Me.TabPageBLChart)
        Me.TabControlMain.Controls.Add(Me.TabPageNoiseChart)
        Me.TabControlMain.Location = New System.Drawing.Point(0, 88)
        Me.TabControlMain.Name = "TabControlMain"
        Me.TabControlMain.SelectedIndex = 0
        Me.TabControlMain.Size = New System.Drawing.Size(1009, 576)
        Me.TabControlMain.TabIndex = 39
        '
        'TabPageMain
        '
        Me.TabPageMain.Controls.Add(Me.Chart1)
        Me.TabPageMain.Controls.Add(Me.ButtonPrintMain)
        Me.TabPageMain.Controls.Add(Me.TextBoxRaceType)
        Me.TabPageMain.Controls.Add(Me.TextBoxStartType)
        Me.TabPageMain.Controls.Add(Me.TextBoxRaceMode)
        Me.TabPageMain.Controls.Add(Me.TextBoxRaceTime)
        Me.TabPageMain.Controls.Add(Me.Label9)
        Me.TabPageMain.Controls.Add(Me.CheckBoxTeam)
        Me.TabPageMain.Controls.Add(Me.CheckBoxTimingBoard)
        Me.TabPageMain.Controls.Add(Me.ButtonNextRace)
        Me.TabPageMain.Controls.Add(Me.TextBoxRaceNum)
        Me.TabPageMain.Controls.Add(Me.CheckBoxTPNum)
        Me.TabPageMain.Controls.Add(Me.CheckBoxMemo)
        Me.TabPageMain.Controls.Add(Me.ButtonEnd)
        Me.TabPageMain.Controls.Add(Me.ButtonStart)
        Me.TabPageMain.Controls.Add(Me.Label5)
        Me.TabPageMain.Controls.Add(Me.Label4)
        Me.TabPageMain.Controls.Add(Me.Label6)
        Me.TabPageMain.Controls.Add(Me.ComboBoxHeat)
        Me.TabPageMain.Controls.Add(Me.Label2)
        Me.TabPageMain.Controls.Add(Me.ComboBoxClass)
        Me.TabPageMain.Controls.Add(Me.Label3)
        Me.TabPageMain.Controls.Add(Me.ComboBoxRound)
        Me.TabPageMain.Controls.Add(Me.DataGridViewPass)
        Me.TabPageMain.Controls.Add(Me.DataGridViewMain)
        Me.TabPageMain.Location = New System.Drawing.Point(4, 22)
        Me.TabPageMain.Name = "TabPageMain"
        Me.TabPageMain.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageMain.Size = New System.Drawing.Size(1001, 550)
        Me.TabPageMain.TabIndex = 1
        Me.TabPageMain.Text = "Main"
        Me.TabPageMain.UseVisualStyleBackColor = True
        '
        'Chart1
        '
        Me.Chart1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chart1.BackColor = System.Drawing.SystemColors.ControlDarkDark
        ChartArea11.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea11)
        Legend11.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend11)
        Me.Chart1.Location = New System.Drawing.Point(836, 3)
        Me.Chart1.Name = "Chart1"
        Series11.ChartArea = "ChartArea1"
        Series11.Legend = "Legend1"
        Series11.Name = "Series1"
        Me.Chart1.Series.Add(Series11)
        Me.Chart1.Size = New System.Drawing.Size(159, 154)
        Me.Chart1.TabIndex = 83
        Me.Chart1.Text = "Chart1"
        Me.Chart1.Visible = False
        '
        'ButtonPrintMain
        '
        Me.ButtonPrintMain.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonPrintMain.Location = New System.Drawing.Point(785, 3)
        Me.ButtonPrintMain.Name = "ButtonPrintMain"
        Me.ButtonPrintMain.Size = New System.Drawing.Size(45, 49)
        Me.ButtonPrintMain.TabIndex = 82
        Me.ButtonPrintMain.Text = "Print"
        Me.ButtonPrintMain.UseVisualStyleBackColor = True
        '
        'TextBoxRaceType
        '
        Me.TextBoxRaceType.Location = New System.Drawing.Point(480, 113)
        Me.TextBoxRaceType.Name = "TextBoxRaceType"
        Me.TextBoxRaceType.ReadOnly = True
        Me.TextBoxRaceType.Size = New System.Drawing.Size(157, 19)
        Me.TextBoxRaceType.TabIndex = 80
        Me.TextBoxRaceType.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBoxStartType
        '
        Me.TextBoxStartType.Location = New System.Drawing.Point(759, 113)
        Me.TextBoxStartType.Name = "TextBoxStartType"
        Me.TextBoxStartType.ReadOnly = True
        Me.TextBoxStartType.Size = New System.Drawing.Size(71, 19)
        Me.TextBoxStartType.TabIndex = 79
        Me.TextBoxStartType.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBoxRaceMode
        '
        Me.TextBoxRaceMode.Location = New System.Drawing.Point(704, 113)
        Me.TextBoxRaceMode.Name = "TextBoxRaceMode"
        Me.TextBoxRaceMode.ReadOnly = True
        Me.TextBoxRaceMode.Size = New System.Drawing.Size(43, 19)
        Me.TextBoxRaceMode.TabIndex = 78
        Me.TextBoxRaceMode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBoxRaceTime
        '
        Me.TextBoxRaceTime.Location = New System.Drawing.Point(651, 113)
        Me.TextBoxRaceTime.Name = "TextBoxRaceTime"
        Me.TextBoxRaceTime.ReadOnly = True
        Me.TextBoxRaceTime.Size = New System.Drawing.Size(47, 19)
        Me.TextBoxRaceTime.TabIndex = 77
        Me.TextBoxRaceTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(478, 97)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 12)
        Me.Label9.TabIndex = 76
        Me.Label9.Text = "Rcae Type"
        '
        'CheckBoxTeam
        '
        Me.CheckBoxTeam.AutoSize = True
        Me.CheckBoxTeam.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxTeam.Location = New System.Drawing.Point(630, 138)
        Me.CheckBoxTeam.Name = "CheckBoxTeam"
        Me.CheckBoxTeam.Size = New System.Drawing.Size(52, 16)
        Me.CheckBoxTeam.TabIndex = 71
        Me.CheckBoxTeam.Text = "Team"
        Me.CheckBoxTeam.UseVisualStyleBackColor = True
        '
        'CheckBoxTimingBoard
        '
        Me.CheckBoxTimingBoard.AutoSize = True
        Me.CheckBoxTimingBoard.Checked = True
        Me.CheckBoxTimingBoard.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxTimingBoard.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxTimingBoard.Location = New System.Drawing.Point(688, 138)
        Me.CheckBoxTimingBoard.Name = "CheckBoxTimingBoard"
        Me.CheckBoxTimingBoard.Size = New System.Drawing.Size(92, 16)
        Me.CheckBoxTimingBoard.TabIndex = 69
        Me.CheckBoxTimingBoard.Text = "Timing Board"
        Me.CheckBoxTimingBoard.UseVisualStyleBackColor = True
        '
        'ButtonNextRace
        '
        Me.ButtonNextRace.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonNextRace.Location = New System.Drawing.Point(656, 7)
        Me.ButtonNextRace.Name = "ButtonNextRace"
        Me.ButtonNextRace.Size = New System.Drawing.Size(26, 40)
        Me.ButtonNextRace.TabIndex = 65
        Me.ButtonNextRace.Text = "->"
        Me.ButtonNextRace.UseVisualStyleBackColor = True
        '
        'TextBoxRaceNum
        '
        Me.TextBoxRaceNum.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Bold)
        Me.TextBoxRaceNum.Location = New System.Drawing.Point(480, 7)
        Me.TextBoxRaceNum.Name = "TextBoxRaceNum"
        Me.TextBoxRaceNum.ReadOnly = True
        Me.TextBoxRaceNum.Size = New System.Drawing.Size(170, 39)
        Me.TextBoxRaceNum.TabIndex = 64
        Me.TextBoxRaceNum.Text = "Race 1"
        Me.TextBoxRaceNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CheckBoxTPNum
        '
        Me.CheckBoxTPNum.AutoSize = True
        Me.CheckBoxTPNum.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxTPNum.Location = New System.Drawing.Point(480, 138)
        Me.CheckBoxTPNum.Name = "CheckBoxTPNum"
        Me.CheckBoxTPNum.Size = New System.Drawing.Size(61, 16)
        Me.CheckBoxTPNum.TabIndex = 61
        Me.CheckBoxTPNum.Text = "TPNum"
        Me.CheckBoxTPNum.UseVisualStyleBackColor = True
        '
        'CheckBoxMemo
        '
        Me.CheckBoxMemo.AutoSize = True
        Me.CheckBoxMemo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CheckBoxMemo.Location = New System.Drawing.Point(547, 138)
        Me.CheckBoxMemo.Name = "CheckBoxMemo"
        Me.CheckBoxMemo.Size = New System.Drawing.Size(76, 16)
        Me.CheckBoxMemo.TabIndex = 60
        Me.CheckBoxMemo.Text = "Name Sub"
        Me.CheckBoxMemo.UseVisualStyleBackColor = True
        '
        'ButtonEnd
        '
        Me.ButtonEnd.Enabled = False
        Me.ButtonEnd.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonEnd.Location = New System.Drawing.Point(697, 29)
        Me.ButtonEnd.Name = "ButtonEnd"
        Me.ButtonEnd.Size = New System.Drawing.Size(82, 23)
        Me.ButtonEnd.TabIndex = 54
        Me.ButtonEnd.Text = "Finish"
        Me.ButtonEnd.UseVisualStyleBackColor = True
        '
        'ButtonStart
        '
        Me.ButtonStart.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonStart.Location = New System.Drawing.Point(697, 3)
        Me.ButtonStart.Name = "ButtonStart"
        Me.ButtonStart.Size = New System.Drawing.Size(82, 23)
        Me.ButtonStart.TabIndex = 53
        Me.ButtonStart.Text = "Race"
        Me.ButtonStart.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(764, 98)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 12)
        Me.Label5.TabIndex = 52
        Me.Label5.Text = "Start Type"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(649, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 12)
        Me.Label4.TabIndex = 50
        Me.Label4.Text = "Race Time"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(762, 58)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 12)
        Me.Label6.TabIndex = 48
        Me.Label6.Text = "Heat"
        '
        'ComboBoxHeat
        '
        Me.ComboBoxHeat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxHeat.FormattingEnabled = True
        Me.ComboBoxHeat.Location = New System.Drawing.Point(762, 73)
        Me.ComboBoxHeat.Name = "ComboBoxHeat"
        Me.ComboBoxHeat.Size = New System.Drawing.Size(68, 20)
        Me.ComboBoxHeat.TabIndex = 47
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(591, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 12)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "Class"
        '
        'ComboBoxClass
        '
        Me.ComboBoxClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxClass.FormattingEnabled = True
        Me.ComboBoxClass.Location = New System.Drawing.Point(578, 73)
        Me.ComboBoxClass.Name = "ComboBoxClass"
        Me.ComboBoxClass.Size = New System.Drawing.Size(178, 20)
        Me.ComboBoxClass.TabIndex = 44
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(478, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 12)
        Me.Label3.TabIndex = 46
        Me.Label3.Text = "Round"
        '
        'ComboBoxRound
        '
        Me.ComboBoxRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxRound.FormattingEnabled = True
        Me.ComboBoxRound.Location = New System.Drawing.Point(480, 73)
        Me.ComboBoxRound.Name = "ComboBoxRound"
        Me.ComboBoxRound.Size = New System.Drawing.Size(92, 20)
        Me.ComboBoxRound.TabIndex = 43
        '
        'DataGridViewPass
        '
        Me.DataGridViewPass.AllowUserToAddRows = False
        Me.DataGridViewPass.AllowUserToDeleteRows = False
        Me.DataGridViewPass.AllowUserToResizeColumns = False
        Me.DataGridViewPass.AllowUserToResizeRows = False
        Me.DataGridViewPass.BackgroundColor = System.Drawing.Color.Black
        Me.DataGridViewPass.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.DataGridViewPass.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.DataGridViewPass.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewPass.ColumnHeadersVisible = False
        Me.DataGridViewPass.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnClass, Me.ColumnName, Me.ColumnTime})
        Me.DataGridViewPass.Location = New System.Drawing.Point(0, 7)
        Me.DataGridViewPass.MultiSelect = False
        Me.DataGridViewPass.Name = "DataGridViewPass"
        Me.DataGridViewPass.ReadOnly = True
        Me.DataGridViewPass.RowHeadersVisible = False
        Me.DataGridViewPass.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridViewPass.RowTemplate.Height = 21
        Me.DataGridViewPass.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridViewPass.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewPass.Size = New System.Drawing.Size(474, 150)
        Me.DataGridViewPass.TabIndex = 30
        '
        'ColumnClass
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.LightGreen
        Me.ColumnClass.DefaultCellStyle = DataGridViewCellStyle1
        Me.ColumnClass.HeaderText = "Class"
        Me.ColumnClass.Name = "ColumnClass"
        Me.ColumnClass.ReadOnly = True
        Me.ColumnClass.Width = 70
        '
        'ColumnName
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 20.0!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.LightGreen
        Me.ColumnName.DefaultCellStyle = DataGridViewCellStyle2
        Me.ColumnName.HeaderText = "Name"
        Me.ColumnName.Name = "ColumnName"
        Me.ColumnName.ReadOnly = True
        Me.ColumnName.Width = 300
        '
        'ColumnTime
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 20.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.LightGreen
        Me.ColumnTime.DefaultCellStyle = DataGridViewCellStyle3
        Me.ColumnTime.HeaderText = "Time"
        Me.ColumnTime.Name = "ColumnTime"
        Me.ColumnTime.ReadOnly = True
        '
        'DataGridViewMain
        '
        Me.DataGridViewMain.AllowUserToAddRows = False
        Me.DataGridViewMain.AllowUserToDeleteRows = False
        Me.DataGridViewMain.AllowUserToResizeColumns = False
        Me.DataGridViewMain.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataGridViewMain.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewMain.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("メイリオ", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewMain.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewMain.Location = New System.Drawing.Point(1, 163)
        Me.DataGridViewMain.MultiSelect = False
        Me.DataGridViewMain.Name = "DataGridViewMain"
        Me.DataGridViewMain.ReadOnly = True
        Me.DataGridViewMain.RowHeadersWidth = 20
        Me.DataGridViewMain.RowTemplate.Height = 25
        Me.DataGridViewMain.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewMain.Size = New System.Drawing.Size(997, 405)
        Me.DataGridViewMain.TabIndex = 9
        '
        'TabPageLapChart
        '
        Me.TabPageLapChart.Controls.Add(Me.ChartLap)
        Me.TabPageLapChart.Controls.Add(Me.ButtonLapChartUpdate)
        Me.TabPageLapChart.Location = New System.Drawing.Point(4, 22)
        Me.TabPageLapChart.Name = "TabPageLapChart"
        Me.TabPageLapChart.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageLapChart.Size = New System.Drawing.Size(1001, 550)
        Me.TabPageLapChart.TabIndex = 9
        Me.TabPageLapChart.Text = "Lap Chart"
        Me.TabPageLapChart.UseVisualStyleBackColor = True
        '
        'ChartLap
        '
        Me.ChartLap.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ChartArea8.AxisX.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Number
        ChartArea8.AxisY.Interval = 1.0R
        ChartArea8.AxisY.IntervalAutoMode = System.Windows.Forms.DataVisualization.Charting.IntervalAutoMode.VariableCount
        ChartArea8.AxisY.IsReversed = True
        ChartArea8.AxisY.MajorGrid.Interval = 1.0R
        ChartArea8.AxisY.MajorTickMark.Interval = 1.0R
        ChartArea8.AxisY.MinorGrid.Enabled = True
        ChartArea8.AxisY.MinorGrid.Interval = 0.5R
        ChartArea8.AxisY.MinorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        ChartArea8.Name = "ChartArea1"
        Me.ChartLap.ChartAreas.Add(ChartArea8)
        Legend8.Name = "Legend1"
        Me.ChartLap.Legends.Add(Legend8)
        Me.ChartLap.Location = New System.Drawing.Point(3, 3)
        Me.ChartLap.Name = "ChartLap"
        Me.ChartLap.Size = New System.Drawing.Size(921, 547)
        Me.ChartLap.TabIndex = 16
        Me.ChartLap.Text = "ChartLap"
        '
        'ButtonLapChartUpdate
        '
        Me.ButtonLapChartUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonLapChartUpdate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonLapChartUpdate.Location = New System.Drawing.Point(930, 7)
        Me.ButtonLapChartUpdate.Name = "ButtonLapChartUpdate"
        Me.ButtonLapChartUpdate.Size = New System.Drawing.Size(64, 23)
        Me.ButtonLapChartUpdate.TabIndex = 14
        Me.ButtonLapChartUpdate.Text = "Update"
        Me.ButtonLapChartUpdate.UseVisualStyleBackColor = True
        '
        'TabPageGapChart
        '
        Me.TabPageGapChart.Controls.Add(Me.ChartChartGap)
        Me.TabPageGapChart.Controls.Add(Me.ButtonGapChartUpdate)
        Me.TabPageGapChart.Location = New System.Drawing.Point(4, 22)
        Me.TabPageGapChart.Name = "TabPageGapChart"
        Me.TabPageGapChart.Size = New System.Drawing.Size(1001, 550)
        Me.TabPageGapChart.TabIndex = 10
        Me.TabPageGapChart.Text = "Gap Chart"
        Me.TabPageGapChart.UseVisualStyleBackColor = True
        '
        'ChartChartGap
        '
        Me.ChartChartGap.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ChartArea31.AxisY.IntervalAutoMode = System.Windows.Forms.DataVisualization.Charting.IntervalAutoMode.VariableCount
        ChartArea31.AxisY.MinorGrid.Interval = 0.5R
        ChartArea31.AxisY.MinorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        ChartArea31.Name = "ChartArea1"
        Me.ChartChartGap.ChartAreas.Add(ChartArea31)
        Legend31.Name = "Legend1"
        Me.ChartChartGap.Legends.Add(Legend31)
        Me.ChartChartGap.Location = New System.Drawing.Point(2, 2)
        Me.ChartChartGap.Name = "ChartChartGap"
        Series31.BorderWidth = 5
        Series31.ChartArea = "ChartArea1"
        Series31.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series31.Legend = "Legend1"
        Series31.Name = "Series1"
        Me.ChartChartGap.Series.Add(Series31)
        Me.ChartChartGap.Size = New System.Drawing.Size(921, 547)
        Me.ChartChartGap.TabIndex = 17
        Me.ChartChartGap.Text = "ChartGap"
        '
        'ButtonGapChartUpdate
        '
        Me.ButtonGapChartUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonGapChartUpdate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonGapChartUpdate.Location = New System.Drawing.Point(930, 7)
        Me.ButtonGapChartUpdate.Name = "ButtonGapChartUpdate"
        Me.ButtonGapChartUpdate.Size = New System.Drawing.Size(64, 23)
        Me.ButtonGapChartUpdate.TabIndex = 16
        Me.ButtonGapChartUpdate.Text = "Update"
        Me.ButtonGapChartUpdate.UseVisualStyleBackColor = True
        '
        'TabPageLapCheck
        '
        Me.TabPageLapCheck.Controls.Add(Me.LabelDriverCount1)
        Me.TabPageLapCheck.Controls.Add(Me.Label8)
        Me.TabPageLapCheck.Controls.Add(Me.ComboBoxLapCheckClass)
        Me.TabPageLapCheck.Controls.Add(Me.DataGridViewLapCheckDriver)
        Me.TabPageLapCheck.Controls.Add(Me.DataGridViewLapCheckLap)
        Me.TabPageLapCheck.Controls.Add(Me.DataGridViewLapCheckSession)
        Me.TabPageLapCheck.Location = New System.Drawing.Point(4, 22)
        Me.TabPageLapCheck.Name = "TabPageLapCheck"
        Me.TabPageLapCheck.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageLapCheck.Size = New System.Drawing.Size(1001, 550)
        Me.TabPageLapCheck.TabIndex = 6
        Me.TabPageLapCheck.Text = "LapCheck"
        Me.TabPageLapCheck.UseVisualStyleBackColor = True
        '
        'LabelDriverCount1
        '
        Me.LabelDriverCount1.AutoSize = True
        Me.LabelDriverCount1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelDriverCount1.Location = New System.Drawing.Point(209, 14)
        Me.LabelDriverCount1.Name = "LabelDriverCount1"
        Me.LabelDriverCount1.Size = New System.Drawing.Size(23, 12)
        Me.LabelDriverCount1.TabIndex = 34
        Me.LabelDriverCount1.Text = "000"
        Me.LabelDriverCount1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(15, 14)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(67, 12)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Class Name"
        '
        'ComboBoxLapCheckClass
        '
        Me.ComboBoxLapCheckClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLapCheckClass.FormattingEnabled = True
        Me.ComboBoxLapCheckClass.Location = New System.Drawing.Point(89, 10)
        Me.ComboBoxLapCheckClass.Name = "ComboBoxLapCheckClass"
        Me.ComboBoxLapCheckClass.Size = New System.Drawing.Size(114, 20)
        Me.ComboBoxLapCheckClass.TabIndex = 14
        '
        'DataGridViewLapCheckDriver
        '
        Me.DataGridViewLapCheckDriver.AllowUserToAddRows = False
        Me.DataGridViewLapCheckDriver.AllowUserToDeleteRows = False
        Me.DataGridViewLapCheckDriver.AllowUserToResizeColumns = False
        Me.DataGridViewLapCheckDriver.AllowUserToResizeRows = False
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataGridViewLapCheckDriver.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridViewLapCheckDriver.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewLapCheckDriver.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewLapCheckDriver.ContextMenuStrip = Me.ContextMenuStripLapCheckDriver
        Me.DataGridViewLapCheckDriver.Location = New System.Drawing.Point(0, 36)
        Me.DataGridViewLapCheckDriver.MultiSelect = False
        Me.DataGridViewLapCheckDriver.Name = "DataGridViewLapCheckDriver"
        Me.DataGridViewLapCheckDriver.ReadOnly = True
        Me.DataGridViewLapCheckDriver.RowHeadersVisible = False
        Me.DataGridViewLapCheckDriver.RowHeadersWidth = 20
        Me.DataGridViewLapCheckDriver.RowTemplate.Height = 21
        Me.DataGridViewLapCheckDriver.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridViewLapCheckDriver.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewLapCheckDriver.Size = New System.Drawing.Size(225, 514)
        Me.DataGridViewLapCheckDriver.TabIndex = 11
        '
        'DataGridViewLapCheckLap
        '
        Me.DataGridViewLapCheckLap.AllowUserToAddRows = False
        Me.DataGridViewLapCheckLap.AllowUserToDeleteRows = False
        Me.DataGridViewLapCheckLap.AllowUserToResizeColumns = False
        Me.DataGridViewLapCheckLap.AllowUserToResizeRows = False
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataGridViewLapCheckLap.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle12
        Me.DataGridViewLapCheckLap.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewLapCheckLap.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewLapCheckLap.ContextMenuStrip = Me.ContextMenuStripLapCheckLap
        Me.DataGridViewLapCheckLap.Location = New System.Drawing.Point(709, 36)
        Me.DataGridViewLapCheckLap.MultiSelect = False
        Me.DataGridViewLapCheckLap.Name = "DataGridViewLapCheckLap"
        Me.DataGridViewLapCheckLap.ReadOnly = True
        Me.DataGridViewLapCheckLap.RowHeadersVisible = False
        Me.DataGridViewLapCheckLap.RowHeadersWidth = 20
        Me.DataGridViewLapCheckLap.RowTemplate.Height = 21
        Me.DataGridViewLapCheckLap.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridViewLapCheckLap.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewLapCheckLap.Size = New System.Drawing.Size(289, 514)
        Me.DataGridViewLapCheckLap.TabIndex = 10
        '
        'ContextMenuStripLapCheckLap
        '
        Me.ContextMenuStripLapCheckLap.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemEdit})
        Me.ContextMenuStripLapCheckLap.Name = "ContextMenuStripDataGridView3"
        Me.ContextMenuStripLapCheckLap.Size = New System.Drawing.Size(117, 26)
        '
        'ToolStripMenuItemEdit
        '
        Me.ToolStripMenuItemEdit.Name = "ToolStripMenuItemEdit"
        Me.ToolStripMenuItemEdit.Size = New System.Drawing.Size(116, 22)
        Me.ToolStripMenuItemEdit.Text = "Edit Lap"
        '
        'DataGridViewLapCheckSession
        '
        Me.DataGridViewLapCheckSession.AllowUserToAddRows = False
        Me.DataGridViewLapCheckSession.AllowUserToDeleteRows = False
        Me.DataGridViewLapCheckSession.AllowUserToResizeColumns = False
        Me.DataGridViewLapCheckSession.AllowUserToResizeRows = False
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataGridViewLapCheckSession.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle13
        Me.DataGridViewLapCheckSession.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewLapCheckSession.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewLapCheckSession.ContextMenuStrip = Me.ContextMenuStripLapCheckSession
        Me.DataGridViewLapCheckSession.Location = New System.Drawing.Point(231, 36)
        Me.DataGridViewLapCheckSession.MultiSelect = False
        Me.DataGridViewLapCheckSession.Name = "DataGridViewLapCheckSession"
        Me.DataGridViewLapCheckSession.ReadOnly = True
        Me.DataGridViewLapCheckSession.RowHeadersVisible = False
        Me.DataGridViewLapCheckSession.RowHeadersWidth = 20
        Me.DataGridViewLapCheckSession.RowTemplate.Height = 21
        Me.DataGridViewLapCheckSession.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridViewLapCheckSession.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewLapCheckSession.Size = New System.Drawing.Size(472, 514)
        Me.DataGridViewLapCheckSession.TabIndex = 9
        '
        'ContextMenuStripLapCheckSession
        '
        Me.ContextMenuStripLapCheckSession.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemEditSession, Me.ToolStripMenuItemDeleteSession})
        Me.ContextMenuStripLapCheckSession.Name = "ContextMenuStripLapCheckSession"
        Me.ContextMenuStripLapCheckSession.Size = New System.Drawing.Size(150, 48)
        '
        'ToolStripMenuItemEditSession
        '
        Me.ToolStripMenuItemEditSession.Name = "ToolStripMenuItemEditSession"
        Me.ToolStripMenuItemEditSession.Size = New System.Drawing.Size(149, 22)
        Me.ToolStripMenuItemEditSession.Text = "Edit Session"
        '
        'ToolStripMenuItemDeleteSession
        '
        Me.ToolStripMenuItemDeleteSession.Name = "ToolStripMenuItemDeleteSession"
        Me.ToolStripMenuItemDeleteSession.Size = New System.Drawing.Size(149, 22)
        Me.ToolStripMenuItemDeleteSession.Text = "Delete Session"
        '
        'TabPageResult
        '
        Me.TabPageResult.Controls.Add(Me.ButtonResultCopy)
        Me.TabPageResult.Controls.Add(Me.ButtonResultPrint)
        Me.TabPageResult.Controls.Add(Me.ComboBoxResultClass)
        Me.TabPageResult.Controls.Add(Me.ComboBoxResultRound)
        Me.TabPageResult.Controls.Add(Me.DataGridViewResult)
        Me.TabPageResult.Location = New System.Drawing.Point(4, 22)
        Me.TabPageResult.Name = "TabPageResult"
        Me.TabPageResult.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageResult.Size = New System.Drawing.Size(1001, 550)
        Me.TabPageResult.TabIndex = 7
        Me.TabPageResult.Text = "Result"
        Me.TabPageResult.UseVisualStyleBackColor = True
        '
        'ButtonResultCopy
        '
        Me.ButtonResultCopy.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonResultCopy.Location = New System.Drawing.Point(574, 6)
        Me.ButtonResultCopy.Name = "ButtonResultCopy"
        Me.ButtonResultCopy.Size = New System.Drawing.Size(65, 23)
        Me.ButtonResultCopy.TabIndex = 87
        Me.ButtonResultCopy.Text = "Copy"
        Me.ButtonResultCopy.UseVisualStyleBackColor = True
        '
        'ButtonResultPrint
        '
        Me.ButtonResultPrint.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonResultPrint.Location = New System.Drawing.Point(500, 6)
        Me.ButtonResultPrint.Name = "ButtonResultPrint"
        Me.ButtonResultPrint.Size = New System.Drawing.Size(65, 23)
        Me.ButtonResultPrint.TabIndex = 71
        Me.ButtonResultPrint.Text = "Print"
        Me.ButtonResultPrint.UseVisualStyleBackColor = True
        '
        'ComboBoxResultClass
        '
        Me.ComboBoxResultClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxResultClass.FormattingEnabled = True
        Me.ComboBoxResultClass.Location = New System.Drawing.Point(12, 7)
        Me.ComboBoxResultClass.Name = "ComboBoxResultClass"
        Me.ComboBoxResultClass.Size = New System.Drawing.Size(97, 20)
        Me.ComboBoxResultClass.TabIndex = 67
        '
        'ComboBoxResultRound
        '
        Me.ComboBoxResultRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxResultRound.FormattingEnabled = True
        Me.ComboBoxResultRound.Location = New System.Drawing.Point(124, 8)
        Me.ComboBoxResultRound.Name = "ComboBoxResultRound"
        Me.ComboBoxResultRound.Size = New System.Drawing.Size(100, 20)
        Me.ComboBoxResultRound.TabIndex = 60
        '
        'DataGridViewResult
        '
        Me.DataGridViewResult.AllowUserToAddRows = False
        Me.DataGridViewResult.AllowUserToDeleteRows = False
        Me.DataGridViewResult.AllowUserToResizeColumns = False
        Me.DataGridViewResult.AllowUserToResizeRows = False
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataGridViewResult.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridViewResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewResult.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewResult.Location = New System.Drawing.Point(12, 32)
        Me.DataGridViewResult.MultiSelect = False
        Me.DataGridViewResult.Name = "DataGridViewResult"
        Me.DataGridViewResult.ReadOnly = True
        Me.DataGridViewResult.RowHeadersWidth = 20
        Me.DataGridViewResult.RowTemplate.Height = 21
        Me.DataGridViewResult.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewResult.Size = New System.Drawing.Size(979, 508)
        Me.DataGridViewResult.TabIndex = 62
        '
        'TabPageResultTotal
        '
        Me.TabPageResultTotal.Controls.Add(Me.ButtonResultTotalCopy)
        Me.TabPageResultTotal.Controls.Add(Me.ButtonResultTotalPrint)
        Me.TabPageResultTotal.Controls.Add(Me.ComboBoxResultTotalClass)
        Me.TabPageResultTotal.Controls.Add(Me.ComboBoxResultTotalRound)
        Me.TabPageResultTotal.Controls.Add(Me.DataGridViewResultTotal)
        Me.TabPageResultTotal.Location = New System.Drawing.Point(4, 22)
        Me.TabPageResultTotal.Name = "TabPageResultTotal"
        Me.TabPageResultTotal.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageResultTotal.Size = New System.Drawing.Size(1001, 550)
        Me.TabPageResultTotal.TabIndex = 8
        Me.TabPageResultTotal.Text = "Result Total"
        Me.TabPageResultTotal.UseVisualStyleBackColor = True
        '
        'ButtonResultTotalCopy
        '
        Me.ButtonResultTotalCopy.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonResultTotalCopy.Location = New System.Drawing.Point(574, 8)
        Me.ButtonResultTotalCopy.Name = "ButtonResultTotalCopy"
        Me.ButtonResultTotalCopy.Size = New System.Drawing.Size(65, 23)
        Me.ButtonResultTotalCopy.TabIndex = 86
        Me.ButtonResultTotalCopy.Text = "Copy"
        Me.ButtonResultTotalCopy.UseVisualStyleBackColor = True
        '
        'ButtonResultTotalPrint
        '
        Me.ButtonResultTotalPrint.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonResultTotalPrint.Location = New System.Drawing.Point(500, 8)
        Me.ButtonResultTotalPrint.Name = "ButtonResultTotalPrint"
        Me.ButtonResultTotalPrint.Size = New System.Drawing.Size(65, 23)
        Me.ButtonResultTotalPrint.TabIndex = 75
        Me.ButtonResultTotalPrint.Text = "Print"
        Me.ButtonResultTotalPrint.UseVisualStyleBackColor = True
        '
        'ComboBoxResultTotalClass
        '
        Me.ComboBoxResultTotalClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxResultTotalClass.FormattingEnabled = True
        Me.ComboBoxResultTotalClass.Location = New System.Drawing.Point(12, 9)
        Me.ComboBoxResultTotalClass.Name = "ComboBoxResultTotalClass"
        Me.ComboBoxResultTotalClass.Size = New System.Drawing.Size(97, 20)
        Me.ComboBoxResultTotalClass.TabIndex = 74
        '
        'ComboBoxResultTotalRound
        '
        Me.ComboBoxResultTotalRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxResultTotalRound.FormattingEnabled = True
        Me.ComboBoxResultTotalRound.Items.AddRange(New Object() {"CP", "QF"})
        Me.ComboBoxResultTotalRound.Location = New System.Drawing.Point(124, 10)
        Me.ComboBoxResultTotalRound.Name = "ComboBoxResultTotalRound"
        Me.ComboBoxResultTotalRound.Size = New System.Drawing.Size(100, 20)
        Me.ComboBoxResultTotalRound.TabIndex = 72
        '
        'DataGridViewResultTotal
        '
        Me.DataGridViewResultTotal.AllowUserToAddRows = False
        Me.DataGridViewResultTotal.AllowUserToDeleteRows = False
        Me.DataGridViewResultTotal.AllowUserToResizeColumns = False
        Me.DataGridViewResultTotal.AllowUserToResizeRows = False
        DataGridViewCellStyle15.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataGridViewResultTotal.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle15
        Me.DataGridViewResultTotal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewResultTotal.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewResultTotal.Location = New System.Drawing.Point(12, 34)
        Me.DataGridViewResultTotal.MultiSelect = False
        Me.DataGridViewResultTotal.Name = "DataGridViewResultTotal"
        Me.DataGridViewResultTotal.ReadOnly = True
        Me.DataGridViewResultTotal.RowHeadersWidth = 20
        Me.DataGridViewResultTotal.RowTemplate.Height = 21
        Me.DataGridViewResultTotal.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewResultTotal.Size = New System.Drawing.Size(979, 508)
        Me.DataGridViewResultTotal.TabIndex = 73
        '
        'TabPageResultTotalPoint
        '
        Me.TabPageResultTotalPoint.Controls.Add(Me.ButtonPointReGrouping)
        Me.TabPageResultTotalPoint.Controls.Add(Me.ButtonPonitResultTotalCopy)
        Me.TabPageResultTotalPoint.Controls.Add(Me.ComboBoxPointResultTotalClass)
        Me.TabPageResultTotalPoint.Controls.Add(Me.Label7)
        Me.TabPageResultTotalPoint.Controls.Add(Me.Label1)
        Me.TabPageResultTotalPoint.Controls.Add(Me.ComboBoxPointRound)
        Me.TabPageResultTotalPoint.Controls.Add(Me.ComboBoxPointRoundEffective)
        Me.TabPageResultTotalPoint.Controls.Add(Me.DataGridViewResultTotalPoint)
        Me.TabPageResultTotalPoint.Controls.Add(Me.ButtonPrintResultTotalPoint)
        Me.TabPageResultTotalPoint.Controls.Add(Me.ButtonPointSummary)
        Me.TabPageResultTotalPoint.Location = New System.Drawing.Point(4, 22)
        Me.TabPageResultTotalPoint.Name = "TabPageResultTotalPoint"
        Me.TabPageResultTotalPoint.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageResultTotalPoint.Size = New System.Drawing.Size(1001, 550)
        Me.TabPageResultTotalPoint.TabIndex = 11
        Me.TabPageResultTotalPoint.Text = "Result Total（Point)"
        Me.TabPageResultTotalPoint.UseVisualStyleBackColor = True
        '
        'ButtonPointReGrouping
        '
        Me.ButtonPointReGrouping.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonPointReGrouping.Location = New System.Drawing.Point(740, 7)
        Me.ButtonPointReGrouping.Name = "ButtonPointReGrouping"
        Me.ButtonPointReGrouping.Size = New System.Drawing.Size(65, 23)
        Me.ButtonPointReGrouping.TabIndex = 86
        Me.ButtonPointReGrouping.Text = "QF再組分"
        Me.ButtonPointReGrouping.UseVisualStyleBackColor = True
        Me.ButtonPointReGrouping.Visible = False
        '
        'ButtonPonitResultTotalCopy
        '
        Me.ButtonPonitResultTotalCopy.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonPonitResultTotalCopy.Location = New System.Drawing.Point(669, 7)
        Me.ButtonPonitResultTotalCopy.Name = "ButtonPonitResultTotalCopy"
        Me.ButtonPonitResultTotalCopy.Size = New System.Drawing.Size(65, 23)
        Me.ButtonPonitResultTotalCopy.TabIndex = 85
        Me.ButtonPonitResultTotalCopy.Text = "Copy"
        Me.ButtonPonitResultTotalCopy.UseVisualStyleBackColor = True
        '
        'ComboBoxPointResultTotalClass
        '
        Me.ComboBoxPointResultTotalClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPointResultTotalClass.FormattingEnabled = True
        Me.ComboBoxPointResultTotalClass.Location = New System.Drawing.Point(11, 9)
        Me.ComboBoxPointResultTotalClass.Name = "ComboBoxPointResultTotalClass"
        Me.ComboBoxPointResultTotalClass.Size = New System.Drawing.Size(97, 20)
        Me.ComboBoxPointResultTotalClass.TabIndex = 84
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(340, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 12)
        Me.Label7.TabIndex = 83
        Me.Label7.Text = "有効ラウンド"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(226, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 12)
        Me.Label1.TabIndex = 82
        Me.Label1.Text = "ラウンド数"
        '
        'ComboBoxPointRound
        '
        Me.ComboBoxPointRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPointRound.FormattingEnabled = True
        Me.ComboBoxPointRound.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8"})
        Me.ComboBoxPointRound.Location = New System.Drawing.Point(284, 9)
        Me.ComboBoxPointRound.MaxDropDownItems = 12
        Me.ComboBoxPointRound.Name = "ComboBoxPointRound"
        Me.ComboBoxPointRound.Size = New System.Drawing.Size(38, 20)
        Me.ComboBoxPointRound.TabIndex = 80
        '
        'ComboBoxPointRoundEffective
        '
        Me.ComboBoxPointRoundEffective.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPointRoundEffective.FormattingEnabled = True
        Me.ComboBoxPointRoundEffective.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12"})
        Me.ComboBoxPointRoundEffective.Location = New System.Drawing.Point(410, 9)
        Me.ComboBoxPointRoundEffective.MaxDropDownItems = 12
        Me.ComboBoxPointRoundEffective.Name = "ComboBoxPointRoundEffective"
        Me.ComboBoxPointRoundEffective.Size = New System.Drawing.Size(47, 20)
        Me.ComboBoxPointRoundEffective.TabIndex = 81
        '
        'DataGridViewResultTotalPoint
        '
        Me.DataGridViewResultTotalPoint.AllowUserToAddRows = False
        Me.DataGridViewResultTotalPoint.AllowUserToDeleteRows = False
        Me.DataGridViewResultTotalPoint.AllowUserToResizeColumns = False
        Me.DataGridViewResultTotalPoint.AllowUserToResizeRows = False
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataGridViewResultTotalPoint.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle16
        Me.DataGridViewResultTotalPoint.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewResultTotalPoint.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewResultTotalPoint.Location = New System.Drawing.Point(11, 35)
        Me.DataGridViewResultTotalPoint.MultiSelect = False
        Me.DataGridViewResultTotalPoint.Name = "DataGridViewResultTotalPoint"
        Me.DataGridViewResultTotalPoint.ReadOnly = True
        Me.DataGridViewResultTotalPoint.RowHeadersWidth = 20
        Me.DataGridViewResultTotalPoint.RowTemplate.Height = 21
        Me.DataGridViewResultTotalPoint.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewResultTotalPoint.Size = New System.Drawing.Size(979, 494)
        Me.DataGridViewResultTotalPoint.TabIndex = 79
        '
        'ButtonPrintResultTotalPoint
        '
        Me.ButtonPrintResultTotalPoint.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonPrintResultTotalPoint.Location = New System.Drawing.Point(598, 7)
        Me.ButtonPrintResultTotalPoint.Name = "ButtonPrintResultTotalPoint"
        Me.ButtonPrintResultTotalPoint.Size = New System.Drawing.Size(65, 23)
        Me.ButtonPrintResultTotalPoint.TabIndex = 78
        Me.ButtonPrintResultTotalPoint.Text = "Print"
        Me.ButtonPrintResultTotalPoint.UseVisualStyleBackColor = True
        '
        'ButtonPointSummary
        '
        Me.ButtonPointSummary.Location = New System.Drawing.Point(497, 7)
        Me.ButtonPointSummary.Name = "ButtonPointSummary"
        Me.ButtonPointSummary.Size = New System.Drawing.Size(75, 23)
        Me.ButtonPointSummary.TabIndex = 77
        Me.ButtonPointSummary.Text = "Summary"
        Me.ButtonPointSummary.UseVisualStyleBackColor = True
        '
        'TabPageBLChart
        '
        Me.TabPageBLChart.Controls.Add(Me.ChartBestLap)
        Me.TabPageBLChart.Controls.Add(Me.ComboBoxBestLapClassSelect)
        Me.TabPageBLChart.Controls.Add(Me.ComboBoxBestLapChartRange)
        Me.TabPageBLChart.Controls.Add(Me.ButtonBLChartUpdate)
        Me.TabPageBLChart.Location = New System.Drawing.Point(4, 22)
        Me.TabPageBLChart.Name = "TabPageBLChart"
        Me.TabPageBLChart.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageBLChart.Size = New System.Drawing.Size(1001, 550)
        Me.TabPageBLChart.TabIndex = 2
        Me.TabPageBLChart.Text = "Best Lap Chart"
        Me.TabPageBLChart.UseVisualStyleBackColor = True
        '
        'ChartBestLap
        '
        Me.ChartBestLap.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ChartArea7.AxisX.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Hours
        ChartArea7.AxisX.LabelStyle.Format = "HH:mm:ss"
        ChartArea7.AxisX.MajorTickMark.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea7.AxisX.MajorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.InsideArea
        ChartArea7.AxisX.MinorGrid.Enabled = True
        ChartArea7.AxisX.MinorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea7.AxisX2.Crossing = Double.MaxValue
        ChartArea7.AxisY.Crossing = Double.MaxValue
        ChartArea7.AxisY.Interval = 1.0R
        ChartArea7.AxisY.IsReversed = True
        ChartArea7.AxisY.IsStartedFromZero = False
        ChartArea7.AxisY.MajorGrid.Interval = 1.0R
        ChartArea7.AxisY.MajorGrid.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea7.AxisY.Maximum = 20.0R
        ChartArea7.AxisY.Minimum = 12.0R
        ChartArea7.AxisY.MinorGrid.Enabled = True
        ChartArea7.AxisY.MinorGrid.Interval = 0.5R
        ChartArea7.AxisY.MinorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea7.AxisY.MinorTickMark.Interval = 0.5R
        ChartArea7.Name = "ChartArea1"
        ChartArea7.Position.Auto = False
        ChartArea7.Position.Height = 100.0!
        ChartArea7.Position.Width = 80.0!
        Me.ChartBestLap.ChartAreas.Add(ChartArea7)
        Legend7.Name = "Legend1"
        Me.ChartBestLap.Legends.Add(Legend7)
        Me.ChartBestLap.Location = New System.Drawing.Point(4, 3)
        Me.ChartBestLap.Name = "ChartBestLap"
        Me.ChartBestLap.Size = New System.Drawing.Size(879, 544)
        Me.ChartBestLap.TabIndex = 17
        Me.ChartBestLap.Text = "Chart1"
        '
        'ComboBoxBestLapClassSelect
        '
        Me.ComboBoxBestLapClassSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxBestLapClassSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxBestLapClassSelect.FormattingEnabled = True
        Me.ComboBoxBestLapClassSelect.Items.AddRange(New Object() {"< ALL >"})
        Me.ComboBoxBestLapClassSelect.Location = New System.Drawing.Point(884, 6)
        Me.ComboBoxBestLapClassSelect.Name = "ComboBoxBestLapClassSelect"
        Me.ComboBoxBestLapClassSelect.Size = New System.Drawing.Size(108, 20)
        Me.ComboBoxBestLapClassSelect.TabIndex = 14
        '
        'ComboBoxBestLapChartRange
        '
        Me.ComboBoxBestLapChartRange.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxBestLapChartRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxBestLapChartRange.FormattingEnabled = True
        Me.ComboBoxBestLapChartRange.Items.AddRange(New Object() {"3", "5", "10", "15", "20", "25", "30"})
        Me.ComboBoxBestLapChartRange.Location = New System.Drawing.Point(884, 34)
        Me.ComboBoxBestLapChartRange.Name = "ComboBoxBestLapChartRange"
        Me.ComboBoxBestLapChartRange.Size = New System.Drawing.Size(38, 20)
        Me.ComboBoxBestLapChartRange.TabIndex = 13
        '
        'ButtonBLChartUpdate
        '
        Me.ButtonBLChartUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonBLChartUpdate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonBLChartUpdate.Location = New System.Drawing.Point(928, 32)
        Me.ButtonBLChartUpdate.Name = "ButtonBLChartUpdate"
        Me.ButtonBLChartUpdate.Size = New System.Drawing.Size(64, 23)
        Me.ButtonBLChartUpdate.TabIndex = 1
        Me.ButtonBLChartUpdate.Text = "Update"
        Me.ButtonBLChartUpdate.UseVisualStyleBackColor = True
        '
        'TabPageNoiseChart
        '
        Me.TabPageNoiseChart.Controls.Add(Me.TextBoxSignalNoData)
        Me.TabPageNoiseChart.Controls.Add(Me.ChartNoise)
        Me.TabPageNoiseChart.Controls.Add(Me.ComboBoxNoiseDateSelect)
        Me.TabPageNoiseChart.Controls.Add(Me.ButtonNoiseChartUpdate)
        Me.TabPageNoiseChart.Location = New System.Drawing.Point(4, 22)
        Me.TabPageNoiseChart.Name = "TabPageNoiseChart"
        Me.TabPageNoiseChart.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageNoiseChart.Size = New System.Drawing.Size(1001, 550)
        Me.TabPageNoiseChart.TabIndex = 3
        Me.TabPageNoiseChart.Text = "Signal Noise Chart"
        Me.TabPageNoiseChart.UseVisualStyleBackColor = True
        '
        'TextBoxSignalNoData
        '
        Me.TextBoxSignalNoData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxSignalNoData.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxSignalNoData.Location = New System.Drawing.Point(8, 6)
        Me.TextBoxSignalNoData.Multiline = True
        Me.TextBoxSignalNoData.Name = "TextBoxSignalNoData"
        Me.TextBoxSignalNoData.Size = New System.Drawing.Size(984, 538)
        Me.TextBoxSignalNoData.TabIndex = 22
        Me.TextBoxSignalNoData.Text = "No Data"
        Me.TextBoxSignalNoData.Visible = False
        '
        'ChartNoise
        '
        Me.ChartNoise.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ChartArea2.AxisX.LabelStyle.Format = "HH:mm:ss"
        ChartArea2.AxisY.Interval = 10.0R
        ChartArea2.AxisY.IsStartedFromZero = False
        ChartArea2.AxisY.MajorGrid.Interval = 10.0R
        ChartArea2.AxisY.MajorGrid.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Auto
        ChartArea2.AxisY.MajorTickMark.Interval = 10.0R
        ChartArea2.AxisY.Maximum = 200.0R
        ChartArea2.AxisY.Minimum = 0.0R
        ChartArea2.AxisY.MinorGrid.Enabled = True
        ChartArea2.AxisY.MinorGrid.Interval = 5.0R
        ChartArea2.AxisY.MinorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea2.AxisY.MinorTickMark.Interval = 5.0R
        ChartArea2.Name = "ChartArea1"
        ChartArea2.Position.Auto = False
        ChartArea2.Position.Height = 100.0!
        ChartArea2.Position.Width = 80.0!
        Me.ChartNoise.ChartAreas.Add(ChartArea2)
        Legend2.Name = "Legend1"
        Me.ChartNoise.Legends.Add(Legend2)
        Me.ChartNoise.Location = New System.Drawing.Point(3, 6)
        Me.ChartNoise.Name = "ChartNoise"
        Me.ChartNoise.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.EarthTones
        Series8.ChartArea = "ChartArea1"
        Series8.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series8.Legend = "Legend1"
        Series8.Name = "Noise Min"
        Series8.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.DateTime
        Series9.ChartArea = "ChartArea1"
        Series9.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series9.Legend = "Legend1"
        Series9.Name = "Noise Ave"
        Series9.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.DateTime
        Series10.ChartArea = "ChartArea1"
        Series10.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series10.Legend = "Legend1"
        Series10.Name = "Noise Max"
        Series10.XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.DateTime
        Series6.ChartArea = "ChartArea1"
        Series6.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point
        Series6.Legend = "Legend1"
        Series6.Name = "Signal Strength"
        Series7.ChartArea = "ChartArea1"
        Series7.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point
        Series7.Legend = "Legend1"
        Series7.Name = "Signal Hit"
        Me.ChartNoise.Series.Add(Series8)
        Me.ChartNoise.Series.Add(Series9)
        Me.ChartNoise.Series.Add(Series10)
        Me.ChartNoise.Series.Add(Series6)
        Me.ChartNoise.Series.Add(Series7)
        Me.ChartNoise.Size = New System.Drawing.Size(878, 541)
        Me.ChartNoise.TabIndex = 21
        Me.ChartNoise.Text = "Chart1"
        '
        'ComboBoxNoiseDateSelect
        '
        Me.ComboBoxNoiseDateSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBoxNoiseDateSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxNoiseDateSelect.FormattingEnabled = True
        Me.ComboBoxNoiseDateSelect.Items.AddRange(New Object() {"< Today >"})
        Me.ComboBoxNoiseDateSelect.Location = New System.Drawing.Point(884, 6)
        Me.ComboBoxNoiseDateSelect.Name = "ComboBoxNoiseDateSelect"
        Me.ComboBoxNoiseDateSelect.Size = New System.Drawing.Size(108, 20)
        Me.ComboBoxNoiseDateSelect.TabIndex = 19
        '
        'ButtonNoiseChartUpdate
        '
        Me.ButtonNoiseChartUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonNoiseChartUpdate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonNoiseChartUpdate.Location = New System.Drawing.Point(928, 32)
        Me.ButtonNoiseChartUpdate.Name = "ButtonNoiseChartUpdate"
        Me.ButtonNoiseChartUpdate.Size = New System.Drawing.Size(64, 23)
        Me.ButtonNoiseChartUpdate.TabIndex = 18
        Me.ButtonNoiseChartUpdate.Text = "Update"
        Me.ButtonNoiseChartUpdate.UseVisualStyleBackColor = True
        '
        'ContextMenuStripLapCheckDriver
        '
        Me.ContextMenuStripLapCheckDriver.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemChangeTPN})
        Me.ContextMenuStripLapCheckDriver.Name = "ContextMenuStrip1"
        Me.ContextMenuStripLapCheckDriver.Size = New System.Drawing.Size(133, 26)
        '
        'ToolStripMenuItemChangeTPN
        '
        Me.ToolStripMenuItemChangeTPN.Name = "ToolStripMenuItemChangeTPN"
        Me.ToolStripMenuItemChangeTPN.Size = New System.Drawing.Size(132, 22)
        Me.ToolStripMenuItemChangeTPN.Text = "Cange TPN"
        '
        'TextBoxNetStatus
        '
        Me.TextBoxNetStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxNetStatus.Enabled = False
        Me.TextBoxNetStatus.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold)
        Me.TextBoxNetStatus.Location = New System.Drawing.Point(566, 60)
        Me.TextBoxNetStatus.Name = "TextBoxNetStatus"
        Me.TextBoxNetStatus.ReadOnly = True
        Me.TextBoxNetStatus.Size = New System.Drawing.Size(10, 20)
        Me.TextBoxNetStatus.TabIndex = 40
        Me.TextBoxNetStatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TimerPostStatus
        '
        Me.TimerPostStatus.Interval = 1800000
        '
        'TimerMarquee
        '
        Me.TimerMarquee.Interval = 5000
        '
        'TextBoxEventName
        '
        Me.TextBoxEventName.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold)
        Me.TextBoxEventName.Location = New System.Drawing.Point(11, 60)
        Me.TextBoxEventName.Name = "TextBoxEventName"
        Me.TextBoxEventName.ReadOnly = True
        Me.TextBoxEventName.Size = New System.Drawing.Size(245, 20)
        Me.TextBoxEventName.TabIndex = 41
        Me.TextBoxEventName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ButtonEventSetup
        '
        Me.ButtonEventSetup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonEventSetup.Location = New System.Drawing.Point(259, 58)
        Me.ButtonEventSetup.Name = "ButtonEventSetup"
        Me.ButtonEventSetup.Size = New System.Drawing.Size(30, 23)
        Me.ButtonEventSetup.TabIndex = 42
        Me.ButtonEventSetup.Text = "..."
        Me.ButtonEventSetup.UseVisualStyleBackColor = True
        '
        'TimerUpdateViewMain
        '
        Me.TimerUpdateViewMain.Interval = 500
        '
        'TimerSayMinToGo
        '
        Me.TimerSayMinToGo.Interval = 60000
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ClientSize = New System.Drawing.Size(1008, 662)
        Me.Controls.Add(Me.ButtonEventSetup)
        Me.Controls.Add(Me.TextBoxEventName)
        Me.Controls.Add(Me.TextBoxNetStatus)
        Me.Controls.Add(Me.TabControlMain)
        Me.Controls.Add(Me.TextBoxNoise)
        Me.Controls.Add(Me.TextBoxMainClock)
        Me.Controls.Add(Me.TextBoxMarquee)
        Me.Controls.Add(Me.PictureBoxLogo)
        Me.Controls.Add(Me.ButtonAbout)
        Me.Controls.Add(Me.ButtonConfig)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(1024, 700)
        Me.Name = "FormMain"
        Me.Text = "sytenix's Race2"
        CType(Me.PictureBoxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlMain.ResumeLayout(False)
        Me.TabPageMain.ResumeLayout(False)
        Me.TabPageMain.PerformLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewPass, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageLapChart.ResumeLayout(False)
        CType(Me.ChartLap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageGapChart.ResumeLayout(False)
        CType(Me.ChartChartGap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageLapCheck.ResumeLayout(False)
        Me.TabPageLapCheck.PerformLayout()
        CType(Me.DataGridViewLapCheckDriver, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewLapCheckLap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripLapCheckLap.ResumeLayout(False)
        CType(Me.DataGridViewLapCheckSession, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripLapCheckSession.ResumeLayout(False)
        Me.TabPageResult.ResumeLayout(False)
        CType(Me.DataGridViewResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageResultTotal.ResumeLayout(False)
        CType(Me.DataGridViewResultTotal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageResultTotalPoint.ResumeLayout(False)
        Me.TabPageResultTotalPoint.PerformLayout()
        CType(Me.DataGridViewResultTotalPoint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageBLChart.ResumeLayout(False)
        CType(Me.ChartBestLap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageNoiseChart.ResumeLayout(False)
        Me.TabPageNoiseChart.PerformLayout()
        CType(Me.ChartNoise, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripLapCheckDriver.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
