<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogAbout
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
        Me.LabelLicense = New System.Windows.Forms.Label()
        Me.LabelPCName = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxPassCode = New System.Windows.Forms.TextBox()
        Me.ButtonRegist = New System.Windows.Forms.Button()
        Me.LabelResult = New System.Windows.Forms.Label()
        Me.ButtonSpecialThanks = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LabelLicense
        '
        Me.LabelLicense.Location = New System.Drawing.Point(12, 12)
        Me.LabelLicense.Name = "LabelLicense"
        Me.LabelLicense.Size = New System.Drawing.Size(360, 60)
        Me.LabelLicense.Text = "License"
        '
        'LabelPCName
        '
        Me.LabelPCName.AutoSize = True
        Me.LabelPCName.Location = New System.Drawing.Point(12, 80)
        Me.LabelPCName.Name = "LabelPCName"
        Me.LabelPCName.Text = "PC Name:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 113)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Pass Code"
        '
        'TextBoxPassCode
        '
        Me.TextBoxPassCode.Location = New System.Drawing.Point(80, 110)
        Me.TextBoxPassCode.Name = "TextBoxPassCode"
        Me.TextBoxPassCode.Size = New System.Drawing.Size(200, 19)
        Me.TextBoxPassCode.TabIndex = 0
        '
        'ButtonRegist
        '
        Me.ButtonRegist.Location = New System.Drawing.Point(290, 108)
        Me.ButtonRegist.Name = "ButtonRegist"
        Me.ButtonRegist.Size = New System.Drawing.Size(82, 23)
        Me.ButtonRegist.TabIndex = 1
        Me.ButtonRegist.Text = "Regist"
        '
        'LabelResult
        '
        Me.LabelResult.Location = New System.Drawing.Point(12, 140)
        Me.LabelResult.Name = "LabelResult"
        Me.LabelResult.Size = New System.Drawing.Size(360, 40)
        '
        'ButtonSpecialThanks
        '
        Me.ButtonSpecialThanks.Location = New System.Drawing.Point(12, 190)
        Me.ButtonSpecialThanks.Name = "ButtonSpecialThanks"
        Me.ButtonSpecialThanks.Size = New System.Drawing.Size(110, 23)
        Me.ButtonSpecialThanks.TabIndex = 2
        Me.ButtonSpecialThanks.Text = "Special Thanks"
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(297, 190)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 3
        Me.OK_Button.Text = "OK"
        '
        'DialogAbout
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.OK_Button
        Me.ClientSize = New System.Drawing.Size(384, 225)
        Me.Controls.Add(Me.LabelLicense)
        Me.Controls.Add(Me.LabelPCName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxPassCode)
        Me.Controls.Add(Me.ButtonRegist)
        Me.Controls.Add(Me.LabelResult)
        Me.Controls.Add(Me.ButtonSpecialThanks)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelLicense As System.Windows.Forms.Label
    Friend WithEvents LabelPCName As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPassCode As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRegist As System.Windows.Forms.Button
    Friend WithEvents LabelResult As System.Windows.Forms.Label
    Friend WithEvents ButtonSpecialThanks As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button

End Class
