<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTpnEdit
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
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TextBoxDriverName = New System.Windows.Forms.TextBox()
        Me.TextBoxFromTPN = New System.Windows.Forms.TextBox()
        Me.TextBoxToTPN = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Enabled = False
        Me.OK_Button.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OK_Button.Location = New System.Drawing.Point(66, 183)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 5
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Cancel_Button.Location = New System.Drawing.Point(147, 183)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 6
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'TextBoxDriverName
        '
        Me.TextBoxDriverName.Location = New System.Drawing.Point(54, 45)
        Me.TextBoxDriverName.Name = "TextBoxDriverName"
        Me.TextBoxDriverName.ReadOnly = True
        Me.TextBoxDriverName.Size = New System.Drawing.Size(204, 19)
        Me.TextBoxDriverName.TabIndex = 7
        '
        'TextBoxFromTPN
        '
        Me.TextBoxFromTPN.Location = New System.Drawing.Point(54, 82)
        Me.TextBoxFromTPN.Name = "TextBoxFromTPN"
        Me.TextBoxFromTPN.ReadOnly = True
        Me.TextBoxFromTPN.Size = New System.Drawing.Size(100, 19)
        Me.TextBoxFromTPN.TabIndex = 8
        '
        'TextBoxToTPN
        '
        Me.TextBoxToTPN.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxToTPN.Location = New System.Drawing.Point(54, 120)
        Me.TextBoxToTPN.Name = "TextBoxToTPN"
        Me.TextBoxToTPN.Size = New System.Drawing.Size(100, 19)
        Me.TextBoxToTPN.TabIndex = 9
        '
        'FormTpnEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.TextBoxToTPN)
        Me.Controls.Add(Me.TextBoxFromTPN)
        Me.Controls.Add(Me.TextBoxDriverName)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Name = "FormTpnEdit"
        Me.Text = "FormTpnEdit"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TextBoxDriverName As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFromTPN As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxToTPN As System.Windows.Forms.TextBox
End Class
