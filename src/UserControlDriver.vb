''' <summary>
''' A draggable card on a heat-edit form that shows a driver's heat, car number, name and TPN in
''' labels. Setting Heat or CarNo places the card on a grid: heats are columns and car numbers are
''' rows, shifted by FormHeatEdit's scroll position. A left-button press starts a drag and
''' highlights the card, and mouse moves carry it along. Release snaps it to the nearest cell, sets
''' MovedFlg and calls FormHeatEdit.CleanUP. Mouse events from the name, TPN and car-number labels
''' are forwarded, so the card can be dragged by those labels too.
''' </summary>
Public Class UserControlDriver

    ' =========== 表示用の数値データ ===========
    Private _heat As Integer = 0
    Private _carNo As Integer = 0
    Public _MovedFlg As Boolean = False

    Public ID As Integer = 0

    Public Property MovedFlg() As Boolean
        Get
            Return _MovedFlg
        End Get
        Set(ByVal value As Boolean)
            _MovedFlg = value
        End Set
    End Property

    Public Property Heat() As Integer
        Get
            Heat = _heat
        End Get
        Set(value As Integer)
            _heat = value
            ' The setter snaps the card onto the grid. For example, heat 3 gives X = 2 * 194 + 12
            ' = 400, moved by the form's scroll offset.
            Me.Location = New Point((_heat - 1) * (Me.Size.Width + 12) + 12 + FormHeatEdit.AutoScrollPos.X, Me.Location.Y)
            LabelHeat.Text = "H " & _heat.ToString
        End Set
    End Property
    Public Property CarNo() As Integer
        Get
            CarNo = _carNo
        End Get
        Set(value As Integer)
            _carNo = value
            ' Rows are Height + 6 apart below a 12-pixel margin, so car 1 sits at Y = 12 plus the
            ' scroll offset.
            Me.Location = New Point(Me.Location.X, (_carNo - 1) * (Me.Size.Height + 6) + 12 + FormHeatEdit.AutoScrollPos.Y)
            LabelCarNo.Text = _carNo.ToString
        End Set
    End Property
    Public Property DriverName() As String
        Get
            DriverName = LabelName.Text
        End Get
        Set(value As String)
            LabelName.Text = value
        End Set
    End Property
    Public Property TPN() As String
        Get
            TPN = LabelTPN.Text
        End Get
        Set(value As String)
            LabelTPN.Text = value
        End Set
    End Property

    Private IsDragging As Boolean 'ドラッグ処理中であるか
    Private DiffPoint As Point 'マウスとコントロールとの相対的な位置（ドラッグ開始時）


    '子要素のマウスイベントを処理
    Private Sub LabelName_MouseDown(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelName.MouseDown, LabelTPN.MouseDown, LabelCarNo.MouseDown
        ' OnMouseDown raises this control's MouseDown with Me as sender, so the handler below
        ' runs. The coordinates in e stay relative to the label.
        OnMouseDown(e)
    End Sub

    Private Sub LabelName_MouseMove(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelName.MouseMove, LabelTPN.MouseMove, LabelCarNo.MouseMove
        OnMouseMove(e)
    End Sub

    Private Sub LabelName_MouseUp(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelName.MouseUp, LabelTPN.MouseUp, LabelCarNo.MouseUp
        OnMouseUp(e)
    End Sub


    Private Sub UserControlDriver_MouseDown(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            '左ボタンが押された時、ドラッグ開始とする
            Me.IsDragging = True
            'マウスとコントロールとの相対的な位置を記憶しておく
            Me.DiffPoint = New Point(e.X, e.Y)
            ' The sender is always this control here, including for forwarded label events, so the
            ' cast holds.
            CType(sender, UserControlDriver).BringToFront()

            ' The form's cards are reset first, and then this card takes the highlight colour.
            FormHeatEdit.ClearBackColor()
            Me.BackColor = SystemColors.Highlight
        End If
    End Sub

    Private Sub UserControlDriver_MouseMove(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If Me.IsDragging Then
            '移動した量だけコントロールを移動させる
            Dim x As Integer = sender.Location.X + _
                e.X - Me.DiffPoint.X
            Dim y As Integer = sender.Location.Y + _
                e.Y - Me.DiffPoint.Y
            sender.Location = New Point(x, y)
        End If
    End Sub

    Private Sub UserControlDriver_MouseUp(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            '左ボタンが押された時、ドラッグ終了とする
            Me.IsDragging = False

            MovedFlg = True
        End If

        'No. と Heat を更新
        Dim pos As Point = FormHeatEdit.AutoScrollPos
        ' The column comes from the card's centre. With width 182 and no scroll, X = 300 gives
        ' (300 + 91) / 194 = 2.02, which Fix truncates to 2, so heat 3.
        Me.Heat = Fix((Me.Location.X + Me.Size.Width / 2 - pos.X) / (Me.Size.Width + 12)) + 1
        ' The row comes from the top edge, not the centre. This snapping runs after any button
        ' release, not only the left one.
        Me.CarNo = Fix((Me.Location.Y - pos.Y) / (Me.Size.Height + 6)) + 1
        ' The setters have already moved the card, so a clamped value is assigned again to move it
        ' into row or column 1.
        If Me.Heat < 1 Then Me.Heat = 1
        If Me.CarNo < 1 Then Me.CarNo = 1


        FormHeatEdit.CleanUP()

    End Sub

End Class
