<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogEvent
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBoxEventName = New System.Windows.Forms.TextBox()
        Me.DateTimePickerFirstDay = New System.Windows.Forms.DateTimePicker()
        Me.ComboBoxEventDates = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCPRaceCount = New System.Windows.Forms.ComboBox()
        Me.ComboBoxQFRaceCount = New System.Windows.Forms.ComboBox()
        Me.ComboBoxFinalRaceCount = New System.Windows.Forms.ComboBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Event Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "First Day"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Event Dates"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "CP Race Count"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 135)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "QF Race Count"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 165)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Final Race Count"
        '
        'TextBoxEventName
        '
        Me.TextBoxEventName.Location = New System.Drawing.Point(120, 12)
        Me.TextBoxEventName.Name = "TextBoxEventName"
        Me.TextBoxEventName.Size = New System.Drawing.Size(250, 19)
        Me.TextBoxEventName.TabIndex = 0
        '
        'DateTimePickerFirstDay
        '
        Me.DateTimePickerFirstDay.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DateTimePickerFirstDay.Location = New System.Drawing.Point(120, 42)
        Me.DateTimePickerFirstDay.Name = "DateTimePickerFirstDay"
        Me.DateTimePickerFirstDay.Size = New System.Drawing.Size(120, 19)
        Me.DateTimePickerFirstDay.TabIndex = 1
        '
        'ComboBoxEventDates
        '
        Me.ComboBoxEventDates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEventDates.Items.AddRange(New Object() {"1 Day", "2 Days", "3 Days"})
        Me.ComboBoxEventDates.Location = New System.Drawing.Point(120, 72)
        Me.ComboBoxEventDates.Name = "ComboBoxEventDates"
        Me.ComboBoxEventDates.Size = New System.Drawing.Size(80, 20)
        Me.ComboBoxEventDates.TabIndex = 2
        '
        'ComboBoxCPRaceCount
        '
        Me.ComboBoxCPRaceCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCPRaceCount.Items.AddRange(New Object() {"0", "1", "2", "3"})
        Me.ComboBoxCPRaceCount.Location = New System.Drawing.Point(120, 102)
        Me.ComboBoxCPRaceCount.Name = "ComboBoxCPRaceCount"
        Me.ComboBoxCPRaceCount.Size = New System.Drawing.Size(80, 20)
        Me.ComboBoxCPRaceCount.TabIndex = 3
        '
        'ComboBoxQFRaceCount
        '
        Me.ComboBoxQFRaceCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxQFRaceCount.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.ComboBoxQFRaceCount.Location = New System.Drawing.Point(120, 132)
        Me.ComboBoxQFRaceCount.Name = "ComboBoxQFRaceCount"
        Me.ComboBoxQFRaceCount.Size = New System.Drawing.Size(80, 20)
        Me.ComboBoxQFRaceCount.TabIndex = 4
        '
        'ComboBoxFinalRaceCount
        '
        Me.ComboBoxFinalRaceCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFinalRaceCount.Items.AddRange(New Object() {"1", "2", "3"})
        Me.ComboBoxFinalRaceCount.Location = New System.Drawing.Point(120, 162)
        Me.ComboBoxFinalRaceCount.Name = "ComboBoxFinalRaceCount"
        Me.ComboBoxFinalRaceCount.Size = New System.Drawing.Size(80, 20)
        Me.ComboBoxFinalRaceCount.TabIndex = 5
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(210, 200)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 6
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(295, 200)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 7
        Me.Cancel_Button.Text = "Cancel"
        '
        'DialogEvent
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(384, 235)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBoxEventName)
        Me.Controls.Add(Me.DateTimePickerFirstDay)
        Me.Controls.Add(Me.ComboBoxEventDates)
        Me.Controls.Add(Me.ComboBoxCPRaceCount)
        Me.Controls.Add(Me.ComboBoxQFRaceCount)
        Me.Controls.Add(Me.ComboBoxFinalRaceCount)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogEvent"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Event"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBoxEventName As System.Windows.Forms.TextBox
    Friend WithEvents DateTimePickerFirstDay As System.Windows.Forms.DateTimePicker
    Friend WithEvents ComboBoxEventDates As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCPRaceCount As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxQFRaceCount As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxFinalRaceCount As System.Windows.Forms.ComboBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
