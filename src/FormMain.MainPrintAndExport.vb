' Prints the result sheet for the selected class, round and heat from dataTableMain, then writes
' companion text files. The PrintPage handler draws the header, results table and footer on every
' page. Below them it lays out lap times in columns, querying session_d for each car. Static
' counters remember which car and lap to resume at when the lap grid fills a page. The print
' button starts the job through PrintDocumentMain, which raises PrintPage until HasMorePages is
' False, and then runs the heat, class and event exports into a per-event folder under csv beside
' the executable.
Imports Race.Controls
Imports Race.MylapsDecoder

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws one page. The header and full results table are repeated on every page, and only the
    ''' lap-time grid continues across pages, driven by the static resume counters below.
    ''' </summary>
    Private Sub PrintDocumentMain_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocumentMain.PrintPage

        Dim marginLeft As Single = e.MarginBounds.Left
        Dim marginTop As Single = e.MarginBounds.Top
        Dim marginRight As Single = e.MarginBounds.Right   'right margin.  remember coordinates are from upper left corner, not lower right.
        Dim marginBottom As Single = e.MarginBounds.Bottom 'bottom margin.
        Dim fontEventTitle As New Font("Arial", 18)
        Dim fontEvent As New Font("Arial", 8)
        Dim fontPrinter As New Font("Arial", 10)
        Dim fontNormal As New Font("Arial", 10)
        Dim fontStr As New Font("Arial", 10, FontStyle.Strikeout)
        ' With Far alignment, the x coordinate passed to DrawString is the right edge of the text,
        ' so every column drawn with this format is right-aligned on its offset.
        Dim printFormatRight As New StringFormat
        printFormatRight.Alignment = StringAlignment.Far
        Dim sRaceType As String
        ' Static locals keep their values between PrintPage calls. They are cleared only when the
        ' last page completes, so a continued page resumes where the previous one stopped.
        Static nRecordCount As Integer = 0
        Static nStartRow As Integer = 0
        ' Starts at 1 because the lap loop never prints row 0 of the session table.
        Static nStartLap As Integer = 1

        nRecordCount += 1  '行数のカウント
        sRaceType = TextBoxRaceType.Text
        If sRaceType = "Best Lap" OrElse
           sRaceType = "Cont3" Then

        ElseIf sRaceType = "LAP + RaceTime" Then

        End If

        'ヘッダー印刷
        '   イベント名
        Dim PosY As Integer = CInt(marginTop)
        e.Graphics.DrawString(mEvent.EventName, fontEvent, Brushes.Black, marginLeft, PosY)
        ' The class text must contain a colon, because only the part after the first colon is
        ' printed; for example "3:Open" prints "Open". Without a colon, parts(1) does not exist
        ' and an exception is raised.
        Dim parts As String() = ComboBoxClass.Text.Split(New Char() {":"c})
        e.Graphics.DrawString(parts(1).Trim + "  -  " + ComboBoxRound.Text + "  -  " + ComboBoxHeat.Text, fontEventTitle, Brushes.Black, marginLeft, PosY + fontEvent.Height)
        ' Moves below the event line and the title line, plus a 3-unit gap, to where the header
        ' rule is drawn.
        PosY = PosY + fontEvent.Height + fontEventTitle.Height + 3
        e.Graphics.DrawLine(Pens.Black, marginLeft, PosY, marginRight, PosY)
        ' Subtracting the font height seats the race type just above the rule, at the right
        ' margin.
        e.Graphics.DrawString(sRaceType, fontEvent, Brushes.Black, marginRight, PosY - fontEvent.Height, printFormatRight)
        ' The footer rule sits one text line above the bottom margin, and the footer text is drawn
        ' from the margin downward.
        e.Graphics.DrawLine(Pens.Black, marginLeft, marginBottom - fontNormal.Height, marginRight, marginBottom - fontNormal.Height)
        e.Graphics.DrawString("Printed by " + Me.Text, fontNormal, Brushes.Black, marginLeft, marginBottom)
        e.Graphics.DrawString(Now.ToString, fontNormal, Brushes.Black, marginLeft + 500, marginBottom)

        PosY = PosY + 13
        ' Header x offsets are the right edges of their columns. Laps ends at right-352 and Race
        ' Time at right-256, and the four type-specific columns end at -192, -128, -64 and the
        ' margin itself. The data cells reuse the same offsets, so both places must change
        ' together.
        e.Graphics.DrawString("Pos", fontEvent, Brushes.Black, marginLeft + 25, PosY, printFormatRight)
        e.Graphics.DrawString("Name", fontEvent, Brushes.Black, marginLeft + 70, PosY)
        e.Graphics.DrawString("Laps", fontEvent, Brushes.Black, marginRight - 352, PosY, printFormatRight)
        e.Graphics.DrawString("Race Time", fontEvent, Brushes.Black, marginRight - 256, PosY, printFormatRight)
        Select Case sRaceType
            Case "Best Lap"
                e.Graphics.DrawString("Best Lap", fontEvent, Brushes.Black, marginRight - 192, PosY, printFormatRight)
                e.Graphics.DrawString("Diff", fontEvent, Brushes.Black, marginRight - 128, PosY, printFormatRight)
                e.Graphics.DrawString("Gap", fontEvent, Brushes.Black, marginRight - 64, PosY, printFormatRight)
                e.Graphics.DrawString("Ave Lap", fontEvent, Brushes.Black, marginRight, PosY, printFormatRight)
            Case "Cont. 3Lap Best"
                e.Graphics.DrawString("Cont3 Best", fontEvent, Brushes.Black, marginRight - 192, PosY, printFormatRight)
                e.Graphics.DrawString("Diff", fontEvent, Brushes.Black, marginRight - 128, PosY, printFormatRight)
                e.Graphics.DrawString("Gap", fontEvent, Brushes.Black, marginRight - 64, PosY, printFormatRight)
                e.Graphics.DrawString("Ave Lap", fontEvent, Brushes.Black, marginRight, PosY, printFormatRight)

            Case "G Lap"
                e.Graphics.DrawString("G Lap", fontEvent, Brushes.Black, marginRight - 192, PosY, printFormatRight)
                e.Graphics.DrawString("Diff", fontEvent, Brushes.Black, marginRight - 128, PosY, printFormatRight)
                e.Graphics.DrawString("Gap", fontEvent, Brushes.Black, marginRight - 64, PosY, printFormatRight)
                e.Graphics.DrawString("Ave Lap", fontEvent, Brushes.Black, marginRight, PosY, printFormatRight)

            Case "LAP + RaceTime"
                e.Graphics.DrawString("Diff", fontEvent, Brushes.Black, marginRight - 192, PosY, printFormatRight)
                e.Graphics.DrawString("Gap", fontEvent, Brushes.Black, marginRight - 128, PosY, printFormatRight)
                e.Graphics.DrawString("Best Lap", fontEvent, Brushes.Black, marginRight - 64, PosY, printFormatRight)
                e.Graphics.DrawString("Ave Lap", fontEvent, Brushes.Black, marginRight, PosY, printFormatRight)
        End Select

        ' Results rows start one header line lower, and row n is drawn at PosY + n *
        ' fontPrinter.Height. The table has no page-break check.
        PosY = PosY + fontEvent.Height
        Dim rowIndex As Integer
        For rowIndex = 0 To dataTableMain.Rows.Count - 1
            e.Graphics.DrawString((rowIndex + 1).ToString, fontPrinter, Brushes.Black, marginLeft + 25, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
            e.Graphics.DrawString("#" + dataTableMain.Rows(rowIndex).Item("Car#").ToString, fontPrinter, Brushes.Black, marginLeft + 40, PosY + (rowIndex) * fontPrinter.Height)
            e.Graphics.DrawString(dataTableMain.Rows(rowIndex).Item("Name").ToString, fontPrinter, Brushes.Black, marginLeft + 70, PosY + (rowIndex) * fontPrinter.Height)

            ' A null Laps value prints DNS in the Race Time column and leaves Laps blank.
            If IsDBNull(dataTableMain.Rows(rowIndex).Item("Laps")) Then
                e.Graphics.DrawString("--- DNS ---", fontPrinter, Brushes.Black, marginRight - 256, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
            Else
                e.Graphics.DrawString(dataTableMain.Rows(rowIndex).Item("Laps").ToString, fontPrinter, Brushes.Black, marginRight - 352, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
                e.Graphics.DrawString(dataTableMain.Rows(rowIndex).Item("Race Time").ToString, fontPrinter, Brushes.Black, marginRight - 256, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
            End If
            Select Case sRaceType
                Case "Best Lap"
                    ' Numeric columns are null-checked because CDbl cannot convert DBNull. Diff
                    ' and Gap go through ToString, so a null prints as empty text.
                    If Not IsDBNull(dataTableMain.Rows(rowIndex).Item("Best Lap")) Then e.Graphics.DrawString(CDbl(dataTableMain.Rows(rowIndex).Item("Best Lap")).ToString("0.000"), fontPrinter, Brushes.Black, marginRight - 192, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
                    e.Graphics.DrawString(dataTableMain.Rows(rowIndex).Item("DiffB").ToString, fontPrinter, Brushes.Black, marginRight - 128, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
                    e.Graphics.DrawString(dataTableMain.Rows(rowIndex).Item("GapB").ToString, fontPrinter, Brushes.Black, marginRight - 64, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
                    If Not IsDBNull(dataTableMain.Rows(rowIndex).Item("AveLap")) Then e.Graphics.DrawString(CDbl(dataTableMain.Rows(rowIndex).Item("AveLap")).ToString("0.000"), fontPrinter, Brushes.Black, marginRight, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
                Case "Cont. 3Lap Best"
                    If Not IsDBNull(dataTableMain.Rows(rowIndex).Item("Cont3")) Then e.Graphics.DrawString(CDbl(dataTableMain.Rows(rowIndex).Item("Cont3")).ToString("0.000"), fontPrinter, Brushes.Black, marginRight - 192, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
                    e.Graphics.DrawString(dataTableMain.Rows(rowIndex).Item("DiffC").ToString, fontPrinter, Brushes.Black, marginRight - 128, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
                    e.Graphics.DrawString(dataTableMain.Rows(rowIndex).Item("GapC").ToString, fontPrinter, Brushes.Black, marginRight - 64, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
                    If Not IsDBNull(dataTableMain.Rows(rowIndex).Item("AveLap")) Then e.Graphics.DrawString(CDbl(dataTableMain.Rows(rowIndex).Item("AveLap")).ToString("0.000"), fontPrinter, Brushes.Black, marginRight, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
                Case "G Lap"
                    If Not IsDBNull(dataTableMain.Rows(rowIndex).Item("G Lap")) Then e.Graphics.DrawString(CDbl(dataTableMain.Rows(rowIndex).Item("G Lap")).ToString("0.000"), fontPrinter, Brushes.Black, marginRight - 192, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
                    e.Graphics.DrawString(dataTableMain.Rows(rowIndex).Item("DiffG").ToString, fontPrinter, Brushes.Black, marginRight - 128, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
                    e.Graphics.DrawString(dataTableMain.Rows(rowIndex).Item("GapG").ToString, fontPrinter, Brushes.Black, marginRight - 64, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
                    If Not IsDBNull(dataTableMain.Rows(rowIndex).Item("AveLap")) Then e.Graphics.DrawString(CDbl(dataTableMain.Rows(rowIndex).Item("AveLap")).ToString("0.000"), fontPrinter, Brushes.Black, marginRight, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
                Case "LAP + RaceTime"
                    e.Graphics.DrawString(dataTableMain.Rows(rowIndex).Item("Diff").ToString, fontPrinter, Brushes.Black, marginRight - 192, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
                    e.Graphics.DrawString(dataTableMain.Rows(rowIndex).Item("Gap").ToString, fontPrinter, Brushes.Black, marginRight - 128, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
                    If Not IsDBNull(dataTableMain.Rows(rowIndex).Item("Best Lap")) Then e.Graphics.DrawString(CDbl(dataTableMain.Rows(rowIndex).Item("Best Lap")).ToString("0.000"), fontPrinter, Brushes.Black, marginRight - 64, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
                    If Not IsDBNull(dataTableMain.Rows(rowIndex).Item("AveLap")) Then e.Graphics.DrawString(CDbl(dataTableMain.Rows(rowIndex).Item("AveLap")).ToString("0.000"), fontPrinter, Brushes.Black, marginRight, PosY + (rowIndex) * fontPrinter.Height, printFormatRight)
            End Select
        Next
        Dim y4 As Integer = 0
        ' After the loop, rowIndex equals Rows.Count, so the rule falls 3 units below the last
        ' row; for example, 12 rows give PosY + 12 * height + 3.
        y4 = PosY + rowIndex * fontPrinter.Height + 3
        e.Graphics.DrawLine(Pens.Black, marginLeft, y4, marginRight, y4)

        'ラップタイムの印刷
        Dim y2 As Integer = y4 + fontNormal.Height
        Dim x2 As Integer = CInt(marginLeft)
        Dim yc As Integer = 0
        Dim xc As Integer = 0
        ' Width of one lap column in page units. It is reset to 64 or 80 once the layout is
        ' chosen.
        Dim ds As Integer = 80
        Dim sp As String = ""
        ' Maximum number of lap columns per page: 10 in one-car-per-column layout and 8 in flowing
        ' layout.
        Dim lrcnt As Integer = 10
        ' Rows per column come from the space between the grid top and the footer, less 2 spare
        ' rows. For example, with a bottom of 1000, a grid top of 400 and line heights of 15,
        ' (1000 - 15 - 400) / 15 truncates to 39, giving 37.
        Dim lmax As Integer = CInt(Math.Truncate((marginBottom - fontPrinter.Height - y2) / fontNormal.Height) - 2)
        Dim bdLong As Integer = 0
        Dim dtSession As New DataTable
        Dim lr As Integer = 0

        ' Finds the highest lap count over all cars, skipping null counts, to decide whether each
        ' car fits in a single column.
        For rowIndex = 0 To dataTableMain.Rows.Count - 1
            If Not IsDBNull(dataTableMain.Rows(rowIndex).Item("laps")) Then
                If lr < CInt(dataTableMain.Rows(rowIndex).Item("laps")) Then
                    lr = CInt(dataTableMain.Rows(rowIndex).Item("laps"))
                End If
            End If
        Next
        ' With at most 10 cars and a longest lap list well under a column's height, each car gets
        ' its own 64-wide column without lap numbers. For example, 6 cars with 20 laps when lmax
        ' is 37 take this layout. Otherwise the layout uses 8 columns 80 wide with lap numbers,
        ' and cars flow one after another.
        If dataTableMain.Rows.Count <= lrcnt And lr < lmax - 2 Then
            bdLong = 1
            ds = 64
        Else
            bdLong = 0
            ds = 80
            lrcnt = 8
        End If
        ' Continued pages start from the car saved when the previous page overflowed.
        For rowIndex = nStartRow To dataTableMain.Rows.Count - 1
            ' In one-car-per-column layout, every car after the first starts at the top of the
            ' next column.
            If (rowIndex > 0 And dataTableMain.Rows.Count <= lrcnt) And lr < lmax - 2 Then
                yc = 0
                xc = xc + 1
            End If
            yc = yc + 1
            ' Passing the last row of a column wraps to the top of the next column.
            If yc > lmax Then
                yc = 0
                xc = xc + 1
            End If
            ' When the grid runs past the last column, the code saves this car and restarts its
            ' laps from 1 on the next page. The jump skips the reset of the static counters.
            If xc > lrcnt - 1 Then
                'page overflow
                nStartRow = rowIndex
                nStartLap = 1
                GoTo label1
            End If
            ' The car number heads each car's block of laps, and it is drawn again when a car
            ' resumes on a new page.
            e.Graphics.DrawString("#" + dataTableMain.Rows(rowIndex).Item("Car#").ToString, fontNormal, Brushes.Black, x2 + (xc * ds), y2 + (yc * fontNormal.Height))

            Dim session As Integer = 0
            ' A null session id becomes 0.
            If Not IsDBNull(dataTableMain.Rows(rowIndex).Item("session_id")) Then session = CInt(dataTableMain.Rows(rowIndex).Item("session_id"))
            ' The session id is an Integer, so only digits enter the query text.
            Dim sQuery As String = "select * from session_d where session_id = " + session.ToString + " order by lap"
            Dim da = New System.Data.SQLite.SQLiteDataAdapter(sQuery, con)
            ' One table is reused for every car, so it is cleared before filling to drop the
            ' previous car's laps.
            dtSession.Clear()
            da.Fill(dtSession)
            da.Dispose()

            ' Row i in lap order is printed as lap i, and row 0 is never printed. On a resumed
            ' page the loop starts at the saved lap.
            For i As Integer = nStartLap To dtSession.Rows.Count - 1

                yc = yc + 1
                If yc > lmax Then
                    yc = 0
                    xc = xc + 1
                End If
                If xc > lrcnt - 1 Then
                    'page overflow
                    nStartRow = rowIndex
                    nStartLap = i
                    GoTo label1
                End If
                ' An asterisk marks the laps behind the ranking value. Best Lap marks one lap;
                ' Cont. 3Lap Best marks three laps from cont_best_lap_at, so a value of 5 marks 5,
                ' 6 and 7; G Lap marks two laps from cont2_best_lap_at.
                Select Case sRaceType
                    Case "Best Lap", "LAP + RaceTime"
                        If i = dataTableMain.Rows(rowIndex).Item("best_lap_at") Then
                            sp = "*"
                        Else
                            sp = ""
                        End If
                    Case "Cont. 3Lap Best"
                        If dataTableMain.Rows(rowIndex).Item("cont_best_lap_at") <= i And i <= dataTableMain.Rows(rowIndex).Item("cont_best_lap_at") + 2 Then
                            sp = "*"
                        Else
                            sp = ""
                        End If
                    Case "G Lap"
                        If dataTableMain.Rows(rowIndex).Item("cont2_best_lap_at") <= i And i <= dataTableMain.Rows(rowIndex).Item("cont2_best_lap_at") + 1 Then
                            sp = "*"
                        Else
                            sp = ""
                        End If
                End Select
                Dim lapstr As String
                ' Short mode puts a two-wide lap number first: lap 3 with lap_time 12345 prints as
                ' " 3 12.345", and long mode prints just "12.345". The value is lap_time divided
                ' by 1000 with three decimals.
                If bdLong = 0 Then 'mode short
                    lapstr = i.ToString("#0").PadLeft(2) + " " + CDbl(dtSession.Rows(i).Item("lap_time") / 1000).ToString("0.000").PadLeft(6) + sp
                Else
                    lapstr = CDbl(dtSession.Rows(i).Item("lap_time") / 1000).ToString("0.000").PadLeft(6) + sp
                End If
                ' A lap with a non-zero error_flg is still printed, but in strikeout.
                If dtSession.Rows(i).Item("error_flg") = 0 Then
                    e.Graphics.DrawString(lapstr, fontNormal, Brushes.Black, x2 + (xc * ds), y2 + (yc * fontNormal.Height))
                Else
                    e.Graphics.DrawString(lapstr, fontStr, Brushes.Black, x2 + (xc * ds), y2 + (yc * fontNormal.Height))
                End If


            Next

            'append lap
            If Not IsDBNull(dataTableMain.Rows(rowIndex).Item("lap_adjust")) AndAlso
                Not (dataTableMain.Rows(rowIndex).Item("lap_adjust") = 0) Then
                ' Adjustment lines take a row without the overflow check that laps get.
                yc = yc + 1
                nStartLap = 1
                Dim adjust As Integer = CInt(dataTableMain.Rows(rowIndex).Item("lap_adjust"))
                ' The format "+0;-0" always shows a sign, so 2 prints as "(LAP+2)".
                e.Graphics.DrawString("(LAP" + adjust.ToString("+0;-0") + ")", fontNormal, Brushes.Black, x2 + (xc * ds), y2 + (yc * fontNormal.Height))
            End If

            'append time 
            If Not IsDBNull(dataTableMain.Rows(rowIndex).Item("time_adjust")) AndAlso
                Not (dataTableMain.Rows(rowIndex).Item("time_adjust") = 0) Then
                yc = yc + 1
                nStartLap = 1
                Dim adjust As Integer = CInt(dataTableMain.Rows(rowIndex).Item("time_adjust"))
                ' For example, -5 prints as "(-5sec)".
                e.Graphics.DrawString("(" + adjust.ToString("+0;-0") + "sec)", fontNormal, Brushes.Black, x2 + (xc * ds), y2 + (yc * fontNormal.Height))
            End If
            ' Leaves a blank row before the next car, and resets the lap start so the next car
            ' begins at lap 1.
            yc = yc + 1
            nStartLap = 1
        Next

        'ページ終了
        e.HasMorePages = False
        ' Clearing the statics here lets the next print job start from the first car.
        nRecordCount = 0
        nStartRow = 0
        nStartLap = 1
        Exit Sub

label1:
        ' Setting HasMorePages to True makes PrintDocumentMain raise PrintPage again, and that
        ' call resumes from the saved car and lap.
        e.HasMorePages = True

    End Sub

    ''' <summary>
    ''' Prints the heat with the copies and printer chosen in the dialog, then exports the text
    ''' files. Any exception shows an error box and is logged.
    ''' </summary>
    Private Sub ButtonPraintMain_Click(sender As Object, e As System.EventArgs) Handles ButtonPrintMain.Click
        Try
            ' Cancelling returns before any flag is set or anything is printed.
            If DialogCopies.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
            mDecoder.DirtyFlg = True
            With PrintDocumentMain
                .DocumentName = ComboBoxClass.Text + " (" + ComboBoxRound.Text + ") " + ComboBoxHeat.Text
                ' PrinterSettings.Copies is a Short, so the dialog value is narrowed.
                .PrinterSettings.Copies = CShort(DialogCopies.GetCopies)
                .PrinterSettings.PrinterName = DialogCopies.GetPrinterName
                ' Print runs the whole page loop, so the exports below start only after every page
                ' has been produced.
                .Print()
            End With

            ' An exception from Print jumps to the handler and skips all three exports. Each
            ' export also catches and logs its own errors.
            ExportTextDataHeat()
            ExportClassInfo()
            ExportEventInfo()
            MsgBox("印刷完了")
        Catch ex As Exception
            MsgBox("印刷エラー")
            mLogger.PostExceptionLog("ButtonPraintMain_Click ", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the event name and first date to eventInfo.txt in the event's csv folder, replacing
    ''' any earlier file. Errors are only logged.
    ''' </summary>
    Public Sub ExportEventInfo()
        Try
            Dim fileText As String = ""
            fileText = "#Event Info File" + vbTab + "v1" + vbCrLf
            fileText = fileText + mEvent.EventName + vbCrLf
            ' Year, month and day are separated by tabs and followed by EventDates, and the last
            ' line has no line break.
            fileText = fileText + mEvent.Firstdate.ToString("yyyy") + vbTab +
                mEvent.Firstdate.ToString("MM") + vbTab +
                mEvent.Firstdate.ToString("dd") + vbTab +
                mEvent.EventDates.ToString()
            ' The event id is zero-padded to four digits, so event 7 writes to csv/0007.
            Dim p0 As String = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) + "/csv/" + mEvent.RaceIdentify.EventID.ToString("0000")
            ' CreateDirectory does nothing when the folder already exists, so it is safe to repeat
            ' on every print.
            IO.Directory.CreateDirectory(p0)
            ' The False argument overwrites rather than appends, so the file always reflects the
            ' current event.
            My.Computer.FileSystem.WriteAllText(p0 + "/eventInfo.txt", fileText, False)
        Catch ex As Exception
            mLogger.PostExceptionLog("ExportEventInfo ", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one line per class to classInfo.txt in the same event folder, overwriting any
    ''' previous file. Errors are only logged.
    ''' </summary>
    Public Sub ExportClassInfo()
        Try
            Dim fileText As String = ""
            fileText = "#Class Info File" + vbTab + "v" + vbCrLf
            Dim i As Integer
            For i = 0 To mEvent.ClassList.Count - 1
                ' Each line holds the class name and its ID separated by a tab, in ClassList
                ' order.
                fileText += mEvent.ClassList(i).ClassName + vbTab + mEvent.ClassList(i).ID.ToString + vbCrLf
            Next
            Dim p0 As String = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) + "/csv/" + mEvent.RaceIdentify.EventID.ToString("0000")
            IO.Directory.CreateDirectory(p0)
            My.Computer.FileSystem.WriteAllText(p0 + "/classInfo.txt", fileText, False)
        Catch ex As Exception
            mLogger.PostExceptionLog("ExportClassInfo ", ex.Message)
        End Try
    End Sub

End Class
