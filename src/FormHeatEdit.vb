Imports System.Data.SQLite
''' <summary>
''' Loads one class's entries for one round, lets them be arranged as driver controls by heat and
''' car slot, compacts the arrangement, and on OK writes the heats and slots back to m_entry and the
''' highest heat to m_class.
''' </summary>
Public Class FormHeatEdit
    ''' <summary>
    ''' EventID, ClassID and RoundType must be set before the form is shown, because the Shown
    ''' handler uses them to choose the rows and columns to load.
    ''' </summary>
    Public EventID As Integer
    Public ClassID As Integer
    Public RoundType As CDecoder_Base.RoundCdType

    Private DriverList As New List(Of UserControlDriver)

    ''' <summary>
    ''' Cleanup passes only walk heats 1 to heatMax and slots 1 to carNoMax; drivers outside that
    ''' grid are left where they are.
    ''' </summary>
    Private heatMax As Integer = 99
    Private carNoMax As Integer = 20

    ''' <summary>
    ''' Scroll offset of the driver panel; WinForms reports it as negative coordinates.
    ''' </summary>
    Public ReadOnly Property AutoScrollPos() As Point
        Get
            Return Panel1.AutoScrollPosition
        End Get
    End Property

    ''' <summary>
    ''' Column prefix for the current round, e.g. "qf" gives qf_heat and qf_car_no; any other round
    ''' type gives an empty prefix.
    ''' </summary>
    Public ReadOnly Property RoundStr() As String
        Get
            Dim tmp As String = ""
            Select Case Me.RoundType
                Case CDecoder_Base.RoundCdType.rcCP
                    tmp = "cp"
                Case CDecoder_Base.RoundCdType.rcQF
                    tmp = "qf"
                Case CDecoder_Base.RoundCdType.rcFinal
                    tmp = "final"
            End Select
            Return tmp
        End Get
    End Property

    'Datagrid‚Ö˜a“¯
    Private Sub SetDriver()
        ClearDriver()

        Dim colName As String = ""
        Dim orderName As String = ""

        ' Each round's heat and car columns are aliased to heat and car_no, so AddDriver reads the
        ' same names whichever round is edited.
        Select Case Me.RoundType
            Case CDecoder_Base.RoundCdType.rcCP
                colName = "cp_car_no car_no, cp_heat heat"
                orderName = "cp_heat, cp_car_no"
            Case CDecoder_Base.RoundCdType.rcQF
                colName = "qf_car_no car_no, qf_heat heat"
                orderName = "qf_heat, qf_car_no"
            Case CDecoder_Base.RoundCdType.rcFinal
                colName = "final_car_no car_no, final_heat heat"
                orderName = "final_heat, final_car_no"
        End Select

        Dim stSQL As String = "select id, driver_name, tp_no, " & _
            colName & _
            " from m_entry where event_id = " & Me.EventID.ToString & _
            " and class_id = " & Me.ClassID.ToString & _
            " order by " & orderName & ", id"
        Dim dad As New Data.SQLite.SQLiteDataAdapter(stSQL, FormMain.con)
        Dim DT As New DataTable
        dad.Fill(DT)
        dad.Dispose()

        For i As Integer = 0 To DT.Rows.Count - 1
            With DT.Rows(i)
                AddDriver(CType(.Item("id"), Integer), _
                          CType(.Item("driver_name"), String), _
                          CType(.Item("tp_no"), String), _
                          CType(.Item("heat"), String), _
                          CType(.Item("car_no"), Integer))
            End With
        Next

        DT.Dispose()

        ' Fix99 runs after all rows are loaded, because it numbers every driver parked at heat 99,
        ' car 99.
        Fix99()

    End Sub


    Private Sub UpdateDriver()
        TrStart(FormMain.con)

        Dim cmd As SQLiteCommand = FormMain.con.CreateCommand()
        For i As Integer = 0 To DriverList.Count - 1
            With DriverList.Item(i)
                Dim tmpHeat As String
                ' Reverses AddDriver's parsing: in the final, heat 2 is stored as "Main B"; in
                ' other rounds, heat 2 is stored as "Heat 2".
                If Me.RoundType = CDecoder_Base.RoundCdType.rcFinal Then
                    tmpHeat = "Main " & Chr(.Heat + Asc("A") - 1)
                Else
                    tmpHeat = "Heat " & .Heat.ToString
                End If
                cmd.CommandText = "update m_entry set " & Me.RoundStr & "_heat = '" & tmpHeat & "', " & _
                                Me.RoundStr & "_car_no = " & .CarNo.ToString & " where id = " & .ID.ToString
                cmd.ExecuteNonQuery()
            End With
        Next

        cmd.Dispose()
        ' All rows are committed together, so a failed commit rolls back every row of this save.
        TrCommit(FormMain.con)
    End Sub

    Private Sub UpdateClass()
        TrStart(FormMain.con)

        Dim cmd As SQLiteCommand = FormMain.con.CreateCommand()
        ' GetHeatMax returns at least 1, so the stored heat count is 1 even when the class has no
        ' drivers.
        cmd.CommandText = "update m_class set " & Me.RoundStr & "_heat_count = " & GetHeatMax.ToString & _
            " where event_id = " & Me.EventID.ToString & " and id = " & Me.ClassID.ToString
        cmd.ExecuteNonQuery()
        TrCommit(FormMain.con)
    End Sub


    ''' <summary>
    ''' Any error from BEGIN is caught and dropped, and the caller's statements still run.
    ''' </summary>
    Private Sub TrStart(ByVal pConnection As Data.SQLite.SQLiteConnection)
        Try
            Dim cmd As SQLiteCommand = pConnection.CreateCommand()
            cmd.CommandText = "BEGIN"
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A failed COMMIT is rolled back and shown, and the form closes as cancelled.
    ''' </summary>
    Private Sub TrCommit(ByVal pConnection As Data.SQLite.SQLiteConnection)
        Try
            Dim cmd As SQLiteCommand = pConnection.CreateCommand()
            cmd.CommandText = "COMMIT"
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch ex As Exception
            Dim cmd As SQLiteCommand = pConnection.CreateCommand()
            cmd.CommandText = "ROLLBACK"
            cmd.ExecuteNonQuery()
            cmd.Dispose()
            MsgBox(ex.Message)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Try
    End Sub


    Private Function GetClassName(ByVal pEventID As Integer, ByVal pClassID As Integer) As String

        Dim stSQL As String = "select class_name from m_class where event_id =" & pEventID.ToString & _
            " and id =" & pClassID.ToString
        Dim dad As New Data.SQLite.SQLiteDataAdapter(stSQL, FormMain.con)
        Dim DT As New DataTable

        dad.Fill(DT)
        dad.Dispose()

        Dim tmp As String = ""

        ' Returns an empty name unless exactly one class row matches.
        If DT.Rows.Count = 1 Then
            tmp = CType(DT.Rows(0).Item("class_name"), String)
        End If

        DT.Dispose()

        Return tmp
    End Function


    'Driverƒe[ƒuƒ‹‚©‚çMax Heat‚ðŽæ“¾
    Private Function GetHeatMax() As Integer
        Dim tmp As Integer = 1
        For i As Integer = 0 To DriverList.Count - 1
            If tmp < DriverList(i).Heat Then
                tmp = DriverList(i).Heat
            End If
        Next

        Return tmp
    End Function


    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    'UserControlƒŠƒXƒg‚ÌŽæ‚èˆµ‚¢
    '''''''''''''''''''''''''''''''''''''''''''''''''''''

    'Add
    Private Sub AddDriver(ByVal pId As Integer, ByVal pDriverName As String, ByVal pTPN As String, ByVal pHeat As String, ByVal pCarNo As Integer)

        Dim tmp As New UserControlDriver
        DriverList.Add(tmp)
        Panel1.Controls.Add(tmp)

        With tmp

            'Set Name & TPN
            .DriverName = pDriverName
            .TPN = pTPN

            'Set Heat
            '  pHeat ‚ð”’l‚É‚µ‚Ä‚©‚ój
            Dim workHeat As Integer = 0
            ' "Heat 3" gives 3 from the text after the first four characters. "Main B" gives
            ' Asc("B") - Asc("A") + 1 = 2. Any other prefix leaves the heat at 0.
            If pHeat.Substring(0, 4) = "Heat" Then
                '"Heat#"
                workHeat = CType(pHeat.Substring(4), Integer)
            End If
            If pHeat.Substring(0, 4) = "Main" Then
                '"Main A" ‚È‚Ç
                workHeat = Asc(pHeat.Substring(5, 1)) - Asc("A") + 1
            End If

            .ID = pId
            .Heat = workHeat

            .CarNo = pCarNo

            ' Each new control is raised above those added before it.
            .BringToFront()

        End With
    End Sub

    'Clear
    Private Sub ClearDriver()
        For i As Integer = 0 To DriverList.Count - 1
            ' Disposing each control also takes it off Panel1 before the list is emptied.
            DriverList(i).Dispose()
        Next
        DriverList.Clear()
    End Sub

    '˜H‹àŽq‚Ì‚Â‚ß‚ÄA‚·‚«ƒXƒy[ƒX‚ð–„‚ß‚é
    Public Sub CleanUP()

        '×H‹àŽq‚Ì‚Â‚ß‚Ä‚¢‚é‚Æ‚«‚ÈHScrollBar‚ªo‚Ä‚é
        '    ‚±‚ê‚É”‚ç‚ê‚é‚Æ·‰ºŽd‚Æ‚·‚éê‡‚É‚¨‚©‚µ‚­‚È‚é
        '    ˆêŽž“I‚ÉÁ‚·
        Dim sp As Point = Panel1.AutoScrollPosition
        ' The scroll offset is saved and the panel is scrolled to the origin while drivers move.
        ' It is restored afterwards with the sign flipped, because the getter reports negative
        ' values and the setter takes positive ones.
        Panel1.AutoScrollPosition = New Point(0, 0)

        ' First empty slots within each heat are closed, then empty heats are closed. Duplicates
        ' are then spread out, and MovedFlg is cleared, so the flag only affects this one pass.
        CleanUpUe()
        CleanUpHidari()
        eliminateOverlap()
        ClearMovedFlg()

        Panel1.AutoScrollPosition = New Point(-sp.X, -sp.Y)

    End Sub

    ''' <summary>
    ''' cnt counts the empty slots seen so far in a heat, and each driver found is moved up by that
    ''' count. Example: cars at 1, 3 and 4 give one empty slot at 2, so car 3 becomes 2 and car 4
    ''' becomes 3.
    ''' </summary>
    Private Sub CleanUpUe()
        Dim idx As Integer = 0

        Dim cnt As Integer = 0

        For i As Integer = 1 To heatMax

            cnt = 0
            For j As Integer = 1 To carNoMax
                idx = Me.findDriverIndex(i, j)
                If idx = -1 Then
                    cnt += 1
                Else
                    Me.DriverList.Item(idx).CarNo = Me.DriverList.Item(idx).CarNo - cnt
                    ' The slot is searched again after the move, so a second driver still sitting
                    ' at slot j gets the same shift.
                    idx = Me.findDriverIndex(i, j)
                    If idx > 0 Then
                        Me.DriverList.Item(idx).CarNo = Me.DriverList.Item(idx).CarNo - cnt
                    End If
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Returns the list index of the first driver in that heat and slot, or -1 when the slot is
    ''' empty.
    ''' </summary>
    Public Function findDriverIndex(ByVal pHeat As Integer, ByVal pCarNo As Integer) As Integer

        For i As Integer = 0 To Me.DriverList.Count - 1
            If Me.DriverList.Item(i).Heat = pHeat And Me.DriverList.Item(i).CarNo = pCarNo Then
                Return i
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' ofs counts the empty heats seen so far, and each heat is lowered by that count. Example:
    ''' heats 1 and 3 used and heat 2 empty gives ofs 1 at heat 3, so heat 3 becomes heat 2. A
    ''' lowered heat always lands on a number already passed, so it is never moved twice.
    ''' </summary>
    Private Sub CleanUpHidari()
        Dim ofs As Integer = 0
        For i As Integer = 1 To heatMax
            If Me.isDriverinHeat(i) = False Then
                ofs += 1
            End If
            MoveDrivers(i, ofs)
        Next
    End Sub

    Public Function isDriverinHeat(ByVal pHeat As Integer) As Boolean
        For i As Integer = 0 To Me.DriverList.Count - 1
            If Me.DriverList.Item(i).Heat = pHeat Then
                Return True
            End If
        Next

        Return False
    End Function


    Private Sub MoveDrivers(ByVal pHeat As Integer, ByVal pOffset As Integer)

        For i As Integer = 0 To Me.DriverList.Count - 1
            If Me.DriverList.Item(i).Heat = pHeat Then
                Me.DriverList.Item(i).Heat -= pOffset
            End If
        Next

    End Sub

    Private Sub eliminateOverlap()
        ' When three drivers share a slot, two are pushed to the next slot. The loop then reaches
        ' that slot and finds a duplicate again, so the pushes cascade until each slot holds one
        ' driver.
        For i As Integer = 1 To heatMax
            For j As Integer = 1 To carNoMax
                If Me.CheckNoDuplicate(i, j) = False Then
                    Me.OffsetDrivers(i, j)
                End If
            Next
        Next
    End Sub

    Private Function CheckNoDuplicate(ByVal pHeat As Integer, ByVal pCarNo As Integer) As Boolean
        Dim ct As Integer = 0

        For i As Integer = 0 To Me.DriverList.Count - 1
            If Me.DriverList.Item(i).Heat = pHeat And Me.DriverList.Item(i).CarNo = pCarNo Then
                ct += 1
            End If
        Next

        ' True for an empty slot or one holding a single driver.
        If ct < 2 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub OffsetDrivers(ByVal pHeat As Integer, ByVal pCarNo As Integer)
        Dim targetIdx As Integer = 0

        ' Drivers above the contested slot move down one place. The walk starts at the highest
        ' slot, so a moved driver lands on a slot already visited and is not moved again.
        For i As Integer = carNoMax To pCarNo + 1 Step -1
            targetIdx = Me.findDriverIndex(pHeat, i)
            If targetIdx > -1 Then
                Me.DriverList.Item(targetIdx).CarNo += 1
            End If
        Next

        ' A driver with MovedFlg set keeps the contested slot, and the others move one place
        ' down. If none has the flag set, the first of them keeps it.
        Dim lKept As Boolean = Me.DriverList.Exists(Function(d) d.Heat = pHeat And d.CarNo = pCarNo And d.MovedFlg)
        For i As Integer = 0 To Me.DriverList.Count - 1
            If Me.DriverList.Item(i).Heat = pHeat And Me.DriverList.Item(i).CarNo = pCarNo Then
                If Not Me.DriverList.Item(i).MovedFlg Then
                    If lKept Then
                        Me.DriverList.Item(i).CarNo += 1
                    Else
                        lKept = True
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Clears every driver's MovedFlg, so the flag stops counting once a cleanup finishes.
    ''' </summary>
    Private Sub ClearMovedFlg()
        For i As Integer = 0 To Me.DriverList.Count - 1
            Me.DriverList.Item(i).MovedFlg = False
        Next
    End Sub

    ''' <summary>
    ''' Resets every driver control to the ButtonHighlight background.
    ''' </summary>
    Public Sub ClearBackColor()
        For i As Integer = 0 To Me.DriverList.Count - 1
            Me.DriverList.Item(i).BackColor = System.Drawing.SystemColors.ButtonHighlight
        Next
    End Sub

    '99,99‚É˜H‹àŽq‚ª•¡”‚¢‚é‚Æ‚«‚Ì“ÁŽê‘Î‰ž
    Private Sub Fix99()
        'Empty Array
        Dim arr As New List(Of Integer)

        'Get Index
        For i As Integer = 0 To Me.DriverList.Count - 1
            ' Drivers parked at heat 99, car 99 are given cars 1, 2, 3, and so on in list order.
            ' They stay in heat 99, so the later cleanup can compact them like any other heat.
            If Me.DriverList.Item(i).Heat = 99 And Me.DriverList.Item(i).CarNo = 99 Then
                arr.Add(i)
            End If
        Next

        'No Setting Subs
        For i As Integer = 0 To arr.Count - 1
            Me.DriverList.Item(arr.Item(i)).CarNo = i + 1
        Next
    End Sub

    Private Sub FormHeatEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        SetDriver()
        ' Cleanup runs right after loading, so gaps and shared slots in the stored data are closed
        ' before the user sees the grid.
        CleanUP()
        LabelClass.Text = "Class Name: " & GetClassName(EventID, ClassID)
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' OK is set before saving so that a failed commit in TrCommit can replace it with Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        UpdateDriver()
        ' The class heat count is written from the same driver list, in its own transaction, after
        ' the entry rows are saved.
        UpdateClass()
        Me.Close()
    End Sub
End Class
