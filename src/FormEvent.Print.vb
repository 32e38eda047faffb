' Edits and prints an event's setup on a Windows form that reads from the SQLite connection held
' by FormMain. Two helpers move data between the form and FormMain.mEvent: one fills every class
' combo box from the event's class list, and the other copies the typed event fields back into the
' event object. Each of the four print buttons asks DialogCopies for a printer and a copy count,
' resets a shared set of DriverList* paging fields, and calls Print on its own PrintDocument. That
' document's PrintPage handler then runs once per sheet. Each handler re-queries classes, heats
' and entries, lays text out in two columns, and saves its loop positions in those fields before
' asking for another page, so the fields are reset only when a printout starts from its button.
Partial Public Class FormEvent
    Inherits System.Windows.Forms.Form

    'Class ComboBox ユーザー操作
    Private Sub UpdateClassComboBox()
        ' Every class box gets the same "ID: name" text in the same order, so a given index points
        ' to the same ClassList entry in any of the five boxes.
        Dim obj As CEvent = FormMain.mEvent
        ComboBoxClass.Items.Clear()
        ComboBoxDriverClass.Items.Clear()
        ComboBoxCPClass.Items.Clear()
        ComboBoxQFClass.Items.Clear()
        ComboBoxFinalClass.Items.Clear()
        For i As Integer = 0 To obj.ClassList.Count - 1
            ComboBoxClass.Items.Add(obj.ClassList(i).ID.ToString + ": " + obj.ClassList(i).ClassName)
            ComboBoxDriverClass.Items.Add(obj.ClassList(i).ID.ToString + ": " + obj.ClassList(i).ClassName)
            ComboBoxCPClass.Items.Add(obj.ClassList(i).ID.ToString + ": " + obj.ClassList(i).ClassName)
            ComboBoxQFClass.Items.Add(obj.ClassList(i).ID.ToString + ": " + obj.ClassList(i).ClassName)
            ComboBoxFinalClass.Items.Add(obj.ClassList(i).ID.ToString + ": " + obj.ClassList(i).ClassName)
        Next
        ' Only the first box is tested because the same loop filled all five; with an empty class
        ' list every box stays cleared with no item selected.
        If ComboBoxClass.Items.Count > 0 Then
            ComboBoxClass.SelectedIndex = 0
            ComboBoxDriverClass.SelectedIndex = 0
            ComboBoxCPClass.SelectedIndex = 0
            ComboBoxQFClass.SelectedIndex = 0
            ComboBoxFinalClass.SelectedIndex = 0
        End If
        obj = Nothing
    End Sub

    Private Sub EventSetDispToObj()
        ' Writes straight into the shared event object held by FormMain; this method does not
        ' store anything in the database.
        Dim obj As CEvent = FormMain.mEvent

        obj.EventName = TextBoxEventName.Text
        ' An empty box leaves Firstdate as it was. Any other text must be a four-digit year,
        ' two-digit month and two-digit day joined by the current culture's date separator, or
        ' ParseExact throws a FormatException.
        If TextBoxFirstDay.Text <> "" Then
            obj.Firstdate = DateTime.ParseExact(TextBoxFirstDay.Text, "yyyy/MM/dd", Nothing)
        End If
        ' The combo indexes are zero-based. EventDates and FinalRaceCount add one, so the first
        ' item means 1, while CPRaceCount and QFRaceCount take the index as is, so the first item
        ' means 0. With nothing selected, SelectedIndex is -1, which gives 0 and -1 respectively.
        obj.EventDates = ComboBoxEventDates.SelectedIndex + 1
        obj.CPRaceCount = ComboBoxCPRaceCount.SelectedIndex
        obj.QFRaceCount = ComboBoxQFRaceCount.SelectedIndex
        obj.FinalRaceCount = ComboBoxFinalRaceCount.SelectedIndex + 1

        obj = Nothing
    End Sub

    ''  Print (Driver List)
    Private Sub ButtonDriverPrint_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDriverPrint.Click
        ' Cancel returns before any paging state is touched; any other result goes on to print
        ' with the dialog's copy count and printer name.
        Dim res As DialogResult = DialogCopies.ShowDialog
        If res = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        ' These fields carry the position of the drawing loops from one PrintPage call to the
        ' next. Resetting them starts the list at the first class and first entry, at the top of
        ' the left column, with class numbering from 1.
        DriverListLineNo = 0
        DriverListColNo = 0
        DriverListI = 0
        DriverListK = 0
        DriverListRaceNum = 1

        With PrintDocumentDriver
            .DocumentName = "Driver List"
            .PrinterSettings.Copies = DialogCopies.GetCopies
            .PrinterSettings.PrinterName = DialogCopies.GetPrinterName
            ' Print raises PrintPage on this thread once per page and returns only when the job is
            ' done, so the wait cursor and the completion message bracket the whole printout.
            .Print()
        End With

        Cursor.Current = Cursors.Default
        MsgBox("印刷完了", MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Each call draws one sheet: the header and footer, then class blocks from where the previous
    ''' sheet stopped, until both columns are full or every class is drawn.
    ''' </summary>
    Private Sub PrintDocumentDriver_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocumentDriver.PrintPage
        Dim left As Single = e.MarginBounds.Left
        Dim top As Single = e.MarginBounds.Top
        Dim right As Single = e.MarginBounds.Right
        Dim bottom As Single = e.MarginBounds.Bottom
        Dim fontH18 As New Font("Arial", 18)
        Dim fontH10 As New Font("Arial", 10)
        Dim fontH12 As New Font("Arial", 12)
        Dim fontH10B As New Font("Arial", 10)

        Dim fontCourier As New Font("Courier New", 7, FontStyle.Regular)

        Dim y As Integer

        ' The event name sits on the top margin with the title under it, and a rule is drawn 3
        ' units below the title. A second rule sits one footer-line height above the bottom
        ' margin, and the footer text starts at the bottom margin itself.
        y = top
        '-------- Event
        e.Graphics.DrawString(FormMain.mEvent.EventName, fontH10, Brushes.Black, left, y)
        '-------- Title
        e.Graphics.DrawString("Drivers", fontH18, Brushes.Black, left, y + fontH10.Height)


        y = y + fontH10.Height + fontH18.Height + 3
        e.Graphics.DrawLine(Pens.Black, left, y, right, y)
        e.Graphics.DrawLine(Pens.Black, left, bottom - fontH10B.Height, right, bottom - fontH10B.Height)

        '-------- Print
        e.Graphics.DrawString("Printed by " + FormMain.Text, fontH10B, Brushes.Black, left, bottom)
        ' The time stamp goes 500 units (hundredths of an inch, like MarginBounds) right of the
        ' left margin.
        e.Graphics.DrawString(Now.ToString, fontH10B, Brushes.Black, left + 500, bottom)
        '-----------------------------------------------------------------------------
        Dim posY As Integer = y + 20
        Dim posX As Integer = left
        Dim lineW As Int32 = 350
        Dim pageH As Int32 = 54
        Dim pageW As Int32 = 2

        Dim dt As New DataTable
        Dim dtEntry As New DataTable
        Dim sqlStr As String

        ' Classes are read again on every page in id order, and the saved DriverListI indexes that
        ' order, so the ordering must not change between pages.
        sqlStr = "select * from m_class where event_id = @event_id order by id"
        Dim dtClass As New DataTable
        ' The adapter opens FormMain.con for the Fill if it is closed and is disposed once the
        ' class table is filled.
        Dim adapter1 = New SQLite.SQLiteDataAdapter(sqlStr, FormMain.con)
        adapter1.SelectCommand.Parameters.AddWithValue("@event_id", FormMain.mEvent.EventID)
        dtClass.Rows.Clear()
        adapter1.Fill(dtClass)
        adapter1.Dispose()

        ' Resumes at the class that overflowed the last page; on the first page DriverListI is 0.
        For i = DriverListI To dtClass.Rows.Count - 1
            ' Entries are ordered by driver_memo and then driver_name, and DriverListK indexes
            ' this order when a class is split across pages.
            sqlStr = "select * from m_entry where event_id = @event_id and class_id = @class_id order by driver_memo, driver_name"
            Dim adapter = New SQLite.SQLiteDataAdapter(sqlStr, FormMain.con)
            adapter.SelectCommand.Parameters.AddWithValue("@event_id", FormMain.mEvent.EventID)
            adapter.SelectCommand.Parameters.AddWithValue("@class_id", dtClass.Rows(i)("id").ToString)
            ' dtEntry is reused for every class, so its rows are cleared first; otherwise Fill
            ' would add this class's entries after the previous ones.
            dtEntry.Rows.Clear()
            adapter.Fill(dtEntry)
            adapter.Dispose()
            ' The heading shows the running class number, the name and the entry count, raised 8
            ' units above its line. It is drawn without a fit check, because only entry lines test
            ' for overflow.
            e.Graphics.DrawString("Class " + DriverListRaceNum.ToString + "   " + dtClass.Rows(i)("class_name").ToString + "  (" + dtEntry.Rows.Count.ToString + ")", fontH12, Brushes.Black, posX + (DriverListColNo * lineW), posY + (DriverListLineNo * fontH10B.Height) - 8)
            DriverListLineNo += 1
            DriverListRaceNum += 1
            ' Starts at the saved entry only for the class that overflowed; every later class
            ' finds DriverListK reset to 0.
            For k = DriverListK To dtEntry.Rows.Count - 1
                ' Line numbers 0 through pageH, so 55 lines, fit in a column. The next entry moves
                ' to the next column, and going past the second column ends the page.
                If DriverListLineNo > pageH Then
                    DriverListLineNo = 0
                    DriverListColNo += 1
                    If DriverListColNo > pageW - 1 Then
                        DriverListColNo = 0
                        ' Saves the class and entry to resume at. The class heading is drawn again
                        ' at the top of the next page, so the class number is wound back by one;
                        ' the redraw then increments it to the same value.
                        DriverListI = i
                        DriverListK = k
                        DriverListRaceNum -= 1
                        ' HasMorePages makes the PrintDocument raise PrintPage again for another
                        ' sheet; without it, printing stops after this one.
                        e.HasMorePages = True
                        Exit Sub
                    End If
                End If
                e.Graphics.DrawString(dtEntry.Rows(k)("driver_name").ToString, fontH10B, Brushes.Black, posX + 20 + (DriverListColNo * lineW), posY + (DriverListLineNo * fontH10B.Height))
                e.Graphics.DrawString(dtEntry.Rows(k)("tp_no").ToString, fontH10B, Brushes.Black, posX + 210 + (DriverListColNo * lineW), posY + (DriverListLineNo * fontH10B.Height))
                DriverListLineNo += 1
            Next
            ' A blank line separates classes, and the next class starts at its first entry.
            DriverListLineNo += 1
            DriverListK = 0
        Next
    End Sub

    ''  Print (Control Heat Grouping)
    Private Sub ButtonCPPrint_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCPPrint.Click
        Dim res As DialogResult = DialogCopies.ShowDialog
        If res = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' Also resets DriverListJ, which the grouped lists use as the heat index.
        Cursor.Current = Cursors.WaitCursor
        DriverListLineNo = 0
        DriverListColNo = 0
        DriverListI = 0
        DriverListJ = 0
        DriverListK = 0
        DriverListRaceNum = 1

        With PrintDocumentCPGrouping
            .DocumentName = "Driver List CP"
            .PrinterSettings.Copies = DialogCopies.GetCopies
            .PrinterSettings.PrinterName = DialogCopies.GetPrinterName
            .Print()
        End With

        Cursor.Current = Cursors.Default
        MsgBox("印刷完了", MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Uses the same page frame as the driver list, but each block is one control-practice heat of
    ''' a class, and a block moves whole to the next column when it does not fit.
    ''' </summary>
    Private Sub PrintDocumentCPGrouping_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocumentCPGrouping.PrintPage
        Dim left As Single = e.MarginBounds.Left
        Dim top As Single = e.MarginBounds.Top
        Dim right As Single = e.MarginBounds.Right
        Dim bottom As Single = e.MarginBounds.Bottom
        Dim fontH18 As New Font("Arial", 18)
        Dim fontH10 As New Font("Arial", 10)
        Dim fontH12 As New Font("Arial", 12)
        Dim fontH10B As New Font("Arial", 10)

        Dim fontCourier As New Font("Courier New", 7, FontStyle.Regular)

        Dim y As Integer

        y = top
        '-------- Event
        e.Graphics.DrawString(FormMain.mEvent.EventName, fontH10, Brushes.Black, left, y)
        '-------- Title
        e.Graphics.DrawString("Control Practice  Heat Arrangements", fontH18, Brushes.Black, left, y + fontH10.Height)


        y = y + fontH10.Height + fontH18.Height + 3
        e.Graphics.DrawLine(Pens.Black, left, y, right, y)
        e.Graphics.DrawLine(Pens.Black, left, bottom - fontH10B.Height, right, bottom - fontH10B.Height)

        '-------- Print
        e.Graphics.DrawString("Printed by " + FormMain.Text, fontH10B, Brushes.Black, left, bottom)
        e.Graphics.DrawString(Now.ToString, fontH10B, Brushes.Black, left + 500, bottom)
        '-----------------------------------------------------------------------------
        Dim posY As Integer = y + 20
        Dim posX As Integer = left
        Dim lineW As Int32 = 350
        Dim pageH As Int32 = 54
        Dim pageW As Int32 = 2

        Dim dtGrouping As New DataTable
        Dim dtEntry As New DataTable
        Dim sqlStr As String

        sqlStr = "select * from m_class where event_id = @event_id order by id"
        Dim dtClass As New DataTable
        Dim adapter1 = New SQLite.SQLiteDataAdapter(sqlStr, FormMain.con)
        adapter1.SelectCommand.Parameters.AddWithValue("@event_id", FormMain.mEvent.EventID)
        dtClass.Clear()
        adapter1.Fill(dtClass)
        adapter1.Dispose()

        For i = DriverListI To dtClass.Rows.Count - 1
            ' Gets the distinct cp_heat values for the class, sorted by the integer value of the
            ' text from the fifth character on (SQLite substr is 1-based). A suffix "10" therefore
            ' sorts after "9" rather than before it, as plain text order would put it.
            sqlStr = "select cp_heat from m_entry where event_id = @event_id and class_id = @class_id group by cp_heat order by cast(substr(cp_heat, 5) as int)"
            Dim adapter = New SQLite.SQLiteDataAdapter(sqlStr, FormMain.con)
            adapter.SelectCommand.Parameters.AddWithValue("@event_id", FormMain.mEvent.EventID)
            adapter.SelectCommand.Parameters.AddWithValue("@class_id", dtClass.Rows(i)("id").ToString)
            ' Both reused tables are cleared before each Fill, so rows from the previous class or
            ' heat are not carried over.
            dtGrouping.Clear()
            adapter.Fill(dtGrouping)
            adapter.Dispose()
            ' Resumes at the saved heat index; DriverListJ is reset to 0 after each class, so
            ' later classes start at their first heat.
            For j = DriverListJ To dtGrouping.Rows.Count - 1
                If DriverListLineNo > pageH - 1 Then
                    DriverListLineNo = 0
                    DriverListColNo += 1
                    If DriverListColNo > pageW - 1 Then
                        DriverListColNo = 0
                        DriverListI = i
                        DriverListJ = j
                        e.HasMorePages = True
                        Exit Sub
                    End If
                End If
                ' Gets the entries of one heat in car-number order. They are fetched before
                ' drawing so the height of the whole block is known.
                sqlStr = "select * from m_entry where event_id = @event_id and class_id = @class_id and cp_heat = @cp_heat order by cp_car_no"
                adapter = New SQLite.SQLiteDataAdapter(sqlStr, FormMain.con)
                adapter.SelectCommand.Parameters.AddWithValue("@event_id", FormMain.mEvent.EventID)
                adapter.SelectCommand.Parameters.AddWithValue("@class_id", dtClass.Rows(i)("id").ToString)
                adapter.SelectCommand.Parameters.AddWithValue("@cp_heat", dtGrouping.Rows(j)("cp_heat").ToString)
                dtEntry.Clear()
                adapter.Fill(dtEntry)
                adapter.Dispose()

                If DriverListLineNo + dtEntry.Rows.Count + 2 > pageH Then
                    DriverListLineNo = 0
                    DriverListColNo += 1
                    If DriverListColNo > pageW - 1 Then
                        DriverListColNo = 0
                        DriverListI = i
                        DriverListJ = j
                        ' This handler only ever sets DriverListK to 0, so entry drawing always
                        ' starts at a heat's first entry and a heat is never split between
                        ' columns.
                        DriverListK = 0
                        e.HasMorePages = True
                        Exit Sub
                    End If
                End If
                ' Race numbers run on across all classes, one per heat, and are not reset per
                ' class.
                e.Graphics.DrawString("Race " + DriverListRaceNum.ToString + "   " + dtClass.Rows(i)("class_name").ToString + "   " + dtGrouping.Rows(j)("cp_heat").ToString, fontH12, Brushes.Black, posX + (DriverListColNo * lineW), posY + (DriverListLineNo * fontH10B.Height) - 8)
                DriverListLineNo += 1
                DriverListRaceNum += 1
                For k = DriverListK To dtEntry.Rows.Count - 1
                    ' Within a block, the car number is drawn at +20, the driver name at +40 and
                    ' tp_no at +210 from the column's left edge.
                    e.Graphics.DrawString(dtEntry.Rows(k)("cp_car_no").ToString, fontH10B, Brushes.Black, posX + 20 + (DriverListColNo * lineW), posY + (DriverListLineNo * fontH10B.Height))
                    e.Graphics.DrawString(dtEntry.Rows(k)("driver_name").ToString, fontH10B, Brushes.Black, posX + 40 + (DriverListColNo * lineW), posY + (DriverListLineNo * fontH10B.Height))
                    e.Graphics.DrawString(dtEntry.Rows(k)("tp_no").ToString, fontH10B, Brushes.Black, posX + 210 + (DriverListColNo * lineW), posY + (DriverListLineNo * fontH10B.Height))
                    DriverListLineNo += 1
                Next
                DriverListK = 0
                DriverListLineNo += 1
            Next
            ' The next class starts from its first heat.
            DriverListJ = 0
        Next
    End Sub

    ''  Print (Qualify Heat Grouping)
    Private Sub ButtonQFPrint_Click(sender As System.Object, e As System.EventArgs) Handles ButtonQFPrint.Click
        ' Same dialog and paging reset as the other print buttons, driving
        ' PrintDocumentQFGrouping.
        Dim res As DialogResult = DialogCopies.ShowDialog
        If res = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        DriverListLineNo = 0
        DriverListColNo = 0
        DriverListI = 0
        DriverListJ = 0
        DriverListK = 0
        DriverListRaceNum = 1

        With PrintDocumentQFGrouping
            .DocumentName = "Driver List QF"
            .PrinterSettings.Copies = DialogCopies.GetCopies
            .PrinterSettings.PrinterName = DialogCopies.GetPrinterName
            .Print()
        End With

        Cursor.Current = Cursors.Default
        MsgBox("印刷完了", MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Same layout and paging as the control-practice handler, applied to qf_heat and qf_car_no
    ''' under the qualify title.
    ''' </summary>
    Private Sub PrintDocumentQFGrouping_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocumentQFGrouping.PrintPage
        Dim left As Single = e.MarginBounds.Left
        Dim top As Single = e.MarginBounds.Top
        Dim right As Single = e.MarginBounds.Right
        Dim bottom As Single = e.MarginBounds.Bottom
        Dim fontH18 As New Font("Arial", 18)
        Dim fontH10 As New Font("Arial", 10)
        Dim fontH12 As New Font("Arial", 12)
        Dim fontH10B As New Font("Arial", 10)

        Dim fontCourier As New Font("Courier New", 7, FontStyle.Regular)

        Dim y As Integer

        y = top
        '-------- Event
        e.Graphics.DrawString(FormMain.mEvent.EventName, fontH10, Brushes.Black, left, y)
        '-------- Title
        e.Graphics.DrawString("Qualify Heat Arrangements", fontH18, Brushes.Black, left, y + fontH10.Height)


        y = y + fontH10.Height + fontH18.Height + 3
        e.Graphics.DrawLine(Pens.Black, left, y, right, y)
        e.Graphics.DrawLine(Pens.Black, left, bottom - fontH10B.Height, right, bottom - fontH10B.Height)

        '-------- Print
        e.Graphics.DrawString("Printed by " + FormMain.Text, fontH10B, Brushes.Black, left, bottom)
        e.Graphics.DrawString(Now.ToString, fontH10B, Brushes.Black, left + 500, bottom)
        '-----------------------------------------------------------------------------
        Dim posY As Integer = y + 20
        Dim posX As Integer = left
        Dim lineW As Int32 = 350
        Dim pageH As Int32 = 54
        Dim pageW As Int32 = 2

        Dim dtGrouping As New DataTable
        Dim dtEntry As New DataTable
        Dim sqlStr As String

        sqlStr = "select * from m_class where event_id = @event_id order by id"
        Dim dtClass As New DataTable
        Dim adapter1 = New SQLite.SQLiteDataAdapter(sqlStr, FormMain.con)
        adapter1.SelectCommand.Parameters.AddWithValue("@event_id", FormMain.mEvent.EventID)
        dtClass.Clear()
        adapter1.Fill(dtClass)
        adapter1.Dispose()

        For i = DriverListI To dtClass.Rows.Count - 1
            ' Qualify heats get the same numeric sort on the text from the fifth character on.
            sqlStr = "select qf_heat from m_entry where event_id = @event_id and class_id = @class_id group by qf_heat order by cast(substr(qf_heat, 5) as int)"
            Dim adapter = New SQLite.SQLiteDataAdapter(sqlStr, FormMain.con)
            adapter.SelectCommand.Parameters.AddWithValue("@event_id", FormMain.mEvent.EventID)
            adapter.SelectCommand.Parameters.AddWithValue("@class_id", dtClass.Rows(i)("id").ToString)
            dtGrouping.Clear()
            adapter.Fill(dtGrouping)
            adapter.Dispose()
            For j = DriverListJ To dtGrouping.Rows.Count - 1
                If DriverListLineNo > pageH - 1 Then
                    DriverListLineNo = 0
                    DriverListColNo += 1
                    If DriverListColNo > pageW - 1 Then
                        DriverListColNo = 0
                        DriverListI = i
                        DriverListJ = j
                        e.HasMorePages = True
                        Exit Sub
                    End If
                End If
                sqlStr = "select * from m_entry where event_id = @event_id and class_id = @class_id and qf_heat = @qf_heat order by qf_car_no"
                adapter = New SQLite.SQLiteDataAdapter(sqlStr, FormMain.con)
                adapter.SelectCommand.Parameters.AddWithValue("@event_id", FormMain.mEvent.EventID)
                adapter.SelectCommand.Parameters.AddWithValue("@class_id", dtClass.Rows(i)("id").ToString)
                adapter.SelectCommand.Parameters.AddWithValue("@qf_heat", dtGrouping.Rows(j)("qf_heat").ToString)
                dtEntry.Clear()
                adapter.Fill(dtEntry)
                adapter.Dispose()

                ' Same count + 2 fit rule as the control-practice handler, keeping each qualify
                ' heat whole in one column.
                If DriverListLineNo + dtEntry.Rows.Count + 2 > pageH Then
                    DriverListLineNo = 0
                    DriverListColNo += 1
                    If DriverListColNo > pageW - 1 Then
                        DriverListColNo = 0
                        DriverListI = i
                        DriverListJ = j
                        DriverListK = 0
                        e.HasMorePages = True
                        Exit Sub
                    End If
                End If
                e.Graphics.DrawString("Race " + DriverListRaceNum.ToString + "   " + dtClass.Rows(i)("class_name").ToString + "   " + dtGrouping.Rows(j)("qf_heat").ToString, fontH12, Brushes.Black, posX + (DriverListColNo * lineW), posY + (DriverListLineNo * fontH10B.Height) - 8)
                DriverListLineNo += 1
                DriverListRaceNum += 1
                For k = DriverListK To dtEntry.Rows.Count - 1
                    e.Graphics.DrawString(dtEntry.Rows(k)("qf_car_no").ToString, fontH10B, Brushes.Black, posX + 20 + (DriverListColNo * lineW), posY + (DriverListLineNo * fontH10B.Height))
                    e.Graphics.DrawString(dtEntry.Rows(k)("driver_name").ToString, fontH10B, Brushes.Black, posX + 40 + (DriverListColNo * lineW), posY + (DriverListLineNo * fontH10B.Height))
                    e.Graphics.DrawString(dtEntry.Rows(k)("tp_no").ToString, fontH10B, Brushes.Black, posX + 210 + (DriverListColNo * lineW), posY + (DriverListLineNo * fontH10B.Height))
                    DriverListLineNo += 1
                Next
                DriverListK = 0
                DriverListLineNo += 1
            Next
            DriverListJ = 0
        Next
    End Sub

    ''  Print (Final Heat Grouping)
    Private Sub ButtonRACPrint_Click(sender As System.Object, e As System.EventArgs) Handles ButtonRACPrint.Click
        ' Same dialog and paging reset as the other print buttons, driving
        ' PrintDocumentFinalGrouping.
        Dim res As DialogResult = DialogCopies.ShowDialog
        If res = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        DriverListLineNo = 0
        DriverListColNo = 0
        DriverListI = 0
        DriverListJ = 0
        DriverListK = 0
        DriverListRaceNum = 1

        With PrintDocumentFinalGrouping
            .DocumentName = "Driver List Final"
            .PrinterSettings.Copies = DialogCopies.GetCopies
            .PrinterSettings.PrinterName = DialogCopies.GetPrinterName
            .Print()
        End With

        Cursor.Current = Cursors.Default
        MsgBox("印刷完了", MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Uses the same frame and block-fit rule, but heats are walked from last to first and the
    ''' heading carries no race number.
    ''' </summary>
    Private Sub PrintDocumentFinalGrouping_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocumentFinalGrouping.PrintPage
        Dim left As Single = e.MarginBounds.Left
        Dim top As Single = e.MarginBounds.Top
        Dim right As Single = e.MarginBounds.Right
        Dim bottom As Single = e.MarginBounds.Bottom
        Dim fontH18 As New Font("Arial", 18)
        Dim fontH10 As New Font("Arial", 10)
        Dim fontH12 As New Font("Arial", 12)
        Dim fontH10B As New Font("Arial", 10)

        Dim fontCourier As New Font("Courier New", 7, FontStyle.Regular)

        Dim y As Integer

        y = top
        '-------- Event
        e.Graphics.DrawString(FormMain.mEvent.EventName, fontH10, Brushes.Black, left, y)
        '-------- Title
        e.Graphics.DrawString("Final Heat Arrangements", fontH18, Brushes.Black, left, y + fontH10.Height)


        y = y + fontH10.Height + fontH18.Height + 3
        e.Graphics.DrawLine(Pens.Black, left, y, right, y)
        e.Graphics.DrawLine(Pens.Black, left, bottom - fontH10B.Height, right, bottom - fontH10B.Height)

        '-------- Print
        e.Graphics.DrawString("Printed by " + FormMain.Text, fontH10B, Brushes.Black, left, bottom)
        e.Graphics.DrawString(Now.ToString, fontH10B, Brushes.Black, left + 500, bottom)
        '-----------------------------------------------------------------------------
        Dim posY As Integer = y + 20
        Dim posX As Integer = left
        Dim lineW As Int32 = 350
        Dim pageH As Int32 = 54
        Dim pageW As Int32 = 2

        Dim dtGrouping As New DataTable
        Dim dtEntry As New DataTable
        Dim sqlStr As String

        sqlStr = "select * from m_class where event_id = @event_id order by id"
        Dim dtClass As New DataTable
        Dim adapter1 = New SQLite.SQLiteDataAdapter(sqlStr, FormMain.con)
        adapter1.SelectCommand.Parameters.AddWithValue("@event_id", FormMain.mEvent.EventID)
        dtClass.Clear()
        adapter1.Fill(dtClass)
        adapter1.Dispose()

        For i = DriverListI To dtClass.Rows.Count - 1
            ' Unlike the other two groupings, final_heat is ordered as plain text, with no numeric
            ' cast.
            sqlStr = "select final_heat from m_entry where event_id = @event_id and class_id = @class_id group by final_heat order by final_heat"
            Dim adapter = New SQLite.SQLiteDataAdapter(sqlStr, FormMain.con)
            adapter.SelectCommand.Parameters.AddWithValue("@event_id", FormMain.mEvent.EventID)
            adapter.SelectCommand.Parameters.AddWithValue("@class_id", dtClass.Rows(i)("id").ToString)
            dtGrouping.Clear()
            adapter.Fill(dtGrouping)
            adapter.Dispose()
            ' Heats run in reverse, and DriverListJ counts the heats already done from the end, so
            ' j = count - 1 - DriverListJ. With 4 heats and DriverListJ 0, j runs 3, 2, 1, 0. A
            ' break at j = 1 saves 4 - 1 - 1 = 2, and the next page restarts at j = 4 - 1 - 2 = 1.
            ' With no heats, the range from -1 down to 0 is empty.
            For j = dtGrouping.Rows.Count - 1 - DriverListJ To 0 Step -1
                If DriverListLineNo > pageH - 1 Then
                    DriverListLineNo = 0
                    DriverListColNo += 1
                    If DriverListColNo > pageW - 1 Then
                        DriverListColNo = 0
                        DriverListI = i
                        ' Turns the current index back into a count from the end, which the loop
                        ' start undoes on the next page.
                        DriverListJ = dtGrouping.Rows.Count - 1 - j
                        e.HasMorePages = True
                        Exit Sub
                    End If
                End If
                sqlStr = "select * from m_entry where event_id = @event_id and class_id = @class_id and final_heat = @final_heat order by final_car_no"
                adapter = New SQLite.SQLiteDataAdapter(sqlStr, FormMain.con)
                adapter.SelectCommand.Parameters.AddWithValue("@event_id", FormMain.mEvent.EventID)
                adapter.SelectCommand.Parameters.AddWithValue("@class_id", dtClass.Rows(i)("id").ToString)
                adapter.SelectCommand.Parameters.AddWithValue("@final_heat", dtGrouping.Rows(j)("final_heat").ToString)
                dtEntry.Clear()
                adapter.Fill(dtEntry)
                adapter.Dispose()

                If DriverListLineNo + dtEntry.Rows.Count + 2 > pageH Then
                    DriverListLineNo = 0
                    DriverListColNo += 1
                    If DriverListColNo > pageW - 1 Then
                        DriverListColNo = 0
                        DriverListI = i
                        ' Same conversion as the earlier break, so the heat that did not fit is
                        ' the first one drawn on the next page.
                        DriverListJ = dtGrouping.Rows.Count - 1 - j
                        DriverListK = 0
                        e.HasMorePages = True
                        Exit Sub
                    End If
                End If
                ' The heading is only the class name and heat; DriverListRaceNum is still
                ' incremented but never printed in this list.
                e.Graphics.DrawString(dtClass.Rows(i)("class_name").ToString + "   " + dtGrouping.Rows(j)("final_heat").ToString, fontH12, Brushes.Black, posX + (DriverListColNo * lineW), posY + (DriverListLineNo * fontH10B.Height) - 8)
                DriverListLineNo += 1
                DriverListRaceNum += 1
                For k = DriverListK To dtEntry.Rows.Count - 1
                    e.Graphics.DrawString(dtEntry.Rows(k)("final_car_no").ToString, fontH10B, Brushes.Black, posX + 20 + (DriverListColNo * lineW), posY + (DriverListLineNo * fontH10B.Height))
                    e.Graphics.DrawString(dtEntry.Rows(k)("driver_name").ToString, fontH10B, Brushes.Black, posX + 40 + (DriverListColNo * lineW), posY + (DriverListLineNo * fontH10B.Height))
                    e.Graphics.DrawString(dtEntry.Rows(k)("tp_no").ToString, fontH10B, Brushes.Black, posX + 210 + (DriverListColNo * lineW), posY + (DriverListLineNo * fontH10B.Height))
                    DriverListLineNo += 1
                Next
                DriverListK = 0
                DriverListLineNo += 1
            Next
            ' The next class starts again from its last heat.
            DriverListJ = 0
        Next
    End Sub

End Class
