<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogEventClass
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxClassName = New System.Windows.Forms.TextBox()
        Me.LabelHead1 = New System.Windows.Forms.Label()
        Me.LabelHead2 = New System.Windows.Forms.Label()
        Me.LabelHead3 = New System.Windows.Forms.Label()
        Me.LabelHead4 = New System.Windows.Forms.Label()
        Me.LabelHead5 = New System.Windows.Forms.Label()
        Me.LabelCP = New System.Windows.Forms.Label()
        Me.ComboBoxCPRaceMode = New System.Windows.Forms.ComboBox()
        Me.TextBoxCPRaceTime = New System.Windows.Forms.TextBox()
        Me.ComboBoxCPRaceType = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCPStart = New System.Windows.Forms.ComboBox()
        Me.TextBoxCPDrivers = New System.Windows.Forms.TextBox()
        Me.LabelQF = New System.Windows.Forms.Label()
        Me.ComboBoxQFRaceMode = New System.Windows.Forms.ComboBox()
        Me.TextBoxQFRaceTime = New System.Windows.Forms.TextBox()
        Me.ComboBoxQFRaceType = New System.Windows.Forms.ComboBox()
        Me.ComboBoxQFStart = New System.Windows.Forms.ComboBox()
        Me.TextBoxQFDrivers = New System.Windows.Forms.TextBox()
        Me.LabelFinal = New System.Windows.Forms.Label()
        Me.ComboBoxFinalRaceMode = New System.Windows.Forms.ComboBox()
        Me.TextBoxFinalRaceTime = New System.Windows.Forms.TextBox()
        Me.ComboBoxFinalRaceType = New System.Windows.Forms.ComboBox()
        Me.ComboBoxFinalStart = New System.Windows.Forms.ComboBox()
        Me.TextBoxFinalDrivers = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxFinalRaceTimeA = New System.Windows.Forms.TextBox()
        Me.TextBoxFinalDriversA = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxQFGridOrder = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBoxFinalGridOrder = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBoxQFPointNumber = New System.Windows.Forms.ComboBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Class Name"
        '
        'TextBoxClassName
        '
        Me.TextBoxClassName.Location = New System.Drawing.Point(100, 12)
        Me.TextBoxClassName.Name = "TextBoxClassName"
        Me.TextBoxClassName.Size = New System.Drawing.Size(250, 19)
        Me.TextBoxClassName.TabIndex = 0
        '
        'LabelHead1
        '
        Me.LabelHead1.AutoSize = True
        Me.LabelHead1.Location = New System.Drawing.Point(100, 45)
        Me.LabelHead1.Name = "LabelHead1"
        Me.LabelHead1.Text = "Mode"
        '
        'LabelHead2
        '
        Me.LabelHead2.AutoSize = True
        Me.LabelHead2.Location = New System.Drawing.Point(170, 45)
        Me.LabelHead2.Name = "LabelHead2"
        Me.LabelHead2.Text = "Time"
        '
        'LabelHead3
        '
        Me.LabelHead3.AutoSize = True
        Me.LabelHead3.Location = New System.Drawing.Point(230, 45)
        Me.LabelHead3.Name = "LabelHead3"
        Me.LabelHead3.Text = "Race Type"
        '
        'LabelHead4
        '
        Me.LabelHead4.AutoSize = True
        Me.LabelHead4.Location = New System.Drawing.Point(350, 45)
        Me.LabelHead4.Name = "LabelHead4"
        Me.LabelHead4.Text = "Start"
        '
        'LabelHead5
        '
        Me.LabelHead5.AutoSize = True
        Me.LabelHead5.Location = New System.Drawing.Point(440, 45)
        Me.LabelHead5.Name = "LabelHead5"
        Me.LabelHead5.Text = "Drivers"
        '
        'LabelCP
        '
        Me.LabelCP.AutoSize = True
        Me.LabelCP.Location = New System.Drawing.Point(12, 73)
        Me.LabelCP.Name = "LabelCP"
        Me.LabelCP.Text = "CP"
        '
        'ComboBoxCPRaceMode
        '
        Me.ComboBoxCPRaceMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCPRaceMode.Items.AddRange(New Object() {"Min", "LAP"})
        Me.ComboBoxCPRaceMode.Location = New System.Drawing.Point(100, 70)
        Me.ComboBoxCPRaceMode.Name = "ComboBoxCPRaceMode"
        Me.ComboBoxCPRaceMode.Size = New System.Drawing.Size(60, 20)
        Me.ComboBoxCPRaceMode.TabIndex = 1
        '
        'TextBoxCPRaceTime
        '
        Me.TextBoxCPRaceTime.Location = New System.Drawing.Point(170, 70)
        Me.TextBoxCPRaceTime.Name = "TextBoxCPRaceTime"
        Me.TextBoxCPRaceTime.Size = New System.Drawing.Size(50, 19)
        Me.TextBoxCPRaceTime.TabIndex = 2
        '
        'ComboBoxCPRaceType
        '
        Me.ComboBoxCPRaceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCPRaceType.Items.AddRange(New Object() {"Best Lap", "C Best 3Lap", "Lap And Time", "G LAP"})
        Me.ComboBoxCPRaceType.Location = New System.Drawing.Point(230, 70)
        Me.ComboBoxCPRaceType.Name = "ComboBoxCPRaceType"
        Me.ComboBoxCPRaceType.Size = New System.Drawing.Size(110, 20)
        Me.ComboBoxCPRaceType.TabIndex = 3
        '
        'ComboBoxCPStart
        '
        Me.ComboBoxCPStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCPStart.Items.AddRange(New Object() {"0 Stagger", "1 Flag"})
        Me.ComboBoxCPStart.Location = New System.Drawing.Point(350, 70)
        Me.ComboBoxCPStart.Name = "ComboBoxCPStart"
        Me.ComboBoxCPStart.Size = New System.Drawing.Size(80, 20)
        Me.ComboBoxCPStart.TabIndex = 4
        '
        'TextBoxCPDrivers
        '
        Me.TextBoxCPDrivers.Location = New System.Drawing.Point(440, 70)
        Me.TextBoxCPDrivers.Name = "TextBoxCPDrivers"
        Me.TextBoxCPDrivers.Size = New System.Drawing.Size(50, 19)
        Me.TextBoxCPDrivers.TabIndex = 5
        '
        'LabelQF
        '
        Me.LabelQF.AutoSize = True
        Me.LabelQF.Location = New System.Drawing.Point(12, 103)
        Me.LabelQF.Name = "LabelQF"
        Me.LabelQF.Text = "QF"
        '
        'ComboBoxQFRaceMode
        '
        Me.ComboBoxQFRaceMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxQFRaceMode.Items.AddRange(New Object() {"Min", "LAP"})
        Me.ComboBoxQFRaceMode.Location = New System.Drawing.Point(100, 100)
        Me.ComboBoxQFRaceMode.Name = "ComboBoxQFRaceMode"
        Me.ComboBoxQFRaceMode.Size = New System.Drawing.Size(60, 20)
        Me.ComboBoxQFRaceMode.TabIndex = 6
        '
        'TextBoxQFRaceTime
        '
        Me.TextBoxQFRaceTime.Location = New System.Drawing.Point(170, 100)
        Me.TextBoxQFRaceTime.Name = "TextBoxQFRaceTime"
        Me.TextBoxQFRaceTime.Size = New System.Drawing.Size(50, 19)
        Me.TextBoxQFRaceTime.TabIndex = 7
        '
        'ComboBoxQFRaceType
        '
        Me.ComboBoxQFRaceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxQFRaceType.Items.AddRange(New Object() {"Best Lap", "G LAP", "Laps and Time"})
        Me.ComboBoxQFRaceType.Location = New System.Drawing.Point(230, 100)
        Me.ComboBoxQFRaceType.Name = "ComboBoxQFRaceType"
        Me.ComboBoxQFRaceType.Size = New System.Drawing.Size(110, 20)
        Me.ComboBoxQFRaceType.TabIndex = 8
        '
        'ComboBoxQFStart
        '
        Me.ComboBoxQFStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxQFStart.Items.AddRange(New Object() {"0 Stagger", "1 Flag"})
        Me.ComboBoxQFStart.Location = New System.Drawing.Point(350, 100)
        Me.ComboBoxQFStart.Name = "ComboBoxQFStart"
        Me.ComboBoxQFStart.Size = New System.Drawing.Size(80, 20)
        Me.ComboBoxQFStart.TabIndex = 9
        '
        'TextBoxQFDrivers
        '
        Me.TextBoxQFDrivers.Location = New System.Drawing.Point(440, 100)
        Me.TextBoxQFDrivers.Name = "TextBoxQFDrivers"
        Me.TextBoxQFDrivers.Size = New System.Drawing.Size(50, 19)
        Me.TextBoxQFDrivers.TabIndex = 10
        '
        'LabelFinal
        '
        Me.LabelFinal.AutoSize = True
        Me.LabelFinal.Location = New System.Drawing.Point(12, 133)
        Me.LabelFinal.Name = "LabelFinal"
        Me.LabelFinal.Text = "Final"
        '
        'ComboBoxFinalRaceMode
        '
        Me.ComboBoxFinalRaceMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFinalRaceMode.Items.AddRange(New Object() {"Min", "LAP"})
        Me.ComboBoxFinalRaceMode.Location = New System.Drawing.Point(100, 130)
        Me.ComboBoxFinalRaceMode.Name = "ComboBoxFinalRaceMode"
        Me.ComboBoxFinalRaceMode.Size = New System.Drawing.Size(60, 20)
        Me.ComboBoxFinalRaceMode.TabIndex = 11
        '
        'TextBoxFinalRaceTime
        '
        Me.TextBoxFinalRaceTime.Location = New System.Drawing.Point(170, 130)
        Me.TextBoxFinalRaceTime.Name = "TextBoxFinalRaceTime"
        Me.TextBoxFinalRaceTime.Size = New System.Drawing.Size(50, 19)
        Me.TextBoxFinalRaceTime.TabIndex = 12
        '
        'ComboBoxFinalRaceType
        '
        Me.ComboBoxFinalRaceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFinalRaceType.Items.AddRange(New Object() {"Best Lap", "Cont. Best 3Lap", "Lap And Time"})
        Me.ComboBoxFinalRaceType.Location = New System.Drawing.Point(230, 130)
        Me.ComboBoxFinalRaceType.Name = "ComboBoxFinalRaceType"
        Me.ComboBoxFinalRaceType.Size = New System.Drawing.Size(110, 20)
        Me.ComboBoxFinalRaceType.TabIndex = 13
        '
        'ComboBoxFinalStart
        '
        Me.ComboBoxFinalStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFinalStart.Items.AddRange(New Object() {"0 Stugger", "1 Flag"})
        Me.ComboBoxFinalStart.Location = New System.Drawing.Point(350, 130)
        Me.ComboBoxFinalStart.Name = "ComboBoxFinalStart"
        Me.ComboBoxFinalStart.Size = New System.Drawing.Size(80, 20)
        Me.ComboBoxFinalStart.TabIndex = 14
        '
        'TextBoxFinalDrivers
        '
        Me.TextBoxFinalDrivers.Location = New System.Drawing.Point(440, 130)
        Me.TextBoxFinalDrivers.Name = "TextBoxFinalDrivers"
        Me.TextBoxFinalDrivers.Size = New System.Drawing.Size(50, 19)
        Me.TextBoxFinalDrivers.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 163)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Final A  Time / Drivers"
        '
        'TextBoxFinalRaceTimeA
        '
        Me.TextBoxFinalRaceTimeA.Location = New System.Drawing.Point(170, 160)
        Me.TextBoxFinalRaceTimeA.Name = "TextBoxFinalRaceTimeA"
        Me.TextBoxFinalRaceTimeA.Size = New System.Drawing.Size(50, 19)
        Me.TextBoxFinalRaceTimeA.TabIndex = 16
        '
        'TextBoxFinalDriversA
        '
        Me.TextBoxFinalDriversA.Location = New System.Drawing.Point(440, 160)
        Me.TextBoxFinalDriversA.Name = "TextBoxFinalDriversA"
        Me.TextBoxFinalDriversA.Size = New System.Drawing.Size(50, 19)
        Me.TextBoxFinalDriversA.TabIndex = 17
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 193)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "CP -> QF Grid"
        '
        'ComboBoxQFGridOrder
        '
        Me.ComboBoxQFGridOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxQFGridOrder.Items.AddRange(New Object() {"Best Lap", "Cont. Best 3 Lap AV", "Same Order as CP"})
        Me.ComboBoxQFGridOrder.Location = New System.Drawing.Point(170, 190)
        Me.ComboBoxQFGridOrder.Name = "ComboBoxQFGridOrder"
        Me.ComboBoxQFGridOrder.Size = New System.Drawing.Size(170, 20)
        Me.ComboBoxQFGridOrder.TabIndex = 18
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 223)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "QF -> Final Grid"
        '
        'ComboBoxFinalGridOrder
        '
        Me.ComboBoxFinalGridOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFinalGridOrder.Items.AddRange(New Object() {"Best Lap", "Laps and Time", "Point (Best Lap)", "Point (G CUP)", "Point (Laps and Time)"})
        Me.ComboBoxFinalGridOrder.Location = New System.Drawing.Point(170, 220)
        Me.ComboBoxFinalGridOrder.Name = "ComboBoxFinalGridOrder"
        Me.ComboBoxFinalGridOrder.Size = New System.Drawing.Size(170, 20)
        Me.ComboBoxFinalGridOrder.TabIndex = 19
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(350, 223)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Point"
        '
        'ComboBoxQFPointNumber
        '
        Me.ComboBoxQFPointNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxQFPointNumber.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.ComboBoxQFPointNumber.Location = New System.Drawing.Point(400, 220)
        Me.ComboBoxQFPointNumber.Name = "ComboBoxQFPointNumber"
        Me.ComboBoxQFPointNumber.Size = New System.Drawing.Size(50, 20)
        Me.ComboBoxQFPointNumber.TabIndex = 20
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(340, 260)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 21
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(421, 260)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 22
        Me.Cancel_Button.Text = "Cancel"
        '
        'DialogEventClass
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(508, 295)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxClassName)
        Me.Controls.Add(Me.LabelHead1)
        Me.Controls.Add(Me.LabelHead2)
        Me.Controls.Add(Me.LabelHead3)
        Me.Controls.Add(Me.LabelHead4)
        Me.Controls.Add(Me.LabelHead5)
        Me.Controls.Add(Me.LabelCP)
        Me.Controls.Add(Me.ComboBoxCPRaceMode)
        Me.Controls.Add(Me.TextBoxCPRaceTime)
        Me.Controls.Add(Me.ComboBoxCPRaceType)
        Me.Controls.Add(Me.ComboBoxCPStart)
        Me.Controls.Add(Me.TextBoxCPDrivers)
        Me.Controls.Add(Me.LabelQF)
        Me.Controls.Add(Me.ComboBoxQFRaceMode)
        Me.Controls.Add(Me.TextBoxQFRaceTime)
        Me.Controls.Add(Me.ComboBoxQFRaceType)
        Me.Controls.Add(Me.ComboBoxQFStart)
        Me.Controls.Add(Me.TextBoxQFDrivers)
        Me.Controls.Add(Me.LabelFinal)
        Me.Controls.Add(Me.ComboBoxFinalRaceMode)
        Me.Controls.Add(Me.TextBoxFinalRaceTime)
        Me.Controls.Add(Me.ComboBoxFinalRaceType)
        Me.Controls.Add(Me.ComboBoxFinalStart)
        Me.Controls.Add(Me.TextBoxFinalDrivers)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxFinalRaceTimeA)
        Me.Controls.Add(Me.TextBoxFinalDriversA)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ComboBoxQFGridOrder)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ComboBoxFinalGridOrder)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ComboBoxQFPointNumber)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogEventClass"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Class"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxClassName As System.Windows.Forms.TextBox
    Friend WithEvents LabelHead1 As System.Windows.Forms.Label
    Friend WithEvents LabelHead2 As System.Windows.Forms.Label
    Friend WithEvents LabelHead3 As System.Windows.Forms.Label
    Friend WithEvents LabelHead4 As System.Windows.Forms.Label
    Friend WithEvents LabelHead5 As System.Windows.Forms.Label
    Friend WithEvents LabelCP As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCPRaceMode As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxCPRaceTime As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxCPRaceType As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCPStart As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxCPDrivers As System.Windows.Forms.TextBox
    Friend WithEvents LabelQF As System.Windows.Forms.Label
    Friend WithEvents ComboBoxQFRaceMode As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxQFRaceTime As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxQFRaceType As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxQFStart As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxQFDrivers As System.Windows.Forms.TextBox
    Friend WithEvents LabelFinal As System.Windows.Forms.Label
    Friend WithEvents ComboBoxFinalRaceMode As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxFinalRaceTime As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxFinalRaceType As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxFinalStart As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxFinalDrivers As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxFinalRaceTimeA As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFinalDriversA As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxQFGridOrder As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxFinalGridOrder As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxQFPointNumber As System.Windows.Forms.ComboBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
