''' <summary>
''' Edits one class's settings with the item lists of FormEvent's class tab. InitInfo only shows
''' the class; OK writes the fields back (never ID or EventId), Cancel leaves the class untouched.
''' Race modes start at 1 (Min), so index 0 is mode 1, as in FormEvent.UpdateClassInfo.
''' </summary>
Public Class DialogEventClass

    ''' <summary>
    ''' Set by InitInfo and written into by OK_Button_Click, so InitInfo must run before OK can be
    ''' pressed.
    ''' </summary>
    Private mClass As CRaceClass

    ''' <summary>
    ''' Each table lists enum values in the order of its combo's items. InitInfo finds an index with
    ''' Array.IndexOf, and OK reads the table at the selected index. For example, GLap is index 3
    ''' here but index 1 in QFRaceTypes, so each table must keep its own combo's order.
    ''' </summary>
    Private ReadOnly CPRaceTypes() As CRaceClass.RaceType = {CRaceClass.RaceType.BestLap, CRaceClass.RaceType.CBest3Lap, CRaceClass.RaceType.LapAndTime, CRaceClass.RaceType.GLap}
    Private ReadOnly QFRaceTypes() As CRaceClass.RaceType = {CRaceClass.RaceType.BestLap, CRaceClass.RaceType.GLap, CRaceClass.RaceType.LapAndTime}
    Private ReadOnly FinalRaceTypes() As CRaceClass.RaceType = {CRaceClass.RaceType.BestLap, CRaceClass.RaceType.CBest3Lap, CRaceClass.RaceType.LapAndTime}
    Private ReadOnly QFGridOrders() As CRaceClass.GridOrder = {CRaceClass.GridOrder.BestLap, CRaceClass.GridOrder.CBest3Lap, CRaceClass.GridOrder.Untouched}
    ''' <summary>
    ''' Indexes 2 to 4 are the point orders, which the point-number check in OK_Button_Click depends
    ''' on.
    ''' </summary>
    Private ReadOnly FinalGridOrders() As CRaceClass.GridOrder = {CRaceClass.GridOrder.BestLap, CRaceClass.GridOrder.LapAndTime, CRaceClass.GridOrder.PointBestLap, CRaceClass.GridOrder.PointGLap, CRaceClass.GridOrder.PointLapAndTime}

    Public Sub InitInfo(ByVal pClass As CRaceClass)
        mClass = pClass
        With pClass
            TextBoxClassName.Text = .ClassName
            ComboBoxCPRaceMode.SelectedIndex = .CPRaceMode - 1
            TextBoxCPRaceTime.Text = .CPRaceTime.ToString
            ' A race type missing from the table gives -1 and clears the selection. OK then leaves
            ' that field unchanged, because it writes only combos that have a selection.
            ComboBoxCPRaceType.SelectedIndex = Array.IndexOf(CPRaceTypes, .CPRaceType)
            ' Start types map straight to the index with no offset, unlike the race modes.
            ComboBoxCPStart.SelectedIndex = .CPStartType
            TextBoxCPDrivers.Text = .CPHeatMaxSize.ToString
            ComboBoxQFRaceMode.SelectedIndex = .QFRaceMode - 1
            TextBoxQFRaceTime.Text = .QFRaceTime.ToString
            ComboBoxQFRaceType.SelectedIndex = Array.IndexOf(QFRaceTypes, .QFRaceType)
            ComboBoxQFStart.SelectedIndex = .QFStartType
            TextBoxQFDrivers.Text = .QFHeatMaxSize.ToString
            ComboBoxFinalRaceMode.SelectedIndex = .FinalRaceMode - 1
            TextBoxFinalRaceTime.Text = .FinalRaceTime.ToString
            ComboBoxFinalRaceType.SelectedIndex = Array.IndexOf(FinalRaceTypes, .FinalRaceType)
            ComboBoxFinalStart.SelectedIndex = .FinalStartType
            TextBoxFinalDrivers.Text = .FinalHeatMaxSize.ToString
            TextBoxFinalRaceTimeA.Text = .FinalRaceTimeA.ToString
            TextBoxFinalDriversA.Text = .FinalHeatMaxSizeA.ToString
            ComboBoxQFGridOrder.SelectedIndex = Array.IndexOf(QFGridOrders, .QFGridOrder)
            ComboBoxFinalGridOrder.SelectedIndex = Array.IndexOf(FinalGridOrders, .FinalGridOrder)
            ' QFPointNumber starts at 1, so 2 selects index 1, and 0 gives -1, clearing the
            ' selection.
            ComboBoxQFPointNumber.SelectedIndex = .QFPointNumber - 1
        End With
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Times must be numbers and heat sizes at least 1, because grouping divides by them.
        Dim lBoxes() As TextBox = {TextBoxCPRaceTime, TextBoxQFRaceTime, TextBoxFinalRaceTime, TextBoxFinalRaceTimeA, TextBoxCPDrivers, TextBoxQFDrivers, TextBoxFinalDrivers, TextBoxFinalDriversA}
        ' lNums keeps the lBoxes order: indexes 0 to 3 are the race times and 4 to 7 are the heat
        ' sizes, which the write-back below reads by position.
        Dim lNums(lBoxes.Length - 1) As Integer
        For i As Integer = 0 To lBoxes.Length - 1
            ' For example, "0" in TextBoxFinalRaceTime passes at i = 2, but "0" in
            ' TextBoxCPDrivers fails at i = 4. Text such as "abc" or "-5" fails in any box. The
            ' first failing box gets focus, and nothing is written.
            If Not Integer.TryParse(lBoxes(i).Text, lNums(i)) OrElse lNums(i) < 0 OrElse (i >= 4 And lNums(i) < 1) Then
                lBoxes(i).Focus()
                lBoxes(i).SelectAll()
                Return
            End If
        Next
        ' The numbers are checked before the name, so a bad number gets focus first even when the
        ' name is also empty.
        If TextBoxClassName.Text.Trim = "" Then
            TextBoxClassName.Focus()
            Return
        End If
        ' The point orders count that many QF rounds, so they need a point number.
        If ComboBoxFinalGridOrder.SelectedIndex >= 2 And ComboBoxQFPointNumber.SelectedIndex < 0 Then
            ComboBoxQFPointNumber.Focus()
            Return
        End If

        With mClass
            .ClassName = TextBoxClassName.Text
            ' Each combo writes only when it has a selection, so an empty combo keeps the class's
            ' earlier value.
            If ComboBoxCPRaceMode.SelectedIndex >= 0 Then .CPRaceMode = ComboBoxCPRaceMode.SelectedIndex + 1
            If ComboBoxCPRaceType.SelectedIndex >= 0 Then .CPRaceType = CPRaceTypes(ComboBoxCPRaceType.SelectedIndex)
            If ComboBoxCPStart.SelectedIndex >= 0 Then .CPStartType = ComboBoxCPStart.SelectedIndex
            If ComboBoxQFRaceMode.SelectedIndex >= 0 Then .QFRaceMode = ComboBoxQFRaceMode.SelectedIndex + 1
            If ComboBoxQFRaceType.SelectedIndex >= 0 Then .QFRaceType = QFRaceTypes(ComboBoxQFRaceType.SelectedIndex)
            If ComboBoxQFStart.SelectedIndex >= 0 Then .QFStartType = ComboBoxQFStart.SelectedIndex
            If ComboBoxFinalRaceMode.SelectedIndex >= 0 Then .FinalRaceMode = ComboBoxFinalRaceMode.SelectedIndex + 1
            If ComboBoxFinalRaceType.SelectedIndex >= 0 Then .FinalRaceType = FinalRaceTypes(ComboBoxFinalRaceType.SelectedIndex)
            If ComboBoxFinalStart.SelectedIndex >= 0 Then .FinalStartType = ComboBoxFinalStart.SelectedIndex
            If ComboBoxQFGridOrder.SelectedIndex >= 0 Then .QFGridOrder = QFGridOrders(ComboBoxQFGridOrder.SelectedIndex)
            If ComboBoxFinalGridOrder.SelectedIndex >= 0 Then .FinalGridOrder = FinalGridOrders(ComboBoxFinalGridOrder.SelectedIndex)
            If ComboBoxQFPointNumber.SelectedIndex >= 0 Then .QFPointNumber = ComboBoxQFPointNumber.SelectedIndex + 1
            ' The times and sizes are written without further checks, because the loop above has
            ' already validated every box.
            .CPRaceTime = lNums(0)
            .QFRaceTime = lNums(1)
            .FinalRaceTime = lNums(2)
            .FinalRaceTimeA = lNums(3)
            .CPHeatMaxSize = lNums(4)
            .QFHeatMaxSize = lNums(5)
            .FinalHeatMaxSize = lNums(6)
            .FinalHeatMaxSizeA = lNums(7)
        End With
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
