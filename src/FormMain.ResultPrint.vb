' Prints race results for the selected class and round, and loads one round's results from a
' SQLite database. Each PrintPage handler draws the event name, a title, a race-type label, column
' headings and a footer, then prints up to 50 rows from a results DataTable. Static variables hold
' the page counter and the next row index, so each PrintPage call continues where the previous
' page stopped, and they are reset once the last page is printed. The total printout starts from
' its button, which first refreshes the totals view and then applies the copy count and printer
' chosen in a dialog. The loaders build a SELECT that joins a session or best-result table with
' entry data, choose the table and sort order from the round code and race type, and fill the
' form's result table.
Option Strict On

Imports System.Data.SQLite

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The printing system raises this handler once per page. It lays out one page of
    ''' mResult.DataTableResult and sets e.HasMorePages, which decides whether it is called again.
    ''' Columns and labels depend on the race type of the selected class and round.
    ''' </summary>
    Private Sub PrintDocumentResult_PrintPage(sender As System.Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocumentResult.PrintPage
        Dim rdType As CRaceClass.RaceType

        ' The selected indexes of the class and round combo boxes are turned into a race type,
        ' returned through rdType. A race type other than the four handled below prints no
        ' type-specific label, columns or values.
        mEvent.ComboIndexToRaceType(ComboBoxResultClass.SelectedIndex, ComboBoxResultRound.SelectedIndex, rdType)

        ' Static locals keep their values between PrintPage calls: i counts pages printed so far,
        ' s_i is the first data row for the next page, and y is only reset.
        Static i As Integer = 0
        Static s_i As Integer = 0
        Static y As Integer = 0

        ' The counter is incremented first, so on the first page of a job i is 1. The HasMorePages
        ' test at the end compares against this count.
        i += 1

        ' Page capacity in data rows. It also sets the total page count, which is rows divided by
        ' 50 and rounded up.
        Dim iLineMax As Integer = 50
        Dim iLineCount As Integer = 0


        Dim x1 As Single = e.MarginBounds.Left
        Dim y1 As Single = e.MarginBounds.Top
        Dim x2 As Single = e.MarginBounds.Right
        Dim y2 As Single = e.MarginBounds.Bottom


        Dim printFont As New Font("Arial", 18)
        Dim printFontS As New Font("Arial", 8)
        Dim printFontB As New Font("Arial", 10)
        Dim printFormat As New StringFormat()

        printFormat.Alignment = StringAlignment.Far


        Dim yT As Integer

        'ページ上部・印刷
        yT = CInt(y1)
        e.Graphics.DrawString(mEvent.EventName, printFontS, Brushes.Black, x1, yT)

        Dim strtitldl As String = Me.ComboBoxResultClass.Text
        ' The title is the text after the first colon in the class combo text, up to any second
        ' colon. If the text has no colon, splitC(1) does not exist and the page cannot be drawn.
        Dim splitC As String() = strtitldl.Split(":"c)

        e.Graphics.DrawString(splitC(1).Trim & "  -  " & ComboBoxResultRound.Text, printFont, Brushes.Black, x1, yT + printFontS.Height)

        'ページヘッディング印刷
        Dim yH As Integer = yT + printFontS.Height + printFont.Height + 3


        ' The race-type label sits right-aligned at the right margin, one small-font line above
        ' this rule. printFormat's Far alignment makes x2 the right end of the text.
        e.Graphics.DrawLine(Pens.Black, x1, yH, x2, yH)
        Select Case rdType
            Case CRaceClass.RaceType.BestLap
                e.Graphics.DrawString("Best Lap", printFontS, Brushes.Black, x2, yH - printFontS.Height, printFormat)


            Case CRaceClass.RaceType.CBest3Lap
                e.Graphics.DrawString("Cont3 Lap Best", printFontS, Brushes.Black, x2, yH - printFontS.Height, printFormat)
            Case CRaceClass.RaceType.GLap
                e.Graphics.DrawString("G Lap", printFontS, Brushes.Black, x2, yH - printFontS.Height, printFormat)
            Case CRaceClass.RaceType.LapAndTime
                e.Graphics.DrawString("Lap + Race Time", printFontS, Brushes.Black, x2, yH - printFontS.Height, printFormat)
        End Select

        ' The footer rule lies one body-font line above the bottom margin. The footer text is
        ' drawn at y2, so it falls below the margin bounds.
        e.Graphics.DrawLine(Pens.Black, x1, y2 - printFontB.Height, x2, y2 - printFontB.Height)

        e.Graphics.DrawString("Printed by " & Me.Text, printFontB, Brushes.Black, x1, y2)
        e.Graphics.DrawString(Now.ToString, printFontB, Brushes.Black, x1 + 500, y2)



        ' The column headings start 13 units below the heading rule.
        yH = yH + 13

        e.Graphics.DrawString("Pos", printFontS, Brushes.Black, x1, yH)
        e.Graphics.DrawString("Name", printFontS, Brushes.Black, x1 + 40, yH)
        e.Graphics.DrawString("Team / Car Name", printFontS, Brushes.Black, x1 + 210, yH)
        ' Right-aligned column headings. Their x offsets (x2-160, x2-64, x2) must match the
        ' offsets used for the row values below, or the headings and values will not line up.
        Select Case rdType
            Case CRaceClass.RaceType.BestLap
                e.Graphics.DrawString("Best Lap", printFontS, Brushes.Black, x2 - 64, yH, printFormat)
                e.Graphics.DrawString("Diff", printFontS, Brushes.Black, x2, yH, printFormat)
            Case CRaceClass.RaceType.CBest3Lap
                e.Graphics.DrawString("Cont 3 Best", printFontS, Brushes.Black, x2 - 64, yH, printFormat)
                e.Graphics.DrawString("Diff", printFontS, Brushes.Black, x2, yH, printFormat)
            Case CRaceClass.RaceType.GLap
                e.Graphics.DrawString("G Lap", printFontS, Brushes.Black, x2 - 64, yH, printFormat)
                e.Graphics.DrawString("Diff", printFontS, Brushes.Black, x2, yH, printFormat)
            Case CRaceClass.RaceType.LapAndTime
                e.Graphics.DrawString("Laps", printFontS, Brushes.Black, x2 - 160, yH, printFormat)
                e.Graphics.DrawString("Race Time", printFontS, Brushes.Black, x2 - 64, yH, printFormat)
                e.Graphics.DrawString("Best Lap", printFontS, Brushes.Black, x2, yH, printFormat)
        End Select


        'ボディー印刷
        Dim yD As Integer = yH + printFontS.Height
        ' yD is the heading line. The first data row is drawn at yD + 1 * line height, because
        ' iLineCount is incremented before drawing.
        iLineCount = 0
        ' Rows are taken from s_i onward. For example, with 120 rows, page 1 prints rows 0 to 49
        ' and stores s_i = 50, page 2 prints rows 50 to 99, and page 3 prints rows 100 to 119.
        For iRow As Integer = s_i To mResult.DataTableResult.Rows.Count - 1 Step 1

            iLineCount += 1
            ' The 51st row on a page is not drawn. Its index is saved in s_i so the next page
            ' starts with it.
            If iLineCount > iLineMax Then
                s_i = iRow
                Exit For
            End If
            ' Pos is right-aligned so that it ends at x1 + 25.
            e.Graphics.DrawString(mResult.DataTableResult.Rows(iRow).Item("Pos").ToString, printFontB, Brushes.Black, x1 + 25, yD + iLineCount * printFontB.Height, printFormat)
            Dim strDriver As String = ""
            ' A null Name gives "" from ToString, so a row without an entry name shows its TpNo
            ' value instead.
            If mResult.DataTableResult.Rows(iRow).Item("Name").ToString <> "" Then
                strDriver = mResult.DataTableResult.Rows(iRow).Item("Name").ToString
            Else
                strDriver = mResult.DataTableResult.Rows(iRow).Item("TpNo").ToString
            End If
            e.Graphics.DrawString(strDriver, printFontB, Brushes.Black, x1 + 40, yD + iLineCount * printFontB.Height)

            e.Graphics.DrawString(mResult.DataTableResult.Rows(iRow).Item("Team").ToString, printFontB, Brushes.Black, x1 + 210, yD + iLineCount * printFontB.Height)

            Select Case rdType
                Case CRaceClass.RaceType.BestLap
                    ' An empty or null time cell is left blank. Other cells go through CDbl and
                    ' are printed with three decimals, so a value of 12.3 prints as 12.300.
                    If mResult.DataTableResult.Rows(iRow).Item("Best Lap").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(mResult.DataTableResult.Rows(iRow).Item("Best Lap")).ToString("0.000"), printFontB, Brushes.Black, x2 - 64, yD + iLineCount * printFontB.Height, printFormat)
                    End If
                    If mResult.DataTableResult.Rows(iRow).Item("DiffB").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(mResult.DataTableResult.Rows(iRow).Item("DiffB")).ToString("0.000"), printFontB, Brushes.Black, x2, yD + iLineCount * printFontB.Height, printFormat)
                    End If

                Case CRaceClass.RaceType.CBest3Lap
                    If mResult.DataTableResult.Rows(iRow).Item("Cont3").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(mResult.DataTableResult.Rows(iRow).Item("Cont3")).ToString("0.000"), printFontB, Brushes.Black, x2 - 64, yD + iLineCount * printFontB.Height, printFormat)
                    End If
                    If mResult.DataTableResult.Rows(iRow).Item("DiffC").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(mResult.DataTableResult.Rows(iRow).Item("DiffC")).ToString("0.000"), printFontB, Brushes.Black, x2, yD + iLineCount * printFontB.Height, printFormat)
                    End If
                Case CRaceClass.RaceType.GLap
                    If mResult.DataTableResult.Rows(iRow).Item("GLap").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(mResult.DataTableResult.Rows(iRow).Item("GLap")).ToString("0.000"), printFontB, Brushes.Black, x2 - 64, yD + iLineCount * printFontB.Height, printFormat)
                    End If
                    If mResult.DataTableResult.Rows(iRow).Item("DiffG").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(mResult.DataTableResult.Rows(iRow).Item("DiffG")).ToString("0.000"), printFontB, Brushes.Black, x2, yD + iLineCount * printFontB.Height, printFormat)
                    End If
                Case CRaceClass.RaceType.LapAndTime
                    ' Laps and Race Time are printed exactly as stored, with no numeric
                    ' formatting.
                    e.Graphics.DrawString(mResult.DataTableResult.Rows(iRow).Item("Laps").ToString, printFontB, Brushes.Black, x2 - 160, yD + iLineCount * printFontB.Height, printFormat)
                    e.Graphics.DrawString(mResult.DataTableResult.Rows(iRow).Item("Race Time").ToString, printFontB, Brushes.Black, x2 - 64, yD + iLineCount * printFontB.Height, printFormat)
                    If mResult.DataTableResult.Rows(iRow).Item("Best Lap").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(mResult.DataTableResult.Rows(iRow).Item("Best Lap")).ToString("0.000"), printFontB, Brushes.Black, x2, yD + iLineCount * printFontB.Height, printFormat)
                    End If
            End Select
        Next


        ' Another page is requested while pages printed < ceiling(rows / 50). With 120 rows the
        ' limit is 3, so pages 1 and 2 set HasMorePages and page 3 ends the job. With 0 rows the
        ' limit is 0, so the single page ends the job at once.
        If i < System.Math.Ceiling(mResult.DataTableResult.Rows.Count / iLineMax) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            ' The statics are reset only on the last page, so the next print job starts again at
            ' page 1 and row 0.
            i = 0
            y = 0
            s_i = 0
        End If

    End Sub
#Region "Print Result Total"
    ''' <summary>
    ''' Prints the total results for the selected class and round, after the user confirms the copy
    ''' dialog.
    ''' </summary>
    Private Sub ButtonPrintResultTotal_Click(sender As System.Object, e As System.EventArgs) Handles ButtonResultTotalPrint.Click

        ' Refreshes the totals view before printing.
        UpdateViewResultTotal()

        ' Any result other than Cancel continues to printing.
        Dim drRetval As DialogResult = DialogCopies.ShowDialog()

        If drRetval <> System.Windows.Forms.DialogResult.Cancel Then

            With PrintDocumentResultTotal
                .DocumentName = ComboBoxResultTotalClass.Text & " (" & ComboBoxResultTotalRound.Text & ") Result Total"
                ' The copy count from the dialog is narrowed to Short for PrinterSettings.Copies.
                .PrinterSettings.Copies = CShort(DialogCopies.GetCopies)
                .PrinterSettings.PrinterName = DialogCopies.GetPrinterName
            End With

            ' Print runs the PrintDocumentResultTotal_PrintPage handler for every page. The
            ' completion message is shown after Print returns.
            PrintDocumentResultTotal.Print()
            MsgBox("印刷完了")
        End If
    End Sub

    ''' <summary>
    ''' Same page layout as the single-result printout, but it reads mResult.DataTableResultTotal
    ''' and adds an "R" column at the right margin. To make room, the other right-hand columns are
    ''' shifted 20 units left.
    ''' </summary>
    Private Sub PrintDocumentResultTotal_PrintPage(sender As System.Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocumentResultTotal.PrintPage
        Dim rdType As CRaceClass.RaceType

        ' The round combo index is cast directly to RoundCdType. This relies on the combo's item
        ' order matching that enumeration.
        mEvent.GetRaceType(ComboBoxResultTotalClass.SelectedIndex, CType(ComboBoxResultTotalRound.SelectedIndex, CDecoder_Base.RoundCdType), rdType)

        ' These statics work like the ones in the single-result handler: a page counter and the
        ' next start row, both reset on the last page.
        Static i As Integer = 0
        Static s_i As Integer = 0

        i += 1

        Dim iLineMax As Integer = 50
        Dim iLineCount As Integer = 0

        Dim x1 As Single = e.MarginBounds.Left
        Dim y1 As Single = e.MarginBounds.Top
        Dim x2 As Single = e.MarginBounds.Right
        Dim y2 As Single = e.MarginBounds.Bottom

        Dim printFont As New Font("Arial", 18)
        Dim printFontS As New Font("Arial", 8)
        Dim printFontB As New Font("Arial", 10)
        Dim printFormat As New StringFormat()

        printFormat.Alignment = StringAlignment.Far

        Dim yT As Integer

        'ページ上部・印刷
        yT = CInt(y1)
        e.Graphics.DrawString(mEvent.EventName, printFontS, Brushes.Black, x1, yT)

        Dim strtitldl As String = Me.ComboBoxResultTotalClass.Text
        Dim splitC As String() = strtitldl.Split(":"c)

        ' The title is built like the single-result title, with "Total" appended.
        e.Graphics.DrawString(splitC(1).Trim & "  -  " & ComboBoxResultTotalRound.Text & "  -  " & "Total", printFont, Brushes.Black, x1, yT + printFontS.Height)

        'ページヘッディング印刷
        Dim yH As Integer = yT + printFontS.Height + printFont.Height + 3


        e.Graphics.DrawLine(Pens.Black, x1, yH, x2, yH)
        Select Case rdType
            Case CRaceClass.RaceType.BestLap
                e.Graphics.DrawString("Best Lap", printFontS, Brushes.Black, x2, yH - printFontS.Height, printFormat)
            Case CRaceClass.RaceType.CBest3Lap
                e.Graphics.DrawString("Cont3 Lap Best", printFontS, Brushes.Black, x2, yH - printFontS.Height, printFormat)
            Case CRaceClass.RaceType.GLap
                e.Graphics.DrawString("G Lap", printFontS, Brushes.Black, x2, yH - printFontS.Height, printFormat)
            Case CRaceClass.RaceType.LapAndTime
                e.Graphics.DrawString("Lap + Race Time", printFontS, Brushes.Black, x2, yH - printFontS.Height, printFormat)
        End Select


        e.Graphics.DrawLine(Pens.Black, x1, y2 - printFontB.Height, x2, y2 - printFontB.Height)
        e.Graphics.DrawString("Printed by " & Me.Text, printFontB, Brushes.Black, x1, y2)
        e.Graphics.DrawString(Now.ToString, printFontB, Brushes.Black, x1 + 500, y2)


        yH = yH + 13
        e.Graphics.DrawString("Pos", printFontS, Brushes.Black, x1, yH)
        e.Graphics.DrawString("Name", printFontS, Brushes.Black, x1 + 40, yH)
        e.Graphics.DrawString("Team / Car Name", printFontS, Brushes.Black, x1 + 210, yH)

        ' The heading offsets x2-180, x2-84 and x2-20 must match the value offsets in the row loop
        ' below.
        Select Case rdType
            Case CRaceClass.RaceType.BestLap
                e.Graphics.DrawString("Best Lap", printFontS, Brushes.Black, x2 - 84, yH, printFormat)
                e.Graphics.DrawString("Diff", printFontS, Brushes.Black, x2 - 20, yH, printFormat)
            Case CRaceClass.RaceType.CBest3Lap
                e.Graphics.DrawString("Cont 3 Best", printFontS, Brushes.Black, x2 - 84, yH, printFormat)
                e.Graphics.DrawString("Diff", printFontS, Brushes.Black, x2 - 20, yH, printFormat)

            Case CRaceClass.RaceType.GLap
                e.Graphics.DrawString("G Lap", printFontS, Brushes.Black, x2 - 84, yH, printFormat)
                e.Graphics.DrawString("Diff", printFontS, Brushes.Black, x2 - 20, yH, printFormat)
            Case CRaceClass.RaceType.LapAndTime
                e.Graphics.DrawString("Laps", printFontS, Brushes.Black, x2 - 180, yH, printFormat)
                e.Graphics.DrawString("Race Time", printFontS, Brushes.Black, x2 - 84, yH, printFormat)
                e.Graphics.DrawString("Best Lap", printFontS, Brushes.Black, x2 - 20, yH, printFormat)

        End Select
        ' The "R" heading is printed for every race type. Its values are printed only for the four
        ' handled types.
        e.Graphics.DrawString("R", printFontS, Brushes.Black, x2, yH, printFormat)

        'ボディー印刷
        Dim yD As Integer = yH + printFontS.Height
        iLineCount = 0
        ' A local reference to the totals table. Setting it to Nothing at the end affects only
        ' this variable, not mResult's table.
        Dim tempDataTable As DataTable = mResult.DataTableResultTotal
        For iRow As Integer = s_i To tempDataTable.Rows.Count - 1 Step 1

            iLineCount += 1
            If iLineCount > iLineMax Then
                s_i = iRow
                Exit For
            End If

            e.Graphics.DrawString(tempDataTable.Rows(iRow).Item("Pos").ToString, printFontB, Brushes.Black, x1 + 25, yD + iLineCount * printFontB.Height, printFormat)
            Dim strDriver As String = ""
            If tempDataTable.Rows(iRow).Item("Name").ToString <> "" Then
                strDriver = tempDataTable.Rows(iRow).Item("Name").ToString
            Else
                strDriver = tempDataTable.Rows(iRow).Item("TpNo").ToString
            End If
            e.Graphics.DrawString(strDriver, printFontB, Brushes.Black, x1 + 40, yD + iLineCount * printFontB.Height)
            e.Graphics.DrawString(tempDataTable.Rows(iRow).Item("Team").ToString, printFontB, Brushes.Black, x1 + 210, yD + iLineCount * printFontB.Height)

            Select Case rdType
                Case CRaceClass.RaceType.BestLap
                    If tempDataTable.Rows(iRow).Item("Best Lap").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(tempDataTable.Rows(iRow).Item("Best Lap")).ToString("0.000"), printFontB, Brushes.Black, x2 - 84, yD + iLineCount * printFontB.Height, printFormat)
                    End If
                    If tempDataTable.Rows(iRow).Item("DiffB").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(tempDataTable.Rows(iRow).Item("DiffB")).ToString("0.000"), printFontB, Brushes.Black, x2 - 20, yD + iLineCount * printFontB.Height, printFormat)
                    End If
                    ' The R columns (RB, RC, RG, RT) go through CDbl and are printed with default
                    ' formatting, not the three-decimal format used for times.
                    If tempDataTable.Rows(iRow).Item("RB").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(tempDataTable.Rows(iRow).Item("RB")).ToString, printFontB, Brushes.Black, x2, yD + iLineCount * printFontB.Height, printFormat)
                    End If
                Case CRaceClass.RaceType.CBest3Lap
                    If tempDataTable.Rows(iRow).Item("Cont3").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(tempDataTable.Rows(iRow).Item("Cont3")).ToString("0.000"), printFontB, Brushes.Black, x2 - 84, yD + iLineCount * printFontB.Height, printFormat)
                    End If
                    If tempDataTable.Rows(iRow).Item("DiffC").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(tempDataTable.Rows(iRow).Item("DiffC")).ToString("0.000"), printFontB, Brushes.Black, x2 - 20, yD + iLineCount * printFontB.Height, printFormat)
                    End If
                    If tempDataTable.Rows(iRow).Item("RC").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(tempDataTable.Rows(iRow).Item("RC")).ToString, printFontB, Brushes.Black, x2, yD + iLineCount * printFontB.Height, printFormat)
                    End If
                Case CRaceClass.RaceType.GLap
                    If tempDataTable.Rows(iRow).Item("GLap").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(tempDataTable.Rows(iRow).Item("GLap")).ToString("0.000"), printFontB, Brushes.Black, x2 - 84, yD + iLineCount * printFontB.Height, printFormat)
                    End If
                    If tempDataTable.Rows(iRow).Item("DiffG").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(tempDataTable.Rows(iRow).Item("DiffG")).ToString("0.000"), printFontB, Brushes.Black, x2 - 20, yD + iLineCount * printFontB.Height, printFormat)
                    End If
                    If tempDataTable.Rows(iRow).Item("RG").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(tempDataTable.Rows(iRow).Item("RG")).ToString, printFontB, Brushes.Black, x2, yD + iLineCount * printFontB.Height, printFormat)
                    End If
                Case CRaceClass.RaceType.LapAndTime
                    e.Graphics.DrawString(tempDataTable.Rows(iRow).Item("Laps").ToString, printFontB, Brushes.Black, x2 - 180, yD + iLineCount * printFontB.Height, printFormat)
                    e.Graphics.DrawString(tempDataTable.Rows(iRow).Item("Race Time").ToString, printFontB, Brushes.Black, x2 - 84, yD + iLineCount * printFontB.Height, printFormat)
                    If tempDataTable.Rows(iRow).Item("Best Lap").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(tempDataTable.Rows(iRow).Item("Best Lap")).ToString("0.000"), printFontB, Brushes.Black, x2 - 20, yD + iLineCount * printFontB.Height, printFormat)
                    End If
                    If tempDataTable.Rows(iRow).Item("RT").ToString <> "" Then
                        e.Graphics.DrawString(CDbl(tempDataTable.Rows(iRow).Item("RT")).ToString, printFontB, Brushes.Black, x2, yD + iLineCount * printFontB.Height, printFormat)
                    End If
            End Select
        Next

        ' Same paging rule as the single-result printout: another page while i < ceiling(rows /
        ' 50). On the final page the statics are reset.
        If i < System.Math.Ceiling(tempDataTable.Rows.Count / iLineMax) Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            i = 0
            s_i = 0
        End If

        tempDataTable = Nothing
    End Sub
#End Region

#Region "Result"

    ''' <summary>
    ''' Chooses a loader based on the current grid order. Best-based orders read best-result rows,
    ''' and point-based orders read session rows for one round number. Any other grid order leaves
    ''' dataTableResult unchanged.
    ''' </summary>
    Private Sub SetDataTableResult()
        Select Case mEvent.CurrentGridOrder

            Case CRaceClass.GridOrder.LapAndTime
                SetDataTableResultBest()
            Case CRaceClass.GridOrder.BestLap
                SetDataTableResultBest()
            Case CRaceClass.GridOrder.CBest3Lap
                SetDataTableResultBest()
            Case CRaceClass.GridOrder.PointLapAndTime
                SetDataTableResultPoint()
            Case CRaceClass.GridOrder.FinalPoint
                SetDataTableResultPoint()
            Case CRaceClass.GridOrder.PointBestLap
                SetDataTableResultPoint()
            Case CRaceClass.GridOrder.PointGLap
                SetDataTableResultPoint()
        End Select
    End Sub
    Private Sub SetDataTableResultBest()

        Dim order As String = ""
        Dim wh_round As String = ""
        Dim t_name As String = ""

        ' For the final round, rows come from session_h. They are sorted by heat, then most laps,
        ' then shortest session_time. For example, in the same heat, 12 laps beats 11 laps, and
        ' between two 12-lap rows the lower session_time comes first.
        If mEvent.RaceIdentify.RoundCD = CDecoder_Base.RoundCdType.rcFinal Then
            order = " heat, laps desc, session_time"
            t_name = "session_h"
            ' This adds a second round_cd condition, equal to the one already in the main WHERE,
            ' with the final round's code quoted as text.
            wh_round = " and round_cd ='" & CInt(CDecoder_Base.RoundCdType.rcFinal).ToString & "'"
        Else

            ' For other rounds the table is result_best. The sort key depends on the race type:
            ' best_lap ascending, cont_best_lap ascending, or best_time_laps descending and then
            ' best_time ascending.
            Select Case mEvent.CurrentRaceType
                Case CRaceClass.RaceType.BestLap
                    order = "best_lap"
                    t_name = "result_best"
                    wh_round = ""
                Case CRaceClass.RaceType.CBest3Lap
                    order = "cont_best_lap"
                    t_name = "result_best"
                    wh_round = ""
                Case CRaceClass.RaceType.LapAndTime
                    order = "best_time_laps desc, best_time"
                    t_name = "result_best"
                    wh_round = ""
            End Select
        End If
        ' The LEFT JOIN keeps every result row, even one whose tp_no has no entry in m_entry. That
        ' row's entry columns are then null, which is why the printout falls back to TpNo when
        ' Name is empty. Round, class and event values come from mEvent and are concatenated into
        ' the SQL as numbers.
        Dim sql As String = "select * from " & t_name & " s left join m_entry m on s.tp_no = m.tp_no and s.class_id = m.class_id and s.event_id = m.event_id where round_cd = " & CInt(mEvent.RaceIdentify.RoundCD).ToString & " and s.class_id = " & mEvent.RaceIdentify.ClassID.ToString & " and s.event_id = " & mEvent.EventID.ToString & "  " & wh_round & " order by " & order


        ' The adapter uses the form's connection con.
        Dim da As New SQLiteDataAdapter(sql, con)

        ' Existing rows are cleared before Fill, so the table holds only this query's rows rather
        ' than adding them to earlier results.
        dataTableResult.Clear()
        da.Fill(dataTableResult)
        da.Dispose()
    End Sub
    ''' <summary>
    ''' Like SetDataTableResultBest, but every case reads session_h and the WHERE clause also
    ''' restricts rows to the current round number.
    ''' </summary>
    Private Sub SetDataTableResultPoint()

        Dim order As String = ""
        Dim wh_round As String = ""
        Dim t_name As String = ""

        If mEvent.RaceIdentify.RoundCD = CDecoder_Base.RoundCdType.rcFinal Then
            order = " heat, laps desc, session_time"
            t_name = "session_h"
            wh_round = " and round_cd ='" & CInt(CDecoder_Base.RoundCdType.rcFinal).ToString & "'"
        Else

            ' Sort keys for non-final rounds: best_lap ascending for BestLap, laps descending then
            ' session_time for LapAndTime, and cont2_best_lap ascending for GLap.
            Select Case mEvent.CurrentRaceType
                Case CRaceClass.RaceType.BestLap
                    order = "best_lap"
                    t_name = "session_h"
                    wh_round = ""
                Case CRaceClass.RaceType.LapAndTime
                    order = "laps desc, session_time"
                    t_name = "session_h"
                    wh_round = ""
                Case CRaceClass.RaceType.GLap
                    order = "cont2_best_lap"
                    t_name = "session_h"
                    wh_round = ""
            End Select
        End If

        ' wh_round is concatenated twice. For the final round this repeats the same round_cd
        ' condition. For other rounds it is empty in both places.
        Dim sql As String = "select * from " & t_name & " s left join m_entry m on s.tp_no = m.tp_no and s.class_id = m.class_id and s.event_id = m.event_id where round_cd = " & CInt(mEvent.RaceIdentify.RoundCD).ToString & " and s.class_id = " & mEvent.RaceIdentify.ClassID.ToString & " and s.event_id = " & mEvent.EventID.ToString & "  " & wh_round & " and s.round_num = " & mEvent.RaceIdentify.RoundNum.ToString & "  " & wh_round & " order by " & order


        Dim da As New SQLiteDataAdapter(sql, con)

        ' As in the best-result loader, existing rows are cleared and then the table is filled
        ' with the current round's rows.
        dataTableResult.Clear()
        da.Fill(dataTableResult)
        da.Dispose()
    End Sub
#End Region


End Class
