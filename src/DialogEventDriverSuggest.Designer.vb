<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogEventDriverSuggest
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
        Me.DataGridViewDriverList = New System.Windows.Forms.DataGridView()
        Me.ColumnTpNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnSub = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnTeam = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        CType(Me.DataGridViewDriverList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridViewDriverList
        '
        Me.DataGridViewDriverList.AllowUserToAddRows = False
        Me.DataGridViewDriverList.AllowUserToDeleteRows = False
        Me.DataGridViewDriverList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnTpNo, Me.ColumnName, Me.ColumnSub, Me.ColumnTeam})
        Me.DataGridViewDriverList.Location = New System.Drawing.Point(12, 12)
        Me.DataGridViewDriverList.MultiSelect = False
        Me.DataGridViewDriverList.Name = "DataGridViewDriverList"
        Me.DataGridViewDriverList.ReadOnly = True
        Me.DataGridViewDriverList.RowHeadersVisible = False
        Me.DataGridViewDriverList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewDriverList.Size = New System.Drawing.Size(460, 220)
        Me.DataGridViewDriverList.TabIndex = 0
        '
        'ColumnTpNo
        '
        Me.ColumnTpNo.HeaderText = "TP No"
        Me.ColumnTpNo.Name = "ColumnTpNo"
        Me.ColumnTpNo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ColumnName
        '
        Me.ColumnName.HeaderText = "Name"
        Me.ColumnName.Name = "ColumnName"
        Me.ColumnName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ColumnSub
        '
        Me.ColumnSub.HeaderText = "Sub"
        Me.ColumnSub.Name = "ColumnSub"
        Me.ColumnSub.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ColumnTeam
        '
        Me.ColumnTeam.HeaderText = "Team"
        Me.ColumnTeam.Name = "ColumnTeam"
        Me.ColumnTeam.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(316, 240)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 1
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(397, 240)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Text = "Cancel"
        '
        'DialogEventDriverSuggest
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(484, 275)
        Me.Controls.Add(Me.DataGridViewDriverList)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogEventDriverSuggest"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Driver Suggest"
        CType(Me.DataGridViewDriverList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridViewDriverList As System.Windows.Forms.DataGridView
    Friend WithEvents ColumnTpNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnSub As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnTeam As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
