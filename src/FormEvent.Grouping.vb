' Splits the entries of each class in the current event into heats for three rounds, CP, QF and
' Final, writing the results to the SQLite tables m_class and m_entry. Each button handler asks
' for confirmation and, in some cases, lets the user pick input or random grid order through
' SetOrderType. It then runs the matching Grouping routine, refreshes the driver list and reloads
' FormMain.mEvent. Each Grouping routine opens a transaction on the shared FormMain.con and reads
' the classes. A Set*Order routine writes an order column for each entry, and the entries are then
' read back in that order to set the heat count and each entry's heat and car number before the
' commit. CP and QF heats are split evenly, except where QF copies the CP heats; Final fills Main
' A first and then fixed-size heats.
Option Explicit On

Imports System.Data.SQLite

Partial Public Class FormEvent
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The grid whose order column a grouping sets; the values are the round codes of
    ''' CDecoder_Base.RoundCdType.
    ''' </summary>
    Public Enum TargetGrid As Integer
        ''' <summary>
        ''' SetOrderInput receives these values as a plain Integer and matches them against this
        ''' enum to choose cp_order, qf_order or final_order.
        ''' </summary>
        cp = 0
        qf = 1
        final = 2
    End Enum

#Region "組み分け処理-----------------------------------------------------------------------"

    ''' <summary>
    ''' The grid-order choice goes to SetOrderType before GroupingCP runs, and GroupingCP reads
    ''' cp_grid_order from m_class for each class to decide how to rank it.
    ''' </summary>
    Private Sub ButtonCPGrouping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCPGrouping.Click

        If MsgBox("CPの組み分けをしますか？", vbYesNo) <> vbYes Then
            Exit Sub
        End If

        ' SetOrderType is called only when the dialog returns OK with index 0 or 1. Cancel or any
        ' other index skips it, but the grouping below still runs with whatever order is already
        ' stored.
        If DialogGroupingOrder.ShowDialog = Windows.Forms.DialogResult.OK Then

            Select Case DialogGroupingOrder.ComboBoxOrder.SelectedIndex
                Case 0
                    SetOrderType(TargetGrid.cp, CRaceClass.GridOrder.Input)
                Case 1
                    SetOrderType(TargetGrid.cp, CRaceClass.GridOrder.Random)
            End Select

        End If

        ' The wait cursor covers both the database pass and the list refresh. UpdateCPDriverList
        ' runs after GroupingCP has committed, so it reads the new heats.
        Cursor.Current = Cursors.WaitCursor
        GroupingCP()
        UpdateCPDriverList()
        Cursor.Current = Cursors.Default

        ' ReLoad follows the commit, so it reads the database after all heat writes are in.
        FormMain.mEvent.ReLoad()

        MsgBox("組み分け完了")

    End Sub

    Private Sub ButtonQFGrouping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonQFGrouping.Click

        If MsgBox("QFの組み分けをしますか？", vbYesNo) <> vbYes Then
            Exit Sub
        End If

        ' The order dialog is offered only while CPRaceCount is zero. Once CP races exist,
        ' qf_grid_order stays as stored and GroupingQF uses it.
        If FormMain.mEvent.CPRaceCount = 0 Then

            If DialogGroupingOrder.ShowDialog = Windows.Forms.DialogResult.OK Then

                Select Case DialogGroupingOrder.ComboBoxOrder.SelectedIndex
                    Case 0
                        SetOrderType(TargetGrid.qf, CRaceClass.GridOrder.Input)
                    Case 1
                        SetOrderType(TargetGrid.qf, CRaceClass.GridOrder.Random)
                End Select

            End If

        End If

        Cursor.Current = Cursors.WaitCursor
        GroupingQF()
        UpdateQFDriverList()
        Cursor.Current = Cursors.Default

        FormMain.mEvent.ReLoad()

        MsgBox("組み分け完了")

    End Sub

    Private Sub ButtonRACGrouping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRACGrouping.Click

        ' Unlike the CP and QF handlers, this one shows the order dialog and calls SetOrderType
        ' before asking for confirmation, so answering No below does not undo that call. The
        ' dialog appears only while QFRaceCount is zero.
        If FormMain.mEvent.QFRaceCount = 0 Then

            If DialogGroupingOrder.ShowDialog = Windows.Forms.DialogResult.OK Then

                Select Case DialogGroupingOrder.ComboBoxOrder.SelectedIndex
                    Case 0
                        SetOrderType(TargetGrid.final, CRaceClass.GridOrder.Input)
                    Case 1
                        SetOrderType(TargetGrid.final, CRaceClass.GridOrder.Random)
                End Select

            End If

        End If

        If MsgBox("Finalの組み分けをしますか？", vbYesNo) <> vbYes Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        GroupingFinal()
        UpdateFinalDriverList()
        Cursor.Current = Cursors.Default

        FormMain.mEvent.ReLoad()

        MsgBox("組み分け完了")

    End Sub

    ''' <summary>
    ''' Issues BEGIN on the shared connection so that every update until TrCommit falls in one
    ''' transaction. Any error, such as a transaction already being open, is caught and ignored, and
    ''' the caller carries on.
    ''' </summary>
    Private Sub TrStart()

        Try

            Dim com As SQLiteCommand = FormMain.con.CreateCommand
            com.CommandText = "BEGIN"
            com.ExecuteNonQuery()
            com.Dispose()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Ends the transaction opened by TrStart with COMMIT. Errors are caught and ignored, so the
    ''' caller gets no signal if the commit does not happen.
    ''' </summary>
    Private Sub TrCommit()

        Try
            Dim com As SQLiteCommand = FormMain.con.CreateCommand
            com.CommandText = "COMMIT"
            com.ExecuteNonQuery()
            com.Dispose()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs the Final grouping for every class of the current event inside one transaction, taking
    ''' classes in id order.
    ''' </summary>
    Private Sub GroupingFinal()


        '組み分け
        TrStart()

        Dim sql As String = "select * from m_class where event_id = " + FormMain.mEvent.EventID.ToString + " order by id"
        Dim dt As New DataTable
        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(sql, FormMain.con)

        dt.Clear()
        da.Fill(dt)
        da.Dispose()

        Dim com As SQLiteCommand

        For row As Integer = 0 To dt.Rows.Count - 1

            Dim lClassID As Integer = CInt(dt.Rows(row)("id"))

            ' final_grid_order picks the ranking routine that writes final_order; a value that
            ' matches no case leaves final_order as it was. qf_point_num is passed as the round
            ' count to the two point-based orders.
            Dim lOrder As CRaceClass.GridOrder = CType(CInt(dt.Rows(row)("final_grid_order")), CRaceClass.GridOrder)
            Dim lERound As Integer = CInt(dt.Rows(row)("qf_point_num"))

            Select Case lOrder
                Case CRaceClass.GridOrder.Input
                    SetFinalOrderInput(lClassID)
                Case CRaceClass.GridOrder.Random
                    SetFinalOrderRnd(lClassID)
                Case CRaceClass.GridOrder.Untouched
                    SetFinalOrderUntouched(lClassID)
                Case CRaceClass.GridOrder.BestLap
                    SetFinalOrderBestLap(lClassID)
                Case CRaceClass.GridOrder.CBest3Lap
                    SetFinalOrderContBestLap(lClassID)
                Case CRaceClass.GridOrder.PointGLap
                    SetFinalOrderPointG(lClassID, lERound)
                Case CRaceClass.GridOrder.LapAndTime
                    SetFinalOrderBestTime(lClassID)
                Case CRaceClass.GridOrder.PointLapAndTime
                    SetFinalOrderPoint(lClassID, lERound)
            End Select

            ' Entries come back sorted by the final_order just written, with id breaking ties, so
            ' equal order values still give a fixed sequence.
            Dim sqlE As String = "select * from m_entry " _
                                 & "where event_id = " + FormMain.mEvent.EventID.ToString _
                                 & " and class_id ='" + dt.Rows(row)("id").ToString + "' order by final_order asc, id"

            Dim dtE As New DataTable
            Dim daE As SQLiteDataAdapter = New SQLiteDataAdapter(sqlE, FormMain.con)

            dtE.Clear()
            daE.Fill(dtE)
            daE.Dispose()

            If dtE.Rows.Count > 0 Then

                ' The final heat count is one Main A of final_heat_max_size_a cars, plus as many
                ' heats of final_heat_max_size as the rest need. Example: 20 entrants, size_a 10,
                ' size 8 gives (20 - 10) / 8 = 1.25, ceiling 2, plus 1 = 3 heats. With 6 entrants
                ' the quotient is -0.5, its ceiling 0, so there is a single heat; fewer entrants
                ' still give that single heat.
                Dim iHeatMax As Integer = CInt(dt.Rows(row)("final_heat_max_size"))
                '各クラスのヒート数を算出してDBに書き込み
                Dim iHeatCount As Integer = CInt(Math.Max(Math.Ceiling((dtE.Rows.Count - dt.Rows(row)("final_heat_max_size_a")) / iHeatMax), 0) + 1)


                com = FormMain.con.CreateCommand
                com.CommandText = "update m_class set final_heat_count=" + iHeatCount.ToString + " where event_id = " + FormMain.mEvent.EventID.ToString + " and id = " + dt.Rows(row)("id").ToString
                com.ExecuteNonQuery()
                com.Dispose()


                '各ヒートに台数を割付
                Dim iHeat As Integer = 0
                ' Heats are filled in sequence: index 0 is Main A, and each entry gets the next
                ' car number until its heat is full. With 20 entrants, size_a 10 and size 8, Main
                ' A gets cars 1 to 10, Main B cars 1 to 8 and Main C cars 1 to 2, so only the last
                ' heat can be short.
                Dim iCar As Integer = 1

                For i As Integer = 0 To dtE.Rows.Count - 1

                    ' Heat 0 (Main A) is capped at final_heat_max_size_a and every later heat at
                    ' final_heat_max_size. The cap is re-read on each pass because iHeatMax held
                    ' the size used for the heat count above.
                    If iHeat = 0 Then
                        iHeatMax = CInt(dt.Rows(row)("final_heat_max_size_a"))
                    Else
                        iHeatMax = CInt(dt.Rows(row)("final_heat_max_size"))
                    End If

                    com = FormMain.con.CreateCommand
                    ' Chr(iHeat + 65) turns the heat index into a letter: 0 gives A and 1 gives B,
                    ' so the labels read Main A, Main B and so on.
                    com.CommandText = "update m_entry set final_heat = 'Main " + Chr(iHeat + 65).ToString + "', final_car_no = " + iCar.ToString + " where event_id = " + FormMain.mEvent.EventID.ToString + " and id='" + dtE.Rows(i)("id").ToString + "'"
                    com.ExecuteNonQuery()
                    com.Dispose()

                    iCar = iCar + 1
                    ' When the car number passes the cap, the next entry starts a new heat at car
                    ' 1. A cap of zero or less starts a new heat after every car.
                    If iCar > iHeatMax Then
                        iHeat = iHeat + 1
                        iCar = 1
                    End If

                Next

            End If

        Next

        TrCommit()

    End Sub

    ''' <summary>
    ''' Runs the QF grouping for every class in id order inside one transaction. It ranks entries by
    ''' qf_grid_order, then splits them into heats of near-equal size.
    ''' </summary>
    Private Sub GroupingQF()

        '組み分け
        TrStart()

        Dim sql As String = "select * from m_class where event_id = " + FormMain.mEvent.EventID.ToString + " order by id"
        Dim dt As New DataTable
        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(sql, FormMain.con)

        dt.Clear()
        da.Fill(dt)
        da.Dispose()

        Dim com As SQLiteCommand

        For row As Integer = 0 To dt.Rows.Count - 1

            Dim iClassID As Integer = CInt(dt.Rows(row)("id"))
            ' Only Input, Random, Untouched, BestLap and CBest3Lap rank entries here; any other
            ' qf_grid_order leaves qf_order as stored.
            Dim lOrder As CRaceClass.GridOrder = CType(CInt(dt.Rows(row)("qf_grid_order")), CRaceClass.GridOrder)
            Dim lERound As Integer = CInt(dt.Rows(row)("qf_point_num"))

            Select Case lOrder
                Case CRaceClass.GridOrder.Input
                    SetQFOrderInput(iClassID)
                Case CRaceClass.GridOrder.Random
                    SetQFOrderRnd(iClassID)
                Case CRaceClass.GridOrder.Untouched
                    SetQFOrderUntouched(iClassID)
                Case CRaceClass.GridOrder.BestLap
                    SetQFOrderBestLap(iClassID)
                Case CRaceClass.GridOrder.CBest3Lap
                    SetQFOrderContBestLap(iClassID)

            End Select
            '各クラスのヒート数を算出してDBに書き込み

            Dim sqlE As String = "select * from m_entry " _
                                 & "where event_id = " + FormMain.mEvent.EventID.ToString _
                                 & " and class_id ='" + dt.Rows(row)("id").ToString + "' order by qf_order asc, id"

            Dim dtE As New DataTable
            Dim daE As SQLiteDataAdapter = New SQLiteDataAdapter(sqlE, FormMain.con)

            dtE.Clear()
            daE.Fill(dtE)
            daE.Dispose()

            If dtE.Rows.Count > 0 Then

                Dim iEntryCount As Integer = dtE.Rows.Count
                Dim iHeatMax As Integer = CInt(dt.Rows(row)("qf_heat_max_size"))

                ' The heat count is the fewest heats that keep each heat within qf_heat_max_size:
                ' 10 entries with a maximum of 4 give Ceiling(2.5) = 3. A maximum of zero makes
                ' the quotient infinite, and CInt then throws.
                Dim iHeatCount As Integer = CInt(Math.Ceiling(iEntryCount / iHeatMax))

                com = FormMain.con.CreateCommand

                ' With Untouched, the class keeps its CP heat count, copied inside SQL from
                ' cp_heat_count, instead of the computed one.
                If lOrder = CRaceClass.GridOrder.Untouched Then
                    com.CommandText = "update m_class set qf_heat_count= cp_heat_count " + " where event_id = " + FormMain.mEvent.EventID.ToString + " and id = " + dt.Rows(row)("id").ToString
                Else
                    com.CommandText = "update m_class set qf_heat_count=" + iHeatCount.ToString + " where event_id = " + FormMain.mEvent.EventID.ToString + " and id = " + dt.Rows(row)("id").ToString
                End If

                com.ExecuteNonQuery()
                com.Dispose()


                '各ヒートの台数を決定
                Dim enArr(iHeatCount - 1) As Integer
                ' enArr holds the car count for each heat, with index 0 being Heat 1. Every heat
                ' gets the floor share, and the remainder adds one car each to the
                ' highest-numbered heats. For example, 10 entries in 3 heats give base 3 and
                ' remainder 1, so Heat 3 gets 4 cars and Heats 2 and 1 get 3 each; sizes never
                ' differ by more than one.
                Dim iBase As Integer = iEntryCount \ iHeatCount
                Dim iait As Integer = iEntryCount Mod iHeatCount
                For i As Integer = iHeatCount - 1 To 0 Step -1
                    enArr(i) = iBase
                    If iait > 0 Then
                        enArr(i) += 1
                        iait -= 1
                    End If
                Next

                ' Placement starts at the highest-numbered heat and counts down, so in the example
                ' the first entries in qf_order fill Heat 3, then Heat 2, then Heat 1. enArr(iHeat
                ' - 1) maps a heat number to its array slot.
                Dim iHeat As Integer = iHeatCount
                Dim iCar As Integer = 1

                For i As Integer = 0 To dtE.Rows.Count - 1

                    ' Untouched entries copy their CP heat and car number directly, so the enArr
                    ' layout and the counters do not apply to them.
                    If lOrder = CRaceClass.GridOrder.Untouched Then
                        com = FormMain.con.CreateCommand
                        com.CommandText = "update m_entry set qf_heat = cp_heat, qf_car_no = cp_car_no where id='" + dtE.Rows(i)("id").ToString + "'"
                        com.ExecuteNonQuery()
                        com.Dispose()
                    Else

                        com = FormMain.con.CreateCommand
                        com.CommandText = "update m_entry set qf_heat = 'Heat " + iHeat.ToString + "', qf_car_no=" + iCar.ToString + " where id='" + dtE.Rows(i)("id").ToString + "'"
                        com.ExecuteNonQuery()
                        com.Dispose()

                        iCar = iCar + 1
                        ' Because enArr sums to the entry count, iHeat reaches 0 only after the
                        ' last entry is placed, so the array index never drops below zero inside
                        ' the loop.
                        If iCar > enArr(iHeat - 1) Then
                            iHeat = iHeat - 1
                            iCar = 1
                        End If

                    End If

                Next

            End If

        Next

        TrCommit()

    End Sub

    Public Sub GroupingQFUntouched()

    End Sub

    ''' <summary>
    ''' Regroups QF using final_grid_order rather than qf_grid_order to pick one of the Re ranking
    ''' routines for the QF grid. It then lays out heats as GroupingQF does, without the Untouched
    ''' case.
    ''' </summary>
    Private Sub GroupingQFRe()

        '組み分け
        TrStart()

        Dim sql As String = "select * from m_class where event_id = " + FormMain.mEvent.EventID.ToString + " order by id"
        Dim dt As New DataTable
        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(sql, FormMain.con)

        dt.Clear()
        da.Fill(dt)
        da.Dispose()

        For row As Integer = 0 To dt.Rows.Count - 1

            Dim lClassID As Integer = CInt(dt.Rows(row)("id"))
            Dim lOrder As CRaceClass.GridOrder = CType(CInt(dt.Rows(row)("final_grid_order")), CRaceClass.GridOrder)
            Dim lERound As Integer = CInt(dt.Rows(row)("qf_point_num"))

            ' CBest3Lap and PointBestLap have empty branches, and orders not listed here,
            ' including Input and Random, also leave qf_order unchanged.
            Select Case lOrder
                Case CRaceClass.GridOrder.BestLap
                    SetQFOrderBestLapRe(lClassID)
                Case CRaceClass.GridOrder.CBest3Lap
                Case CRaceClass.GridOrder.PointGLap
                    SetQfOrderPointGRe(lClassID, lERound)
                Case CRaceClass.GridOrder.LapAndTime
                    SetQFOrderBestTimeRe(lClassID)
                Case CRaceClass.GridOrder.PointLapAndTime
                    SetQfOrderPointRe(lClassID, lERound)
                Case CRaceClass.GridOrder.PointBestLap
            End Select
            '各クラスのヒート数を算出してDBに書き込み

            Dim sqlE As String = "select * from m_entry " _
                                 & "where event_id = " + FormMain.mEvent.EventID.ToString _
                                 & " and class_id ='" + dt.Rows(row)("id").ToString + "' order by qf_order asc, id"

            Dim dtE As New DataTable
            Dim daE As SQLiteDataAdapter = New SQLiteDataAdapter(sqlE, FormMain.con)

            dtE.Clear()
            daE.Fill(dtE)
            daE.Dispose()

            If dtE.Rows.Count > 0 Then

                Dim iEntryCount As Integer = dtE.Rows.Count
                Dim iHeatMax As Integer = CInt(dt.Rows(row)("qf_heat_max_size"))

                Dim iHeatCount As Integer = CInt(Math.Ceiling(iEntryCount / iHeatMax))

                Dim com As SQLiteCommand = FormMain.con.CreateCommand
                ' Here the class row is matched by event_id and class_name through parameters
                ' rather than by id, so every class of the event with that name gets this count.
                com.CommandText = "update m_class set qf_heat_count=" + iHeatCount.ToString + " where event_id = @event_id and class_name=@class_name"
                com.Parameters.AddWithValue("@event_id", FormMain.mEvent.EventID)
                com.Parameters.AddWithValue("@class_name", dt.Rows(row)("class_name").ToString)
                com.ExecuteNonQuery()
                com.Dispose()

                '各ヒートの台数を決定
                Dim enArr(iHeatCount - 1) As Integer
                Dim iBase As Integer = iEntryCount \ iHeatCount
                Dim iait As Integer = iEntryCount Mod iHeatCount
                For i As Integer = iHeatCount - 1 To 0 Step -1
                    enArr(i) = iBase
                    If iait > 0 Then
                        enArr(i) += 1
                        iait -= 1
                    End If
                Next

                Dim iHeat As Integer = iHeatCount
                Dim iCar As Integer = 1


                For i As Integer = 0 To dtE.Rows.Count - 1

                    com = FormMain.con.CreateCommand
                    com.CommandText = "update m_entry set qf_heat = 'Heat " + iHeat.ToString + "', qf_car_no=" + iCar.ToString + " where id='" + dtE.Rows(i)("id").ToString + "'"
                    com.ExecuteNonQuery()
                    com.Dispose()

                    iCar = iCar + 1
                    If iCar > enArr(iHeat - 1) Then
                        iHeat = iHeat - 1
                        iCar = 1
                    End If


                Next

            End If

        Next

        TrCommit()

    End Sub

    ''' <summary>
    ''' Re-lays out the QF heats of one class using a maximum per heat given by the caller, keeping
    ''' the current qf_order instead of re-ranking. It opens no transaction of its own, so each
    ''' update commits on its own unless the caller already has one open.
    ''' </summary>
    Public Sub GroupingQFUpdateHeatAndCarNo(ByVal pCarNoMax As Integer, ByVal pClassId As Integer)

        Dim sqlE As String = "select * from m_entry " _
         & "where event_id = " + FormMain.mEvent.EventID.ToString _
         & " and class_id ='" + pClassId.ToString + "' order by qf_order asc, id"

        Dim dtE As New DataTable
        Dim daE As SQLiteDataAdapter = New SQLiteDataAdapter(sqlE, FormMain.con)

        dtE.Clear()
        daE.Fill(dtE)
        daE.Dispose()

        If dtE.Rows.Count > 0 Then

            Dim iEntryCount As Integer = dtE.Rows.Count
            Dim iHeatMax As Integer = pCarNoMax

            ' Uses the same even split as GroupingQF. pCarNoMax must be positive, since zero makes
            ' CInt throw on an infinite quotient and a negative value gives a heat count below
            ' one.
            Dim iHeatCount As Integer = CInt(Math.Ceiling(iEntryCount / iHeatMax))

            Dim com As SQLiteCommand = FormMain.con.CreateCommand
            com.CommandText = "update m_class set qf_heat_count=" + iHeatCount.ToString + " where event_id = " + FormMain.mEvent.EventID.ToString + " and id = " + pClassId.ToString
            com.ExecuteNonQuery()
            com.Dispose()

            '各ヒートの台数を決定
            Dim enArr(iHeatCount - 1) As Integer
            Dim iBase As Integer = iEntryCount \ iHeatCount
            Dim iait As Integer = iEntryCount Mod iHeatCount
            For i As Integer = iHeatCount - 1 To 0 Step -1
                enArr(i) = iBase
                If iait > 0 Then
                    enArr(i) += 1
                    iait -= 1
                End If
            Next

            ' Uses the same countdown placement as GroupingQF: the first entries in qf_order fill
            ' the highest-numbered heat.
            Dim iHeat As Integer = iHeatCount
            Dim iCar As Integer = 1

            For i As Integer = 0 To dtE.Rows.Count - 1

                com = FormMain.con.CreateCommand
                com.CommandText = "update m_entry set qf_heat = 'Heat " + iHeat.ToString + "', qf_car_no=" + iCar.ToString + " where id='" + dtE.Rows(i)("id").ToString + "'"
                com.ExecuteNonQuery()
                com.Dispose()

                iCar = iCar + 1
                If iCar > enArr(iHeat - 1) Then
                    iHeat = iHeat - 1
                    iCar = 1
                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Runs the CP grouping for each class inside one transaction. Only Input and Random ranking
    ''' apply to CP, so any other cp_grid_order keeps cp_order as stored.
    ''' </summary>
    Private Sub GroupingCP()

        '組み分け
        TrStart()

        Dim sql As String = "select * from m_class where event_id = " + FormMain.mEvent.EventID.ToString + " order by id"
        Dim dt As New DataTable
        Dim da As SQLiteDataAdapter = New SQLiteDataAdapter(sql, FormMain.con)

        dt.Clear()
        da.Fill(dt)
        da.Dispose()

        Dim com As SQLiteCommand

        For row As Integer = 0 To dt.Rows.Count - 1

            Dim iClassID As Integer = CInt(dt.Rows(row)("id"))
            Dim lOrder As CRaceClass.GridOrder = CType(CInt(dt.Rows(row)("cp_grid_order")), CRaceClass.GridOrder)

            Select Case lOrder
                Case CRaceClass.GridOrder.Input
                    SetCPOrderInput(iClassID)
                Case CRaceClass.GridOrder.Random
                    SetCPOrderRnd(iClassID)
            End Select
            '各クラスのヒート数を算出してDBに書き込み

            Dim sqlE As String = "select * from m_entry " _
                                 & "where event_id = " + FormMain.mEvent.EventID.ToString _
                                 & " and class_id ='" + dt.Rows(row)("id").ToString + "' order by cp_order asc, id"

            Dim dtE As New DataTable
            Dim daE As SQLiteDataAdapter = New SQLiteDataAdapter(sqlE, FormMain.con)

            dtE.Clear()
            daE.Fill(dtE)
            daE.Dispose()

            If dtE.Rows.Count > 0 Then

                Dim iEntryCount As Integer = dtE.Rows.Count
                Dim iHeatMax As Integer = CInt(dt.Rows(row)("cp_heat_max_size"))

                Dim iHeatCount As Integer = CInt(Math.Ceiling(iEntryCount / iHeatMax))

                com = FormMain.con.CreateCommand
                ' cp_heat_count is matched by event and class_name through parameters, as in
                ' GroupingQFRe, not by class id.
                com.CommandText = "update m_class set cp_heat_count=" + iHeatCount.ToString + " where event_id = @event_id and class_name=@class_name"
                com.Parameters.AddWithValue("@event_id", FormMain.mEvent.EventID)
                com.Parameters.AddWithValue("@class_name", dt.Rows(row)("class_name").ToString)
                com.ExecuteNonQuery()
                com.Dispose()

                '各ヒートの台数を決定
                Dim enArr(iHeatCount - 1) As Integer
                Dim iBase As Integer = iEntryCount \ iHeatCount
                Dim iait As Integer = iEntryCount Mod iHeatCount
                For i As Integer = iHeatCount - 1 To 0 Step -1
                    enArr(i) = iBase
                    If iait > 0 Then
                        enArr(i) += 1
                        iait -= 1
                    End If
                Next

                ' As in QF, the first entries in cp_order go to the highest-numbered heat, and
                ' each heat's size comes from enArr.
                Dim iHeat As Integer = iHeatCount
                Dim iCar As Integer = 1


                For i As Integer = 0 To dtE.Rows.Count - 1

                    com = FormMain.con.CreateCommand
                    com.CommandText = "update m_entry set cp_heat = 'Heat " + iHeat.ToString + "', cp_car_no=" + iCar.ToString + " where id='" + dtE.Rows(i)("id").ToString + "'"
                    com.ExecuteNonQuery()
                    com.Dispose()

                    iCar = iCar + 1
                    If iCar > enArr(iHeat - 1) Then
                        iHeat = iHeat - 1
                        iCar = 1
                    End If


                Next

            End If

        Next


        TrCommit()

    End Sub

    Private Sub GroupingCPRe()

    End Sub

    ''' <summary>
    ''' These thin wrappers fix the target grid; the Input ones pass straight through to
    ''' SetOrderInput.
    ''' </summary>
    Private Sub SetCPOrderInput(ByVal pClassId As Integer)
        SetOrderInput(TargetGrid.cp, pClassId)
    End Sub

    Private Sub SetQFOrderInput(ByVal pClassId As Integer)
        SetOrderInput(TargetGrid.qf, pClassId)
    End Sub

    Private Sub SetFinalOrderInput(ByVal pClassId As Integer)
        SetOrderInput(TargetGrid.final, pClassId)
    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Private Sub SetCPOrderUntouched(ByVal pClassId As Integer)
        SetOrderUntouched(TargetGrid.cp, pClassId)
    End Sub

    Private Sub SetQFOrderUntouched(ByVal pClassId As Integer)
        SetOrderUntouched(TargetGrid.qf, pClassId)
    End Sub

    Private Sub SetFinalOrderUntouched(ByVal pClassId As Integer)
        SetOrderUntouched(TargetGrid.final, pClassId)
    End Sub

    Private Sub SetCPOrderRnd(ByVal pClassId As Integer)
        SetOrderRnd(TargetGrid.cp, pClassId)
    End Sub

    Private Sub SetQFOrderRnd(ByVal pClassId As Integer)
        SetOrderRnd(TargetGrid.qf, pClassId)
    End Sub

    Private Sub SetFinalOrderRnd(ByVal pClassId As Integer)
        SetOrderRnd(TargetGrid.final, pClassId)
    End Sub

    ''' <summary>
    ''' The plain variants pass 1 as the last argument and the Re variants pass 0. SetOrderBestLap
    ''' and the other shared routines read that flag.
    ''' </summary>
    Private Sub SetCPOrderBestLap(ByVal pClassId As Integer)
        SetOrderBestLap(TargetGrid.cp, pClassId, 1)
    End Sub

    Private Sub SetQFOrderBestLap(ByVal pClassId As Integer)
        SetOrderBestLap(TargetGrid.qf, pClassId, 1)
    End Sub

    Private Sub SetFinalOrderBestLap(ByVal pClassId As Integer)
        SetOrderBestLap(TargetGrid.final, pClassId, 1)
    End Sub

    Private Sub SetCPOrderBestLapRe(ByVal pClassId As Integer)
        SetOrderBestLap(TargetGrid.cp, pClassId, 0)
    End Sub

    Private Sub SetQFOrderBestLapRe(ByVal pClassId As Integer)
        SetOrderBestLap(TargetGrid.qf, pClassId, 0)
    End Sub

    Private Sub SetFinalOrderBestLapRe(ByVal pClassId As Integer)
        SetOrderBestLap(TargetGrid.final, pClassId, 0)
    End Sub

    Private Sub SetCPOrderContBestLap(ByVal pClassId As Integer)
        SetOrderContBestLap(TargetGrid.cp, pClassId, 1)
    End Sub

    Private Sub SetQFOrderContBestLap(ByVal pClassId As Integer)
        SetOrderContBestLap(TargetGrid.qf, pClassId, 1)
    End Sub

    Private Sub SetFinalOrderContBestLap(ByVal pClassId As Integer)
        SetOrderContBestLap(TargetGrid.final, pClassId, 1)
    End Sub

    Private Sub SetCPOrderContBestLapRe(ByVal pClassId As Integer)
        SetOrderContBestLap(TargetGrid.cp, pClassId, 0)
    End Sub

    Private Sub SetQFOrderContBestLapRe(ByVal pClassId As Integer)
        SetOrderContBestLap(TargetGrid.qf, pClassId, 0)
    End Sub

    Private Sub SetFinalOrderContBestLapRe(ByVal pClassId As Integer)
        SetOrderContBestLap(TargetGrid.final, pClassId, 0)
    End Sub

    Private Sub SetCPOrderCont2BestLap(ByVal pClassId As Integer)
        SetOrderCont2BestLap(TargetGrid.cp, pClassId, 1)
    End Sub

    Private Sub SetQFOrderCont2BestLap(ByVal pClassId As Integer)
        SetOrderCont2BestLap(TargetGrid.qf, pClassId, 1)
    End Sub

    Private Sub SetFinalOrderCont2BestLap(ByVal pClassId As Integer)
        SetOrderCont2BestLap(TargetGrid.final, pClassId, 1)
    End Sub

    Private Sub SetCPOrderCont2BestLapRe(ByVal pClassId As Integer)
        SetOrderCont2BestLap(TargetGrid.cp, pClassId, 0)
    End Sub

    Private Sub SetQFOrderCont2BestLapRe(ByVal pClassId As Integer)
        SetOrderCont2BestLap(TargetGrid.qf, pClassId, 0)
    End Sub

    Private Sub SetFinalOrderCont2BestLapRe(ByVal pClassId As Integer)
        SetOrderCont2BestLap(TargetGrid.final, pClassId, 0)
    End Sub

    Private Sub SetCPOrderBestTime(ByVal pClassId As Integer)
        SetOrderBestTime(TargetGrid.cp, pClassId, 1)
    End Sub

    Private Sub SetQFOrderBestTime(ByVal pClassId As Integer)
        SetOrderBestTime(TargetGrid.qf, pClassId, 1)
    End Sub

    Private Sub SetFinalOrderBestTime(ByVal pClassId As Integer)
        SetOrderBestTime(TargetGrid.final, pClassId, 1)
    End Sub

    Private Sub SetCPOrderBestTimeRe(ByVal pClassId As Integer)
        SetOrderBestTime(TargetGrid.cp, pClassId, 0)
    End Sub

    Private Sub SetQFOrderBestTimeRe(ByVal pClassId As Integer)
        SetOrderBestTime(TargetGrid.qf, pClassId, 0)
    End Sub

    Private Sub SetFinalOrderBestTimeRe(ByVal pClassId As Integer)
        SetOrderBestTime(TargetGrid.final, pClassId, 0)
    End Sub

    ''' <summary>
    ''' The point-based wrappers also pass pERound, which the grouping routines take from the
    ''' class's qf_point_num column.
    ''' </summary>
    Private Sub SetCPOrderPoint(ByVal pClassId As Integer, ByVal pERound As Integer)
        SetOrderPointLapAndTime(TargetGrid.cp, pClassId, pERound, 1)
    End Sub

    Private Sub SetQfOrderPoint(ByVal pClassId As Integer, ByVal pERound As Integer)
        SetOrderPointLapAndTime(TargetGrid.qf, pClassId, pERound, 1)
    End Sub

    Private Sub SetFinalOrderPoint(ByVal pClassId As Integer, ByVal pERound As Integer)
        SetOrderPointLapAndTime(TargetGrid.final, pClassId, pERound, 1)
    End Sub

    Private Sub SetFinalOrderPointG(ByVal pClassId As Integer, ByVal pERound As Integer)
        SetOrderPointG(TargetGrid.final, pClassId, pERound, 1)
    End Sub

    Private Sub SetQfOrderPointGRe(ByVal pClassId As Integer, ByVal pERound As Integer)
        SetOrderPointG(TargetGrid.qf, pClassId, pERound, 0)
    End Sub


    Private Sub SetCPOrderPointRe(ByVal pClassId As Integer, ByVal pERound As Integer)
        SetOrderPointLapAndTime(TargetGrid.cp, pClassId, pERound, 0)
    End Sub

    Private Sub SetQfOrderPointRe(ByVal pClassId As Integer, ByVal pERound As Integer)
        SetOrderPointLapAndTime(TargetGrid.qf, pClassId, pERound, 0)
    End Sub

    Private Sub SetFinalOrderPointRe(ByVal pClassId As Integer, ByVal pERound As Integer)
        SetOrderPointLapAndTime(TargetGrid.final, pClassId, pERound, 0)
    End Sub

    ''' <summary>
    ''' Sets input order: each entry of the class, read in id order, gets its own id written into
    ''' the chosen order column. Later reads sorted by that column therefore return entries in id
    ''' order. The values are ids rather than 1 to n, which works because they are only ever sorted.
    ''' </summary>
    Private Sub SetOrderInput(ByVal pTarget As Integer, ByVal pClassId As Integer)

        Dim sIDSelect As String = "id"
        Dim sTargetOrder As String = ""

        ' pTarget must be a TargetGrid value; otherwise sTargetOrder stays empty and the update
        ' text has no column name.
        Select Case pTarget
            Case TargetGrid.cp
                sTargetOrder = "cp_order"
            Case TargetGrid.qf
                sTargetOrder = "qf_order"
            Case TargetGrid.final
                sTargetOrder = "final_order"
        End Select

        Dim sp As String = "select * from m_entry where event_id = " + FormMain.mEvent.EventID.ToString + " and class_id = " + pClassId.ToString + " order by id"

        Dim dp As New DataTable
        Dim da As New SQLiteDataAdapter(sp, FormMain.con)

        dp.Clear()
        da.Fill(dp)
        da.Dispose()

        For j As Integer = 0 To dp.Rows.Count - 1

            Dim com As SQLiteCommand
            com = FormMain.con.CreateCommand
            ' The update matches on id alone, because the event and class filter was already
            ' applied by the select above.
            com.CommandText = "update m_entry set " + sTargetOrder + " = " + dp.Rows(j)(sIDSelect).ToString + " where id = " + dp.Rows(j)("id").ToString
            com.ExecuteNonQuery()
            com.Dispose()

        Next


    End Sub

#End Region

End Class
