' Writes per-entry order values into m_entry's cp_order, qf_order or final_order column for one
' class of the current event, and handles the class and driver controls of the event form. Each
' order method maps the target stage to a column name, then builds the class's entries in the
' wanted order: kept as is, at random, ranked by a result_best value from the round whose code is
' pTarget - pSrcOffset, or ranked by a point table that FormMain.mResult builds. It then issues
' one UPDATE per entry. All SQL runs on the shared FormMain.con connection, scoped by
' FormMain.mEvent.EventID. The class handlers read the class id from the text before the first ':'
' of a combo item, change FormMain.mEvent.ClassList and the database, and refresh the controls
' through UpdateClassInfo and UpdateClassComboBox.
Imports System.Data.SQLite
Partial Public Class FormEvent
    Inherits System.Windows.Forms.Form
#Region "order updater"

    ''' <summary>
    ''' Copies each entry's race_column value into prev_column, reading entries by id. For TargetGrid.cp
    ''' both names are cp_order, so each row is rewritten with its own value.
    ''' </summary>
    Private Sub SetOrderUntouched(pTarget As Integer, pClassId As Integer)
        Dim race_column As String = ""
        Dim prev_column As String = ""
        Dim cmd As SQLiteCommand
        Dim out_put As DataTable
        Dim sql As String

        ' Targets are cp, qf and final. Any other value leaves the column names empty.
        Select Case pTarget
            Case TargetGrid.cp
                race_column = "cp_order"
                prev_column = "cp_order"
            Case TargetGrid.qf
                race_column = "cp_order"
                prev_column = "qf_order"
            Case TargetGrid.final
                race_column = "qf_order"
                prev_column = "final_order"
        End Select

        ' Reads every entry of the class in the current event. Only id and the source column are
        ' used below.
        sql = "select * from m_entry " _
            & " where event_id = " & FormMain.mEvent.EventID.ToString _
            & " and class_id = " & pClassId.ToString _
            & " order by id"

        out_put = New DataTable
        Dim da As New SQLiteDataAdapter(sql, FormMain.con)
        out_put.Clear()
        da.Fill(out_put)
        da.Dispose()

        ' Each UPDATE runs as soon as it is built, so an exception partway through leaves the rows
        ' before it already changed. Every statement targets its own id, so the id ordering of the
        ' query does not change the outcome.
        For cnt = 0 To out_put.Rows.Count - 1
            cmd = FormMain.con.CreateCommand()
            ' The source value goes into the SQL as text. For qf an entry with cp_order 4 gets
            ' qf_order 4; for final its qf_order is copied into final_order.
            cmd.CommandText = "update m_entry set " _
                & prev_column & " = " & out_put.Rows(cnt).Item(race_column).ToString _
                & " where id = " & out_put.Rows(cnt).Item("id").ToString
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Next

    End Sub

    ''' <summary>
    ''' Gives each entry of the class a random value from 0 to 199 in the target's own column;
    ''' Random.Next(200) excludes 200. Values are drawn independently, so two entries can get the
    ''' same number. A new Random is created on each call.
    ''' </summary>
    Private Sub SetOrderRnd(pTarget As Integer, pClassId As Integer)
        Dim race_column As String = ""
        Dim cmd As SQLiteCommand
        Dim out_put As DataTable
        Dim sql As String

        Select Case pTarget
            Case TargetGrid.cp
                race_column = "cp_order"
            Case TargetGrid.qf
                race_column = "qf_order"
            Case TargetGrid.final
                race_column = "final_order"
        End Select

        ' Only the id of each row is read from this result.
        sql = "select * from m_entry" _
            & " where event_id = " & FormMain.mEvent.EventID.ToString _
            & " and class_id = " & pClassId.ToString _
            & " order by id"

        out_put = New DataTable
        Dim da As New SQLiteDataAdapter(sql, FormMain.con)
        out_put.Clear()
        da.Fill(out_put)
        da.Dispose()

        Dim rnd = New Random
        For cnt = 0 To out_put.Rows.Count - 1
            cmd = FormMain.con.CreateCommand()
            cmd.CommandText = "update m_entry set " _
                & race_column & "=" & rnd.Next(200).ToString _
                & " where id = " & out_put.Rows(cnt).Item("id").ToString
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Next


    End Sub



    ''' <summary>
    ''' Ranks the class's entries by best lap in an earlier round and writes positions 1, 2, 3 and
    ''' so on into the target's column. The source round is round_cd = pTarget - pSrcOffset; with
    ''' the default offset, a target whose enum value is 2 reads results stored under round_cd 1.
    ''' </summary>
    Private Sub SetOrderBestLap(pTarget As Integer, pClassId As Integer, Optional pSrcOffset As Integer = 1)
        Dim race_column As String = ""
        Dim cmd As SQLiteCommand
        Dim out_put As DataTable
        Dim sql As String

        Select Case pTarget
            Case TargetGrid.cp
                race_column = "cp_order"
            Case TargetGrid.qf
                race_column = "qf_order"
            Case TargetGrid.final
                race_column = "final_order"
        End Select

        ' The left join keeps every entry of the class, even those with no result_best row. Those
        ' entries get 999999 in place of a lap, so the 'is null' term never separates rows: they
        ' sort after any smaller lap, with ties going to id. Example: ids 3, 5, 7 with laps 45.2,
        ' none, 44.8 become 7→1, 3→2, 5→3.
        sql = "select * from (" _
            & "select id, m.tp_no, case when best_lap is null then 999999 else best_lap end best_lap from " _
            & "(select id, tp_no from m_entry where event_id = " & FormMain.mEvent.EventID.ToString _
            & " and class_id = " & pClassId.ToString _
            & ") as m left join (select * from result_best where event_id = " & FormMain.mEvent.EventID.ToString _
            & " and class_id = " & pClassId.ToString _
            & " and round_cd = " & (pTarget - pSrcOffset).ToString _
            & " )as bl on m.tp_no=bl.tp_no" _
            & " )order by best_lap is null asc, best_lap asc, id"

        out_put = New DataTable
        Dim da As New SQLiteDataAdapter(sql, FormMain.con)
        out_put.Clear()
        da.Fill(out_put)
        da.Dispose()

        ' Position is the row index plus one. Positions stay consecutive from 1 even when laps
        ' tie, because the query already split ties by id.
        For cnt = 0 To out_put.Rows.Count - 1
            cmd = FormMain.con.CreateCommand()
            cmd.CommandText = "update m_entry set " _
                & race_column & "=" & (cnt + 1).ToString _
                & " where id = " & out_put.Rows(cnt).Item("id").ToString
            cmd.ExecuteNonQuery()
            cmd.Dispose()

        Next

    End Sub


    ''' <summary>
    ''' Same ranking as SetOrderBestLap, using cont_best_lap of the source round. Entries without a
    ''' value get 999999 and go last in id order.
    ''' </summary>
    Private Sub SetOrderContBestLap(pTarget As Integer, pClassId As Integer, Optional pSrcOffset As Integer = 1)
        Dim race_column As String = ""
        Dim cmd As SQLiteCommand
        Dim out_put As DataTable
        Dim sql As String

        Select Case pTarget
            Case TargetGrid.cp
                race_column = "cp_order"
            Case TargetGrid.qf
                race_column = "qf_order"
            Case TargetGrid.final
                race_column = "final_order"
        End Select

        sql = "select * from (" _
            & "select id, m.tp_no, case when cont_best_lap is null then 999999 else cont_best_lap end cont_best_lap from " _
            & "(select id, tp_no from m_entry where event_id = " & FormMain.mEvent.EventID.ToString _
            & " and class_id = " & pClassId.ToString _
            & ") as m left join (select * from result_best where event_id = " & FormMain.mEvent.EventID.ToString _
            & " and class_id = " & pClassId.ToString _
            & " and round_cd = " & (pTarget - pSrcOffset).ToString _
            & " ) as bl on m.tp_no=bl.tp_no" _
            & " )order by cont_best_lap is null asc, cont_best_lap asc, id"

        out_put = New DataTable
        Dim da As New SQLiteDataAdapter(sql, FormMain.con)
        out_put.Clear()
        da.Fill(out_put)
        da.Dispose()

        ' Writes the 1-based position of each row, as in SetOrderBestLap.
        For cnt = 0 To out_put.Rows.Count - 1
            cmd = FormMain.con.CreateCommand()
            cmd.CommandText = "update m_entry set " _
                & race_column & "=" & (cnt + 1).ToString _
                & " where id = " & out_put.Rows(cnt).Item("id").ToString
            cmd.ExecuteNonQuery()
            cmd.Dispose()

        Next

    End Sub
    ''' <summary>
    ''' Same ranking as SetOrderContBestLap, using the cont2_best_lap column of result_best.
    ''' </summary>
    Private Sub SetOrderCont2BestLap(pTarget As Integer, pClassId As Integer, Optional pSrcOffset As Integer = 1)
        Dim race_column As String = ""
        Dim cmd As SQLiteCommand
        Dim out_put As DataTable
        Dim sql As String

        Select Case pTarget
            Case TargetGrid.cp
                race_column = "cp_order"
            Case TargetGrid.qf
                race_column = "qf_order"
            Case TargetGrid.final
                race_column = "final_order"
        End Select

        sql = "select * from (" _
            & "select id, m.tp_no, case when cont2_best_lap is null then 999999 else cont2_best_lap end cont2_best_lap from " _
            & "(select id, tp_no from m_entry where event_id = " & FormMain.mEvent.EventID.ToString _
            & " and class_id = " & pClassId.ToString _
            & ") as m left join (select * from result_best where event_id = " & FormMain.mEvent.EventID.ToString _
            & " and class_id = " & pClassId.ToString _
            & " and round_cd = " & (pTarget - pSrcOffset).ToString _
            & " ) as bl on m.tp_no=bl.tp_no" _
            & " )order by cont2_best_lap is null asc, cont2_best_lap asc, id"

        out_put = New DataTable
        Dim da As New SQLiteDataAdapter(sql, FormMain.con)
        out_put.Clear()
        da.Fill(out_put)
        da.Dispose()

        ' Positions are consecutive from 1 in query order.
        For cnt = 0 To out_put.Rows.Count - 1
            cmd = FormMain.con.CreateCommand()
            cmd.CommandText = "update m_entry set " _
                & race_column & "=" & (cnt + 1).ToString _
                & " where id = " & out_put.Rows(cnt).Item("id").ToString
            cmd.ExecuteNonQuery()
            cmd.Dispose()

        Next

    End Sub
    ''' <summary>
    ''' Ranks entries by laps completed in the source round (most first), then by best_time
    ''' ascending, then by id. It writes 1-based positions into the target's column.
    ''' </summary>
    Private Sub SetOrderBestTime(pTarget As Integer, pClassId As Integer, Optional pSrcOffset As Integer = 1)
        Dim race_column As String = ""
        Dim cmd As SQLiteCommand
        Dim out_put As DataTable
        Dim sql As String

        Select Case pTarget
            Case TargetGrid.cp
                race_column = "cp_order"
            Case TargetGrid.qf
                race_column = "qf_order"
            Case TargetGrid.final
                race_column = "final_order"
        End Select

        ' A missing result becomes laps -1 and session_time 0, so such entries follow every entry
        ' with zero or more laps and are ordered by id among themselves. Example: A 10 laps 300.5,
        ' B 10 laps 298.1, C 9 laps 250.0 gives B 1, A 2, C 3.
        sql = "select * from (" _
            & "select id, m.tp_no, " _
            & "case when laps is null then -1 else laps end laps, " _
            & "case when best_time is null then 0 else best_time end session_time from " _
            & "(select id, tp_no from m_entry where event_id = " & FormMain.mEvent.EventID.ToString _
            & " and class_id = " & pClassId.ToString _
            & ")as m left join (select tp_no, best_time_laps laps, best_time from result_best where event_id = " & FormMain.mEvent.EventID.ToString _
            & " and class_id = " & pClassId.ToString _
            & " and round_cd = " & (pTarget - pSrcOffset).ToString _
            & " ) as br on m.tp_no=br.tp_no" _
            & " ) order by laps desc, session_time, id"

        out_put = New DataTable
        Dim da As New SQLiteDataAdapter(sql, FormMain.con)
        out_put.Clear()
        da.Fill(out_put)
        da.Dispose()

        ' The row index plus one is the position, so the first row of the sorted result gets 1.
        For cnt = 0 To out_put.Rows.Count - 1
            cmd = FormMain.con.CreateCommand()
            cmd.CommandText = "update m_entry set " _
                & race_column & "=" & (cnt + 1).ToString _
                & " where id = " & out_put.Rows(cnt).Item("id").ToString
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Next


    End Sub

    ''' <summary>
    ''' Public entry point. It rebuilds points for the source round through FormMain.mResult, then
    ''' numbers the entries in the row order of mResult.DataTableResultTotalPoint.
    ''' </summary>
    Public Sub SetOrderPointLapAndTime(pTarget As Integer, pClassId As Integer, pERound As Integer, Optional pSrcOffset As Integer = 1)
        Dim mEventId As Integer

        mEventId = FormMain.mEvent.EventID

        'ポイント計算
        FormMain.mResult.PointDeleteResult(mEventId, pClassId, pTarget - pSrcOffset)
        FormMain.mResult.PointSummaryResultPointLapAndTime(mEventId, pClassId, pTarget - pSrcOffset, 6, pERound)
        FormMain.mResult.SelectResultPointLapAndTime(mEventId, pClassId, pTarget - pSrcOffset, pERound)

        Dim race_column As String = ""
        Dim cmd As SQLiteCommand

        Select Case pTarget
            Case TargetGrid.cp
                race_column = "cp_order"
            Case TargetGrid.qf
                race_column = "qf_order"
            Case TargetGrid.final
                race_column = "final_order"
        End Select

        ' Each row has to carry an id matching m_entry.id. The first row gets 1. Entries absent
        ' from the table keep their old value in the target column.
        With FormMain.mResult.DataTableResultTotalPoint
            Dim i As Integer
            For i = 0 To .Rows.Count - 1
                cmd = FormMain.con.CreateCommand()
                cmd.CommandText = "update m_entry set " _
                    & race_column & " = " & (i + 1).ToString _
                    & " where id = " & .Rows(i).Item("id").ToString
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            Next
        End With
    End Sub

    ''' <summary>
    ''' Same flow as SetOrderPointLapAndTime, using the GCup summary and select methods of
    ''' FormMain.mResult.
    ''' </summary>
    Public Sub SetOrderPointG(pTarget As Integer, pClassId As Integer, pERound As Integer, Optional pSrcOffset As Integer = 1)
        Dim mEventId As Integer

        mEventId = FormMain.mEvent.EventID

        'ポイント計算
        FormMain.mResult.PointDeleteResult(mEventId, pClassId, pTarget - pSrcOffset)
        FormMain.mResult.PointSummaryResultGCup(mEventId, pClassId, pTarget - pSrcOffset, 6, pERound)
        FormMain.mResult.SelectResultPointGCup(mEventId, pClassId, pTarget - pSrcOffset, pERound)


        Dim race_column As String = ""
        Dim cmd As SQLiteCommand

        Select Case pTarget
            Case TargetGrid.cp
                race_column = "cp_order"
            Case TargetGrid.qf
                race_column = "qf_order"
            Case TargetGrid.final
                race_column = "final_order"
        End Select

        ' Positions follow the row order of DataTableResultTotalPoint after the GCup select,
        ' starting at 1.
        With FormMain.mResult.DataTableResultTotalPoint
            Dim i As Integer
            For i = 0 To .Rows.Count - 1
                cmd = FormMain.con.CreateCommand()
                cmd.CommandText = "update m_entry set " _
                    & race_column & " = " & (i + 1).ToString _
                    & " where id = " & .Rows(i).Item("id").ToString
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            Next
        End With
    End Sub


    ''' <summary>
    ''' Stores the chosen grid order type, as its integer enum value, in the m_class column for the
    ''' target stage. The WHERE clause filters only on the current event, so every class row of that
    ''' event receives the value.
    ''' </summary>
    Private Sub SetOrderType(pTarget As Integer, pOrderType As CRaceClass.GridOrder)
        Dim race_column As String = ""
        Dim cmd As SQLiteCommand

        Select Case pTarget
            Case TargetGrid.cp
                race_column = "cp_grid_order"
            Case TargetGrid.qf
                race_column = "qf_grid_order"
            Case TargetGrid.final
                race_column = "final_grid_order"
        End Select

        cmd = FormMain.con.CreateCommand()
        cmd.CommandText = "update m_class set " _
            & race_column & " = " & CType(pOrderType, Integer).ToString _
            & " where event_id = " & FormMain.mEvent.EventID.ToString
        cmd.ExecuteNonQuery()
        cmd.Dispose()

    End Sub

#End Region

    ''' <summary>
    ''' Imports drivers for the class chosen in ComboBoxDriverClass from the file named in
    ''' DialogDriverImp. The dialog shows the full item text as the class name.
    ''' </summary>
    Private Sub ButtonDriverImport_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDriverImport.Click

        ' Without a selected class there is nothing to import into.
        If ComboBoxDriverClass.SelectedItem Is Nothing Then Exit Sub
        DialogDriverImp.TextBoxClassName.Text = ComboBoxDriverClass.SelectedItem.ToString()

        If DialogDriverImp.ShowDialog() = DialogResult.OK Then
            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Dim mEvenId As Integer
            Dim mClassId As Integer
            Dim mFileName As String

            mEvenId = FormMain.mEvent.EventID
            ' Class items are text of the form id:name, so CInt of the part before the first ':'
            ' gives the id, e.g. '3:Open' gives 3.
            mClassId = CInt((ComboBoxDriverClass.SelectedItem.ToString).Split(":")(0))
            mFileName = DialogDriverImp.TextBoxFileName.Text

            Dim mDriverList As New CRaceDriver
            ' The import writes through the shared connection. UpdateDriverList then reloads the
            ' grid and the driver count label for the same class.
            mDriverList.DriverListImport(FormMain.con, mEvenId, mClassId, mFileName)
            UpdateDriverList()

            Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            MsgBox("インポート完了")
        End If

    End Sub

    ''' <summary>
    ''' Opens DialogEventClass on the selected in-memory class object. On OK that object is written
    ''' with Update and the event is looked up again by its id.
    ''' </summary>
    Private Sub ButtonClassEdit_Click(sender As System.Object, e As System.EventArgs) Handles ButtonClassEdit.Click

        Dim index As Integer
        Dim mStr() As String
        Dim mClassId As Integer

        ' The index is kept so the same position can be reselected after the combo box is
        ' refreshed at the end.
        index = ComboBoxClass.SelectedIndex
        If index = -1 Then
            Exit Sub
        End If

        mStr = (ComboBoxClass.SelectedItem.ToString).Split(":")
        mClassId = CInt(mStr(0))

        Dim mRaceClass As CRaceClass
        ' Find returns the ClassList entry whose ID matches. The dialog is initialised with that
        ' same object.
        mRaceClass = FormMain.mEvent.ClassList.Find(Function(member) member.ID = mClassId)
        DialogEventClass.InitInfo(mRaceClass)

        If DialogEventClass.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            mRaceClass.Update(FormMain.con)
            FormMain.mEvent.FindByID(FormMain.mEvent.EventID)
        End If

        ' Runs after both OK and Cancel.
        UpdateClassInfo()
        UpdateClassComboBox()
        ComboBoxClass.SelectedIndex = index

    End Sub

    Private Sub ButtonClassDelete_Click(sender As System.Object, e As System.EventArgs) Handles ButtonClassDelete.Click

        Dim index As Integer
        Dim mStr() As String
        Dim mClassId As Integer

        index = ComboBoxClass.SelectedIndex
        If index = -1 Then
            Exit Sub
        End If

        ' The class id is the number before the first ':' of the selected item, as in the other
        ' class handlers.
        mStr = (ComboBoxClass.SelectedItem.ToString).Split(":")
        mClassId = CInt(mStr(0))

        Dim mRaceClass As CRaceClass
        mRaceClass = FormMain.mEvent.ClassList.Find(Function(member) member.ID = mClassId)
        DialogEventClass.InitInfo(mRaceClass)

        ' On OK the class is removed from the database and from ClassList, and the selection moves
        ' to the item before it (the first item when the first was deleted, none when none is left).
        ' The refresh after this block runs only on Cancel.
        If MessageBox.Show(mRaceClass.ClassName & "を削除しますか？", "", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then
            ' The row is deleted through the shared connection, then the same object is removed
            ' from ClassList before the controls are rebuilt.
            mRaceClass.Delete(FormMain.con)
            FormMain.mEvent.ClassList.Remove(mRaceClass)
            UpdateClassInfo()
            UpdateClassComboBox()
            ComboBoxClass.SelectedIndex = Math.Min(Math.Max(index - 1, 0), ComboBoxClass.Items.Count - 1)
            FormMain.mEvent.FindByID(FormMain.mEvent.EventID)
            Exit Sub
        End If

        ' Cancel path: rebuilds the controls and restores the original selection.
        UpdateClassInfo()
        UpdateClassComboBox()
        ComboBoxClass.SelectedIndex = index

    End Sub

    ''' <summary>
    ''' The event also fires when code changes ComboBoxClass.SelectedIndex, as the add, edit and
    ''' delete handlers do, so those changes refresh the detail controls too.
    ''' </summary>
    Private Sub ComboBoxClass_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxClass.SelectedIndexChanged
        UpdateClassInfo()
    End Sub

    ''' <summary>
    ''' Fills the class detail controls from the ClassList entry whose ID matches the id in the
    ''' selected ComboBoxClass item. A selected item is needed to parse the id. If no class matches,
    ''' the controls keep their previous values, while the no-CP and no-QF notices are still
    ''' updated.
    ''' </summary>
    Private Sub UpdateClassInfo()

        Dim mStr() As String
        Dim mClassId As Integer
        Dim mClass As New CRaceClass


        mStr = (ComboBoxClass.SelectedItem.ToString).Split(":")
        mClassId = CInt(mStr(0))

        With FormMain.mEvent
            Dim i As Integer
            For i = 0 To .ClassList.Count - 1
                mClass = .ClassList.Item(i)
                If mClass.ID <> mClassId Then
                    Continue For
                End If

                ' Race modes start at 1 and the combo is zero-based, so mode 1 selects index 0.
                ' The start type is used as the index unchanged.
                ComboBoxCPRaceMode.SelectedIndex = mClass.CPRaceMode - 1
                TextBoxCpRaceTime.Text = mClass.CPRaceTime.ToString

                ' Enum values become selections by looking up display text. IndexOf returns -1
                ' when the text is not an item, which clears the selection just as Case Else does.
                Select Case mClass.CPRaceType
                    Case CRaceClass.RaceType.BestLap
                        ComboBoxCPRaceType.SelectedIndex = ComboBoxCPRaceType.Items.IndexOf("Best Lap")
                    Case CRaceClass.RaceType.CBest3Lap
                        ComboBoxCPRaceType.SelectedIndex = ComboBoxCPRaceType.Items.IndexOf("C Best 3Lap")
                    Case CRaceClass.RaceType.LapAndTime
                        ComboBoxCPRaceType.SelectedIndex = ComboBoxCPRaceType.Items.IndexOf("Lap And Time")
                    Case CRaceClass.RaceType.GLap
                        ComboBoxCPRaceType.SelectedIndex = ComboBoxCPRaceType.Items.IndexOf("G LAP")
                    Case Else
                        ComboBoxCPRaceType.SelectedIndex = -1
                End Select

                ComboBoxCPStart.SelectedIndex = mClass.CPStartType
                TextBoxCPDrivers.Text = mClass.CPHeatMaxSize.ToString

                ' QFGridOrder decides how the QF grid comes from CP results. Only three order
                ' types have an item in this combo.
                Select Case mClass.QFGridOrder
                    Case CRaceClass.GridOrder.BestLap
                        ComboBoxCp2QFGridOrder.SelectedIndex = ComboBoxCp2QFGridOrder.Items.IndexOf("Best Lap")
                    Case CRaceClass.GridOrder.CBest3Lap
                        ComboBoxCp2QFGridOrder.SelectedIndex = ComboBoxCp2QFGridOrder.Items.IndexOf("Cont. Best 3 Lap AV")
                    Case CRaceClass.GridOrder.Untouched
                        ComboBoxCp2QFGridOrder.SelectedIndex = ComboBoxCp2QFGridOrder.Items.IndexOf("Same Order as CP")
                    Case Else
                        ComboBoxCp2QFGridOrder.SelectedIndex = -1
                End Select

                ComboBoxQFRaceMode.SelectedIndex = mClass.QFRaceMode - 1
                TextBoxQFRaceTime.Text = mClass.QFRaceTime.ToString

                Select Case mClass.QFRaceType
                    Case CRaceClass.RaceType.BestLap
                        ComboBoxQFRaceType.SelectedIndex = ComboBoxQFRaceType.Items.IndexOf("Best Lap")
                    Case CRaceClass.RaceType.CBest3Lap
                        ComboBoxQFRaceType.SelectedIndex = -1
                    Case CRaceClass.RaceType.GLap
                        ComboBoxQFRaceType.SelectedIndex = ComboBoxQFRaceType.Items.IndexOf("G LAP")
                    Case CRaceClass.RaceType.LapAndTime
                        ComboBoxQFRaceType.SelectedIndex = ComboBoxQFRaceType.Items.IndexOf("Laps and Time")
                    Case Else
                        ComboBoxQFRaceType.SelectedIndex = -1
                End Select

                ComboBoxQFStart.SelectedIndex = mClass.QFStartType
                TextBoxQFDrivers.Text = mClass.QFHeatMaxSize.ToString

                ' For the point-based orders the second combo shows QFPointNumber offset by one (3
                ' selects index 2). The other orders clear it.
                Select Case mClass.FinalGridOrder
                    Case CRaceClass.GridOrder.BestLap
                        ComboBoxQF2FinalGridOrder.SelectedIndex = ComboBoxQF2FinalGridOrder.Items.IndexOf("Best Lap")
                        ComboBoxQf2FinalVPoint.SelectedIndex = -1
                    Case CRaceClass.GridOrder.LapAndTime
                        ComboBoxQF2FinalGridOrder.SelectedIndex = ComboBoxQF2FinalGridOrder.Items.IndexOf("Laps and Time")
                        ComboBoxQf2FinalVPoint.SelectedIndex = -1

                    Case CRaceClass.GridOrder.PointBestLap
                        ComboBoxQF2FinalGridOrder.SelectedIndex = ComboBoxQF2FinalGridOrder.Items.IndexOf("Point (Best Lap)")
                        ComboBoxQf2FinalVPoint.SelectedIndex = mClass.QFPointNumber - 1
                    Case CRaceClass.GridOrder.PointGLap
                        ComboBoxQF2FinalGridOrder.SelectedIndex = ComboBoxQF2FinalGridOrder.Items.IndexOf("Point (G CUP)")
                        ComboBoxQf2FinalVPoint.SelectedIndex = mClass.QFPointNumber - 1
                    Case CRaceClass.GridOrder.PointLapAndTime
                        ComboBoxQF2FinalGridOrder.SelectedIndex = ComboBoxQF2FinalGridOrder.Items.IndexOf("Point (Laps and Time)")
                        ComboBoxQf2FinalVPoint.SelectedIndex = mClass.QFPointNumber - 1
                    Case Else
                        ComboBoxQF2FinalGridOrder.SelectedIndex = -1
                        ComboBoxQf2FinalVPoint.SelectedIndex = -1
                End Select

                ' The final stage has two race times and two heat sizes. The A fields come from
                ' FinalRaceTimeA and FinalHeatMaxSizeA.
                ComboBoxFinalRaceMode.SelectedIndex = mClass.FinalRaceMode - 1
                TextBoxFinalRaceTimeA.Text = mClass.FinalRaceTimeA.ToString
                TextBoxFinalRaceTime.Text = mClass.FinalRaceTime.ToString

                Select Case mClass.FinalRaceType
                    Case CRaceClass.RaceType.BestLap
                        ComboBoxFinalRaceType.SelectedIndex = ComboBoxFinalRaceType.Items.IndexOf("Best Lap")
                    Case CRaceClass.RaceType.CBest3Lap
                        ComboBoxFinalRaceType.SelectedIndex = ComboBoxFinalRaceType.Items.IndexOf("Cont. Best 3Lap")
                    Case CRaceClass.RaceType.LapAndTime
                        ComboBoxFinalRaceType.SelectedIndex = ComboBoxFinalRaceType.Items.IndexOf("Lap And Time")
                    Case Else
                        ComboBoxFinalRaceType.SelectedIndex = -1
                End Select

                ComboBoxFinalStart.SelectedIndex = mClass.FinalStartType
                TextBoxFinalDriversA.Text = mClass.FinalHeatMaxSizeA.ToString
                TextBoxFinalDrivers.Text = mClass.FinalHeatMaxSize.ToString
            Next
        End With

        ' These notices depend on the event's CP and QF race counts, not on the selected class.
        If FormMain.mEvent.CPRaceCount > 0 Then
            TextBoxNoCP.Visible = False
        Else
            TextBoxNoCP.Visible = True
        End If

        If FormMain.mEvent.QFRaceCount > 0 Then
            TextBoxNoQF.Visible = False
        Else
            TextBoxNoQF.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Adds a class: a new CRaceClass is appended to ClassList, given an id and edited in
    ''' DialogEventClass. It is kept only if the dialog returns OK.
    ''' </summary>
    Private Sub ButtonClassAdd_Click(sender As System.Object, e As System.EventArgs) Handles ButtonClassAdd.Click

        ' An EventID of 0 exits without adding anything.
        If FormMain.mEvent.EventID = 0 Then
            Exit Sub
        End If

        Dim mIndex As Integer
        ' Count before Add is the zero-based index the new item will occupy. It is used for naming
        ' and for removal on Cancel.
        mIndex = FormMain.mEvent.ClassList.Count()

        Dim wIn As New CRaceClass
        wIn.EventId = FormMain.mEvent.EventID
        FormMain.mEvent.ClassList.Add(wIn)

        With FormMain.mEvent.ClassList.Item(mIndex)
            ' The id is one more than GetMaxClassID, and a space and that id are appended to the
            ' starting name, e.g. id 4 turns a name X into 'X 4'.
            .ID = FormMain.mEvent.GetMaxClassID + 1
            .ClassName = .ClassName & " " & .ID.ToString
        End With

        DialogEventClass.InitInfo(wIn)

        If DialogEventClass.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Only on OK is the new class written through the shared connection.
            wIn.Write(FormMain.con)
            UpdateClassComboBox()
            ' Selects the last combo item after the refresh.
            ComboBoxClass.SelectedIndex = ComboBoxClass.Items.Count - 1
            FormMain.mEvent.FindByID(FormMain.mEvent.EventID)
            Exit Sub
        End If

        ' Cancel: the unsaved object is removed by index, leaving ClassList as it was before the
        ' click.
        FormMain.mEvent.ClassList.RemoveAt(mIndex)

    End Sub

    Private Sub ComboBoxDriverClass_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxDriverClass.SelectedIndexChanged

        UpdateDriverList()

    End Sub

    ''' <summary>
    ''' Public so other code can refresh the driver grid. It loads the list for the selected class
    ''' through FormMain.mEvent.UpdateDriverList and binds DataTableDriverList. It does nothing when
    ''' no class is selected.
    ''' </summary>
    Public Sub UpdateDriverList()

        With ComboBoxDriverClass

            If .SelectedIndex = -1 Then
                Exit Sub
            End If

            Dim mStrs() As String
            Dim mClassId As Integer

            mStrs = .SelectedItem.ToString.Split(":")
            mClassId = CInt(mStrs(0))

            FormMain.mEvent.UpdateDriverList(FormMain.mEvent.EventID, mClassId)

            ' Visibility and widths are set after each binding. The key columns and the order,
            ' heat and car number columns of all three stages are hidden, leaving tp_no and the
            ' driver text columns.
            With DataGridViewDriver
                .DataSource = FormMain.mEvent.DataTableDriverList
                .Columns("id").Visible = False
                .Columns("id").Width = 50
                .Columns("event_id").Visible = False
                .Columns("class_id").Visible = False
                .Columns("tp_no").Width = 70
                .Columns("driver_name").Width = 200
                .Columns("driver_memo").Width = 200
                .Columns("driver_team").Width = 200
                .Columns("mail_add").Visible = False
                .Columns("cp_order").Visible = False
                .Columns("cp_heat").Visible = False
                .Columns("cp_car_no").Visible = False
                .Columns("qf_order").Visible = False
                .Columns("qf_heat").Visible = False
                .Columns("qf_car_no").Visible = False
                .Columns("final_order").Visible = False
                .Columns("final_heat").Visible = False
                .Columns("final_car_no").Visible = False
            End With

            ' The label counts the bound rows, e.g. 12 rows gives '12 Drivers'.
            LabelDriverNum.Text = FormMain.mEvent.DataTableDriverList.Rows.Count.ToString() & " Drivers"

        End With

    End Sub

    Private Sub ComboBoxCPClass_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxCPClass.SelectedIndexChanged

        UpdateCPDriverList()

    End Sub

    ''' <summary>
    ''' Same pattern for the CP tab: binds DataTableCPDriverList for the selected class, or does
    ''' nothing when none is selected.
    ''' </summary>
    Private Sub UpdateCPDriverList()

        With ComboBoxCPClass

            If .SelectedIndex = -1 Then
                Exit Sub
            End If

            Dim mStrs() As String
            Dim mClassId As Integer

            mStrs = .SelectedItem.ToString.Split(":")
            mClassId = CInt(mStrs(0))

            FormMain.mEvent.UpdateCPDriverList(FormMain.mEvent.EventID, mClassId)
            With DataGridViewCPDriver
                .DataSource = FormMain.mEvent.DataTableCPDriverList
                .Columns("id").Visible = False
                .Columns("event_id").Visible = False
                .Columns("class_id").Visible = False
                .Columns("cp_heat").Width = 70
                .Columns("cp_car_no").Width = 70
                .Columns("tp_no").Width = 70
                .Columns("driver_name").Width = 200
                .Columns("driver_memo").Width = 200
                .Columns("driver_team").Width = 200

                ' Sorting is turned off on every column, so clicking a header cannot reorder rows
                ' and the grid keeps the row order of the bound table.
                Dim column As System.Windows.Forms.DataGridViewColumn
                For Each column In .Columns
                    column.SortMode = DataGridViewColumnSortMode.NotSortable
                Next
            End With

            ' TextBoxNoCPDriver is shown when the event has no CP races.
            If FormMain.mEvent.CPRaceCount > 0 Then
                TextBoxNoCPDriver.Visible = False
            Else
                TextBoxNoCPDriver.Visible = True
            End If

        End With

    End Sub

    ''' <summary>
    ''' Calls UpdateQFDriverList whenever the QF class selection changes.
    ''' </summary>
    Private Sub ComboBoxQFClass_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxQFClass.SelectedIndexChanged
        UpdateQFDriverList()
    End Sub
End Class
