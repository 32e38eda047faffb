<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogEventDriver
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
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TextBoxClassName = New System.Windows.Forms.TextBox()
        Me.TextBoxName = New System.Windows.Forms.TextBox()
        Me.TextBoxNameSub = New System.Windows.Forms.TextBox()
        Me.TextBoxTeam = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBoxTpNo = New System.Windows.Forms.TextBox()
        Me.ContextMenuStripTPNum = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemEditTpNum = New System.Windows.Forms.ToolStripMenuItem()
        Me.ButtonSuggest = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.ContextMenuStripTPNum.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(76, 257)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 21)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.TabStop = False
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.TabStop = False
        Me.Cancel_Button.Text = "キャンセル"
        '
        'TextBoxClassName
        '
        Me.TextBoxClassName.Location = New System.Drawing.Point(12, 24)
        Me.TextBoxClassName.Name = "TextBoxClassName"
        Me.TextBoxClassName.ReadOnly = True
        Me.TextBoxClassName.Size = New System.Drawing.Size(200, 19)
        Me.TextBoxClassName.TabIndex = 1
        Me.TextBoxClassName.TabStop = False
        '
        'TextBoxName
        '
        Me.TextBoxName.Location = New System.Drawing.Point(10, 98)
        Me.TextBoxName.Name = "TextBoxName"
        Me.TextBoxName.Size = New System.Drawing.Size(200, 19)
        Me.TextBoxName.TabIndex = 4
        '
        'TextBoxNameSub
        '
        Me.TextBoxNameSub.Location = New System.Drawing.Point(10, 135)
        Me.TextBoxNameSub.Name = "TextBoxNameSub"
        Me.TextBoxNameSub.Size = New System.Drawing.Size(200, 19)
        Me.TextBoxNameSub.TabIndex = 5
        '
        'TextBoxTeam
        '
        Me.TextBoxTeam.Location = New System.Drawing.Point(10, 172)
        Me.TextBoxTeam.Name = "TextBoxTeam"
        Me.TextBoxTeam.Size = New System.Drawing.Size(200, 19)
        Me.TextBoxTeam.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Class"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Name"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 12)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Name Sub"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 157)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 12)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Team"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 46)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 12)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "TP Num"
        '
        'TextBoxTpNo
        '
        Me.TextBoxTpNo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxTpNo.ContextMenuStrip = Me.ContextMenuStripTPNum
        Me.TextBoxTpNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBoxTpNo.Location = New System.Drawing.Point(10, 61)
        Me.TextBoxTpNo.Name = "TextBoxTpNo"
        Me.TextBoxTpNo.Size = New System.Drawing.Size(124, 19)
        Me.TextBoxTpNo.TabIndex = 2
        '
        'ContextMenuStripTPNum
        '
        Me.ContextMenuStripTPNum.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemEditTpNum})
        Me.ContextMenuStripTPNum.Name = "ContextMenuStripTPNum"
        Me.ContextMenuStripTPNum.Size = New System.Drawing.Size(150, 26)
        '
        'ToolStripMenuItemEditTpNum
        '
        Me.ToolStripMenuItemEditTpNum.Name = "ToolStripMenuItemEditTpNum"
        Me.ToolStripMenuItemEditTpNum.Size = New System.Drawing.Size(149, 22)
        Me.ToolStripMenuItemEditTpNum.Text = "Edit Tp Num"
        '
        'ButtonSuggest
        '
        Me.ButtonSuggest.Location = New System.Drawing.Point(147, 60)
        Me.ButtonSuggest.Name = "ButtonSuggest"
        Me.ButtonSuggest.Size = New System.Drawing.Size(65, 23)
        Me.ButtonSuggest.TabIndex = 3
        Me.ButtonSuggest.Text = "&suggest"
        Me.ButtonSuggest.UseVisualStyleBackColor = True
        '
        'DialogEventDriver
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(234, 295)
        Me.Controls.Add(Me.ButtonSuggest)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBoxTpNo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxTeam)
        Me.Controls.Add(Me.TextBoxNameSub)
        Me.Controls.Add(Me.TextBoxName)
        Me.Controls.Add(Me.TextBoxClassName)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogEventDriver"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DialogEventDriver"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ContextMenuStripTPNum.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TextBoxClassName As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxName As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNameSub As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxTeam As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBoxTpNo As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSuggest As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStripTPNum As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItemEditTpNum As System.Windows.Forms.ToolStripMenuItem
End Class
