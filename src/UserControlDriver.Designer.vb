<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControlDriver
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.LabelName = New System.Windows.Forms.Label()
        Me.LabelTPN = New System.Windows.Forms.Label()
        Me.LabelCarNo = New System.Windows.Forms.Label()
        Me.LabelHeat = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelName
        '
        Me.LabelName.AutoSize = True
        Me.LabelName.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelName.Location = New System.Drawing.Point(38, 3)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(130, 16)
        Me.LabelName.TabIndex = 0
        Me.LabelName.Text = "Driver Name Hoge"
        '
        'LabelTPN
        '
        Me.LabelTPN.AutoSize = True
        Me.LabelTPN.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelTPN.Location = New System.Drawing.Point(38, 24)
        Me.LabelTPN.Name = "LabelTPN"
        Me.LabelTPN.Size = New System.Drawing.Size(56, 13)
        Me.LabelTPN.TabIndex = 1
        Me.LabelTPN.Text = "1234567"
        '
        'LabelCarNo
        '
        Me.LabelCarNo.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelCarNo.Location = New System.Drawing.Point(2, 2)
        Me.LabelCarNo.Name = "LabelCarNo"
        Me.LabelCarNo.Size = New System.Drawing.Size(36, 24)
        Me.LabelCarNo.TabIndex = 2
        Me.LabelCarNo.Text = "00"
        Me.LabelCarNo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LabelHeat
        '
        Me.LabelHeat.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelHeat.Location = New System.Drawing.Point(2, 28)
        Me.LabelHeat.Name = "LabelHeat"
        Me.LabelHeat.Size = New System.Drawing.Size(36, 11)
        Me.LabelHeat.TabIndex = 3
        Me.LabelHeat.Text = "H 0"
        Me.LabelHeat.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'UserControlDriver
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.LabelHeat)
        Me.Controls.Add(Me.LabelCarNo)
        Me.Controls.Add(Me.LabelTPN)
        Me.Controls.Add(Me.LabelName)
        Me.Name = "UserControlDriver"
        Me.Size = New System.Drawing.Size(182, 42)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents LabelTPN As System.Windows.Forms.Label
    Friend WithEvents LabelCarNo As System.Windows.Forms.Label
    Friend WithEvents LabelHeat As System.Windows.Forms.Label

End Class
