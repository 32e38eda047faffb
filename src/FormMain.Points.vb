' Shows, prints and copies each class's point standings over the qualifying rounds, and copies the
' plain result tables. Changing the class combo clears the point table and presets the round and
' effective-round combos. The print button then picks one of two PrintDocuments by the class's
' final grid order and resets the shared curPageNumber and maxPageNumber. The matching PrintPage
' handler draws one slice of printLineCount rows per page. The copy buttons turn mResult's tables
' into tab-separated lines on the clipboard, and the regrouping button reorders the class by
' points before rebuilding its heats.
Imports System.Data.SQLite

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    Private mLogger As New CLogger(mLicense, con, CLogger.AppCodeType.Race)
    Private mPCInfo As New CPCInfo
    ''' <summary>
    ''' Field initializers in one file run in declaration order, so mPCInfo above is already built
    ''' when its culture name is read here.
    ''' </summary>
    Private mAddMgs As New CAddMsg(mPCInfo.CurrentCultureName, CAddMsg.AppCodeType.Race)
    Public mEvent As New CEvent(con)
    Private mLapList As New CLapCheck(con)
    Public mResult As New CResult(con)
    Private dataTableMain As New DataTable
    Private dataTableResult As New DataTable
    Private dataTableBL0 As New DataTable
    Private dataTableBL1 As New DataTable
    Private dataTableBL2 As New DataTable
    Private dataTableNoise As New DataTable
    Private dataTableNoise0 As New DataTable
    Private minToGo As Double = 10
    Private posList As New List(Of String)
    Private RaceNum As Integer = 1

    ''' <summary>
    ''' Rows per printed page; the page handlers and the page-count calculation in the print button
    ''' must use this same value, or pages would overlap or skip rows.
    ''' </summary>
    Private printLineCount As Integer = 50

    Public Sub New()
        InitializeComponent()
        ' The suffixed title is what the printed footer shows after "Printed by".
        Me.Text = Me.Text & " M"
    End Sub

#Region "UpdateView"
    ''' <summary>
    ''' Binds the point table for a class to the grid and sets which round columns are visible.
    ''' pVRoundCnt picks the one Total column shown and must be 1 to 10, because "Total0" or
    ''' "Total11" does not exist and the column lookup would throw. pRoundCnt sets how many Point
    ''' columns are shown; with pRoundCnt = 3, Point1–Point3 are visible and Point4–Point10 are
    ''' hidden.
    ''' </summary>
    Private Sub UpdateViewPointGCup(ByVal pClassId As Integer, ByVal pVRoundCnt As Integer, _
                        ByVal pRoundCnt As Integer)
        ' Refills mResult.DataTableResultTotalPoint, so it must run before the DataSource is set
        ' on the next lines.
        mResult.SelectResultPointGCup(mEvent.EventID, pClassId, 1, pVRoundCnt)

        With DataGridViewResultTotalPoint
            .DataSource = mResult.DataTableResultTotalPoint

            .Columns("Pos").Width = 50
            .Columns("Pos").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Name").Width = 200
            .Columns("id").Visible = False
            .Columns("TPNo").Visible = False
            .Columns("Team").Width = 150
            .Columns("Total1").Width = 50
            .Columns("Total1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Total1").Visible = False
            .Columns("Total2").Width = 50
            .Columns("Total2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Total2").Visible = False
            .Columns("Total3").Width = 50
            .Columns("Total3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Total3").Visible = False
            .Columns("Total4").Width = 50
            .Columns("Total4").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Total4").Visible = False
            .Columns("Total5").Width = 50
            .Columns("Total5").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Total5").Visible = False
            .Columns("Total6").Width = 50
            .Columns("Total6").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Total6").Visible = False
            .Columns("Total7").Width = 50
            .Columns("Total7").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Total7").Visible = False
            .Columns("Total8").Width = 50
            .Columns("Total8").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Total8").Visible = False
            .Columns("Total9").Width = 50
            .Columns("Total9").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Total9").Visible = False
            .Columns("Total10").Width = 50
            .Columns("Total10").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Total10").Visible = False

            ' All ten Total columns are hidden first so that exactly one stays visible after this
            ' line, whatever round count was shown before.
            .Columns("Total" & pVRoundCnt.ToString).Visible = True

            .Columns("Point1").Width = 50
            .Columns("Point1").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Point2").Width = 50
            .Columns("Point2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Point3").Width = 50
            .Columns("Point3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Point4").Width = 50
            .Columns("Point4").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Point5").Width = 50
            .Columns("Point5").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Point6").Width = 50
            .Columns("Point6").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Point7").Width = 50
            .Columns("Point7").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Point8").Width = 50
            .Columns("Point8").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Point9").Width = 50
            .Columns("Point9").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Point10").Width = 50
            .Columns("Point10").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            For i = 1 To pRoundCnt
                .Columns("Point" & i.ToString).Visible = True
            Next
            ' When pRoundCnt is 10 this range is empty and no Point column is hidden.
            For i = pRoundCnt + 1 To 10
                .Columns("Point" & i.ToString).Visible = False
            Next

            ' The valid_point columns are only used by the printing code to decide shading, so
            ' they stay hidden on screen.
            For i = 1 To 10
                .Columns("valid_point" & i.ToString).Visible = False
            Next

            .Columns("Laps").Visible = False
            .Columns("BestTime").Width = 80
            .Columns("BestTime").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Rnd").Width = 30
            .Columns("Rnd").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End With
    End Sub
#End Region

#Region " 印刷1 Point リンクラップタイムレース "
    ''' <summary>
    ''' Each PrintPage event draws the page numbered curPageNumber and then advances it. The
    ''' document keeps asking for pages until curPageNumber reaches maxPageNumber. With
    ''' maxPageNumber = 3, the events draw pages 1, 2 and 3 and stop.
    ''' </summary>
    Private Sub PrintDocumentResultTotalPointLT_PrintPage(ByVal sender As Object, _
                                                          ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
                                                          Handles PrintDocumentResultTotalPointLT.PrintPage
        PrintPagePointLT(e)
        If curPageNumber >= maxPageNumber Then
            e.HasMorePages = False
        Else
            e.HasMorePages = True
        End If
        ' The counter is advanced after drawing, because PrintPagePointLT reads it to choose which
        ' rows belong on this page.
        curPageNumber += 1
    End Sub

    ''' <summary>
    ''' Same paging as the lap-and-time handler, but it draws with the G layout.
    ''' </summary>
    Private Sub PrintDocumentResultTotalPointG_PrintPage(ByVal sender As Object, _
                                                         ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
                                                         Handles PrintDocumentResultTotalPointG.PrintPage
        PrintPagePointG(e)
        If curPageNumber >= maxPageNumber Then
            e.HasMorePages = False
        Else
            e.HasMorePages = True
        End If
        curPageNumber += 1
    End Sub

    ''' <summary>
    ''' Draws one page of the point table. Rows are placed from curPageNumber, the number of rounds
    ''' from the round combo and the counted total from the effective-round combo. The class name
    ''' comes from the text after the first colon in the class combo, so that text must contain a
    ''' colon, or indexing element 1 throws.
    ''' </summary>
    Private Sub PrintPagePointLT(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim pVRoundCnt = ComboBoxPointRound.SelectedIndex + 1
        Dim pRoundCnt = ComboBoxPointRoundEffective.SelectedIndex + 1
        Dim lMarginLeft As Single = e.MarginBounds.Left
        Dim lMarginTop As Single = e.MarginBounds.Top
        Dim lMarginRight As Single = e.MarginBounds.Right
        Dim lMarginBottom As Single = e.MarginBounds.Bottom
        Dim fontH1 As New Font("Arial", 18)
        Dim fontH2 As New Font("Arial", 8)
        Dim fontNormal As New Font("Arial", 10)
        Dim strfmtR As New StringFormat
        strfmtR.Alignment = StringAlignment.Far
        Dim strfmtC As New StringFormat
        strfmtC.Alignment = StringAlignment.Center

        Dim putLineY As Integer = lMarginTop
        e.Graphics.DrawString(mEvent.EventName, fontH2, Brushes.Black, lMarginLeft, putLineY)
        Dim classText = ComboBoxPointResultTotalClass.Text.Split(CChar(":"))
        e.Graphics.DrawString(classText(1).Trim & "  -  POINT", fontH1, Brushes.Black, lMarginLeft, putLineY + fontH2.Height)
        Dim posWidth As Integer
        ' Splits the width left after about 400 units of fixed columns into pVRoundCnt + 1 equal
        ' cells: one for the total and one per round. With a right margin of 800 and 3 rounds,
        ' (800 − 400) / 4 = 100.
        posWidth = CInt(Math.Truncate((lMarginRight - 300 - 100) / (pVRoundCnt + 1)))
        Dim titleTopY = putLineY + fontH2.Height + fontH1.Height + 3
        'ヘッダー
        e.Graphics.DrawLine(Pens.Black, lMarginLeft, titleTopY, lMarginRight, titleTopY)
        e.Graphics.DrawString("POS", fontH2, Brushes.Black, lMarginLeft + 25, titleTopY, strfmtC)
        e.Graphics.DrawString("DRIVER", fontH2, Brushes.Black, lMarginLeft + 113, titleTopY, strfmtC)
        ' Cell k (counting from 0) spans 175 + posWidth·k to 175 + posWidth·(k + 1), so its centre
        ' is at k + 0.5. The total uses cell 0 and round R-n uses cell n, centred at n + 0.5; with
        ' posWidth 100, R-1 is centred at 175 + 150.
        e.Graphics.DrawString("T-" & pRoundCnt.ToString, fontH2, Brushes.Black, lMarginLeft + 175 + posWidth * 0.5, titleTopY, strfmtC)
        For i = 0 To pVRoundCnt - 1
            e.Graphics.DrawString("R-" & (i + 1).ToString, fontH2, Brushes.Black, lMarginLeft + 175 + posWidth * (i + 1.5), titleTopY, strfmtC)
        Next
        e.Graphics.DrawString("Best Time", fontH2, Brushes.Black, lMarginRight - 62, titleTopY, strfmtC)
        Dim lineTop = titleTopY + fontH2.Height
        e.Graphics.DrawLine(Pens.Black, lMarginLeft, lineTop, lMarginRight, lineTop)
        Dim pLineFeed = 5
        Dim lineHeight As Integer
        ' Row pitch is the normal font height plus Truncate(5 / 2) = 2 units of spacing.
        lineHeight = CInt(fontNormal.Height + Math.Truncate(pLineFeed / 2))

        Dim strbest As String
        ' データ挿入
        Dim dataIndex As Integer
        Dim putY As Integer
        For i = 0 To printLineCount - 1
            ' Page 2 starts at row (2 − 1) · 50 = 50, which is printed as position 51. The loop
            ' stops early on the last page once the rows run out.
            dataIndex = (curPageNumber - 1) * printLineCount + i
            If dataIndex > mResult.DataTableResultTotalPoint.Rows.Count - 1 Then
                Exit For
            End If
            Dim oRow As DataRow
            oRow = mResult.DataTableResultTotalPoint.Rows(dataIndex)
            putY = lineTop + i * lineHeight
            Dim Point As String
            e.Graphics.DrawString((dataIndex + 1).ToString, fontNormal, Brushes.Black, lMarginLeft + 25, putY, strfmtC)
            e.Graphics.DrawString(oRow("Name").ToString, fontNormal, Brushes.Black, lMarginLeft + 113, putY, strfmtC)

            ' The total column always uses Total for the effective-round count, matching the "T-"
            ' header.
            e.Graphics.DrawString(oRow("Total" & pRoundCnt.ToString).ToString, fontNormal, Brushes.Black, lMarginLeft + 175 + posWidth * 0.5, putY, strfmtC)
            For j = 0 To pVRoundCnt - 1
                Point = oRow("Point" & (j + 1).ToString).ToString
                ' 集計外
                If oRow("valid_point" & (j + 1).ToString) > pRoundCnt Or oRow("valid_point" & (j + 1).ToString) = 0 Then

                    ' The fill starts 2 units above putY and is one row pitch tall, so it ends on
                    ' this row's bottom rule at putY + font height.
                    e.Graphics.FillRectangle(Brushes.Gray, lMarginLeft + 175 + posWidth * (j + 1), putY + fontNormal.Height - lineHeight, posWidth, lineHeight)
                End If
                e.Graphics.DrawString(Point, fontNormal, Brushes.Black, lMarginLeft + 175 + posWidth * (j + 1.5), putY, strfmtC)
            Next

            strbest = oRow("BestTime").ToString
            ' A leading "00:" is dropped, so "00:01:05" prints as "01:05". BestTime must be at
            ' least three characters long, or Substring throws.
            If strbest.Substring(0, 3) = "00:" Then
                strbest = strbest.Substring(3)
            End If
            ' The result reads like "12L 01:05 (2)": laps, best time, then the round in brackets.
            strbest = oRow("Laps").ToString & "L " & strbest & " (" & oRow("Rnd").ToString & ")"
            e.Graphics.DrawString(strbest, fontNormal, Brushes.Black, lMarginRight - 62, putY, strfmtC)
            e.Graphics.DrawLine(Pens.Black, lMarginLeft, putY + fontNormal.Height, lMarginRight, putY + fontNormal.Height)
        Next

        ' The vertical rules run from the header rule down to the bottom rule of the last row
        ' drawn on this page.
        e.Graphics.DrawLine(Pens.Black, lMarginLeft, lineTop, lMarginLeft, putY + fontNormal.Height)
        e.Graphics.DrawLine(Pens.Black, lMarginRight, lineTop, lMarginRight, putY + fontNormal.Height)
        e.Graphics.DrawLine(Pens.Black, lMarginLeft + 50, lineTop, lMarginLeft + 50, putY + fontNormal.Height)
        e.Graphics.DrawLine(Pens.Black, lMarginLeft + 175, lineTop, lMarginLeft + 175, putY + fontNormal.Height)
        ' This draws pVRoundCnt + 1 lines: the right edge of the total cell and of each round
        ' cell. The last one divides the rounds from the Best Time column.
        For i = 0 To pVRoundCnt
            e.Graphics.DrawLine(Pens.Black, lMarginLeft + 175 + posWidth * (i + 1), lineTop, lMarginLeft + 175 + posWidth * (i + 1), putY + fontNormal.Height)
        Next

        ' The footer is drawn at the bottom margin line, below the printable area used by the
        ' rows.
        e.Graphics.DrawString("Printed by " & Me.Text, fontNormal, Brushes.Black, lMarginLeft, lMarginBottom)
        e.Graphics.DrawString(Now.ToString, fontNormal, Brushes.Black, lMarginRight, lMarginBottom, strfmtR)
    End Sub

    ''' <summary>
    ''' Same layout and paging as PrintPagePointLT. The only difference is that the Best Time column
    ''' prints BestTime unchanged, followed by the round in brackets, with no lap count and no "00:"
    ''' trimming.
    ''' </summary>
    Private Sub PrintPagePointG(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim pVRoundCnt = ComboBoxPointRound.SelectedIndex + 1
        Dim pRoundCnt = ComboBoxPointRoundEffective.SelectedIndex + 1
        Dim lMarginLeft As Single = e.MarginBounds.Left
        Dim lMarginTop As Single = e.MarginBounds.Top
        Dim lMarginRight As Single = e.MarginBounds.Right
        Dim lMarginBottom As Single = e.MarginBounds.Bottom
        Dim fontH1 As New Font("Arial", 18)
        Dim fontH2 As New Font("Arial", 8)
        Dim fontNormal As New Font("Arial", 10)
        Dim strfmtR As New StringFormat
        strfmtR.Alignment = StringAlignment.Far
        Dim strfmtC As New StringFormat
        strfmtC.Alignment = StringAlignment.Center

        Dim putLineY As Integer = lMarginTop
        e.Graphics.DrawString(mEvent.EventName, fontH2, Brushes.Black, lMarginLeft, putLineY)
        Dim classText = ComboBoxPointResultTotalClass.Text.Split(CChar(":"))
        e.Graphics.DrawString(classText(1).Trim & "  -  POINT", fontH1, Brushes.Black, lMarginLeft, putLineY + fontH2.Height)
        Dim posWidth As Integer
        posWidth = CInt(Math.Truncate((lMarginRight - 300 - 100) / (pVRoundCnt + 1)))
        Dim titleTopY = putLineY + fontH2.Height + fontH1.Height + 3
        e.Graphics.DrawLine(Pens.Black, lMarginLeft, titleTopY, lMarginRight, titleTopY)
        e.Graphics.DrawString("POS", fontH2, Brushes.Black, lMarginLeft + 25, titleTopY, strfmtC)
        e.Graphics.DrawString("DRIVER", fontH2, Brushes.Black, lMarginLeft + 113, titleTopY, strfmtC)
        e.Graphics.DrawString("T-" & pRoundCnt.ToString, fontH2, Brushes.Black, lMarginLeft + 175 + posWidth * 0.5, titleTopY, strfmtC)
        For i = 0 To pVRoundCnt - 1
            e.Graphics.DrawString("R-" & (i + 1).ToString, fontH2, Brushes.Black, lMarginLeft + 175 + posWidth * (i + 1.5), titleTopY, strfmtC)
        Next
        e.Graphics.DrawString("Best Time", fontH2, Brushes.Black, lMarginRight - 62, titleTopY, strfmtC)
        Dim lineTop = titleTopY + fontH2.Height
        e.Graphics.DrawLine(Pens.Black, lMarginLeft, lineTop, lMarginRight, lineTop)
        Dim pLineFeed = 5
        Dim lineHeight As Integer
        lineHeight = CInt(fontNormal.Height + Math.Truncate(pLineFeed / 2))

        Dim strbest As String
        ' データ挿入
        Dim dataIndex As Integer
        Dim putY As Integer
        For i = 0 To printLineCount - 1
            dataIndex = (curPageNumber - 1) * printLineCount + i
            If dataIndex > mResult.DataTableResultTotalPoint.Rows.Count - 1 Then
                Exit For
            End If
            Dim oRow As DataRow
            oRow = mResult.DataTableResultTotalPoint.Rows(dataIndex)
            putY = lineTop + i * lineHeight
            Dim Point As String
            e.Graphics.DrawString((dataIndex + 1).ToString, fontNormal, Brushes.Black, lMarginLeft + 25, putY, strfmtC)
            e.Graphics.DrawString(oRow("Name").ToString, fontNormal, Brushes.Black, lMarginLeft + 113, putY, strfmtC)

            e.Graphics.DrawString(oRow("Total" & pRoundCnt.ToString).ToString, fontNormal, Brushes.Black, lMarginLeft + 175 + posWidth * 0.5, putY, strfmtC)
            For j = 0 To pVRoundCnt - 1
                Point = oRow("Point" & (j + 1).ToString).ToString
                ' 集計外
                If oRow("valid_point" & (j + 1).ToString) > pRoundCnt Or oRow("valid_point" & (j + 1).ToString) = 0 Then

                    e.Graphics.FillRectangle(Brushes.Gray, lMarginLeft + 175 + posWidth * (j + 1), putY + fontNormal.Height - lineHeight, posWidth, lineHeight)
                End If
                e.Graphics.DrawString(Point, fontNormal, Brushes.Black, lMarginLeft + 175 + posWidth * (j + 1.5), putY, strfmtC)
            Next

            strbest = oRow("BestTime").ToString
            strbest = strbest & " (" & oRow("Rnd").ToString & ")"
            e.Graphics.DrawString(strbest, fontNormal, Brushes.Black, lMarginRight - 62, putY, strfmtC)
            e.Graphics.DrawLine(Pens.Black, lMarginLeft, putY + fontNormal.Height, lMarginRight, putY + fontNormal.Height)
        Next

        e.Graphics.DrawLine(Pens.Black, lMarginLeft, lineTop, lMarginLeft, putY + fontNormal.Height)
        e.Graphics.DrawLine(Pens.Black, lMarginRight, lineTop, lMarginRight, putY + fontNormal.Height)
        e.Graphics.DrawLine(Pens.Black, lMarginLeft + 50, lineTop, lMarginLeft + 50, putY + fontNormal.Height)
        e.Graphics.DrawLine(Pens.Black, lMarginLeft + 175, lineTop, lMarginLeft + 175, putY + fontNormal.Height)
        For i = 0 To pVRoundCnt
            e.Graphics.DrawLine(Pens.Black, lMarginLeft + 175 + posWidth * (i + 1), lineTop, lMarginLeft + 175 + posWidth * (i + 1), putY + fontNormal.Height)
        Next

        e.Graphics.DrawString("Printed by " & Me.Text, fontNormal, Brushes.Black, lMarginLeft, lMarginBottom)
        e.Graphics.DrawString(Now.ToString, fontNormal, Brushes.Black, lMarginRight, lMarginBottom, strfmtR)
    End Sub
#End Region

#Region " 印刷2 Point "
    ''' <summary>
    ''' Prints only after the copies dialog is not cancelled. The class's final grid order picks the
    ''' document; any other order prints nothing, yet the completion message is still shown.
    ''' </summary>
    Private Sub ButtonPrintResultTotalPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPrintResultTotalPoint.Click
        If DialogCopies.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            Select Case mEvent.ClassList(ComboBoxPointResultTotalClass.SelectedIndex).FinalGridOrder
                Case CRaceClass.GridOrder.PointLapAndTime
                    With PrintDocumentResultTotalPointLT
                        .DocumentName = ComboBoxPointResultTotalClass.Text & " (" & ComboBoxPointRound.Text & "-" & ComboBoxPointRoundEffective.Text & ") Result Total Point"
                        .PrinterSettings.Copies = CShort(DialogCopies.GetCopies)
                        .PrinterSettings.PrinterName = DialogCopies.GetPrinterName()
                    End With
                    ' The page counters are shared with the PrintPage handlers, so they must be
                    ' reset before Print starts, or a second print would begin past page 1.
                    curPageNumber = 1
                    ' Pages = 1 + Truncate((rows − 1) / 50). 120 rows give 1 + 2 = 3 pages; 50
                    ' rows give 1 page; 0 rows give 1 + Truncate(−0.02) = 1 page with just the
                    ' header.
                    maxPageNumber = CInt(1 + Math.Truncate((mResult.DataTableResultTotalPoint.Rows.Count - 1) / printLineCount))
                    PrintDocumentResultTotalPointLT.Print()
                Case CRaceClass.GridOrder.PointGLap
                    With PrintDocumentResultTotalPointG
                        .DocumentName = ComboBoxPointResultTotalClass.Text & " (" & ComboBoxPointRound.Text & "-" & ComboBoxPointRoundEffective.Text & ") Result Total Point"
                        .PrinterSettings.Copies = CShort(DialogCopies.GetCopies)
                        .PrinterSettings.PrinterName = DialogCopies.GetPrinterName()
                    End With
                    curPageNumber = 1
                    maxPageNumber = CInt(1 + Math.Truncate((mResult.DataTableResultTotalPoint.Rows.Count - 1) / printLineCount))
                    PrintDocumentResultTotalPointG.Print()
            End Select
            MsgBox("印刷完了")
        End If
    End Sub

    ''' <summary>
    ''' Builds one tab-separated line per standings row, ready to paste into a spreadsheet. The
    ''' columns are position, TPNo, name, team, the total for the effective count, then Point1 up to
    ''' the selected round count, then best time. The best time is formatted as on the lap-and-time
    ''' printout, so BestTime needs at least three characters here too.
    ''' </summary>
    Private Sub ButtonPonitResultTotalCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPonitResultTotalCopy.Click
        Dim strCopy As String = ""
        For i = 0 To mResult.DataTableResultTotalPoint.Rows.Count - 1
            With mResult.DataTableResultTotalPoint.Rows(i)
                strCopy = strCopy & .Item("Pos").ToString & vbTab
                strCopy = strCopy & .Item("TPNo").ToString & vbTab
                strCopy = strCopy & .Item("Name").ToString & vbTab
                strCopy = strCopy & .Item("Team").ToString & vbTab
                strCopy = strCopy & .Item("Total" & (ComboBoxPointRoundEffective.SelectedIndex + 1).ToString()).ToString() & vbTab
                For j = 1 To ComboBoxPointRound.SelectedIndex + 1
                    strCopy = strCopy & .Item("Point" & j.ToString).ToString & vbTab
                Next
                Dim strbest As String
                strbest = .Item("BestTime").ToString
                If strbest.Substring(0, 3) = "00:" Then
                    strbest = strbest.Substring(3)
                End If
                strbest = .Item("Laps").ToString & "L " & strbest & " (" & .Item("Rnd").ToString & ")"
                strCopy = strCopy & strbest
                strCopy = strCopy & vbCrLf
            End With
        Next
        ' With no rows the text is empty, which Clipboard.SetText refuses, so nothing is copied.
        If strCopy <> "" Then Clipboard.SetText(strCopy)
    End Sub

    ''' <summary>
    ''' Works out the race type from the class and round combos, then copies the total result table.
    ''' The first four columns are always the same, and the rest depend on the race type. A type not
    ''' listed copies only those four, each followed by a tab.
    ''' </summary>
    Private Sub ButtonResultTotalCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonResultTotalCopy.Click
        Dim mRace As CRaceClass.RaceType
        ' The race type comes back through the third argument, so it must be set before the Select
        ' below reads it.
        mEvent.ComboIndexToRaceType(ComboBoxResultTotalClass.SelectedIndex, _
                                    ComboBoxResultTotalRound.SelectedIndex, _
                                    mRace)
        Dim strCopy As String = ""
        For i = 0 To mResult.DataTableResultTotal.Rows.Count - 1
            With mResult.DataTableResultTotal.Rows(i)
                strCopy = strCopy & .Item("Pos").ToString & vbTab
                strCopy = strCopy & .Item("TPNo").ToString & vbTab
                strCopy = strCopy & .Item("Name").ToString & vbTab
                strCopy = strCopy & .Item("Team").ToString & vbTab
                Select Case mRace
                    Case CRaceClass.RaceType.BestLap
                        strCopy = strCopy & .Item("Best Lap").ToString & vbTab
                        strCopy = strCopy & .Item("DiffB").ToString
                    Case CRaceClass.RaceType.CBest3Lap
                        strCopy = strCopy & .Item("Cont3").ToString & vbTab
                        strCopy = strCopy & .Item("DiffC").ToString
                    Case CRaceClass.RaceType.GLap
                        strCopy = strCopy & .Item("GLap").ToString & vbTab
                        strCopy = strCopy & .Item("DiffG").ToString
                    Case CRaceClass.RaceType.LapAndTime
                        strCopy = strCopy & .Item("Laps").ToString & vbTab
                        strCopy = strCopy & .Item("Race Time").ToString & vbTab
                        strCopy = strCopy & .Item("Best Lap").ToString
                End Select
                strCopy = strCopy & vbCrLf
            End With
        Next
        If strCopy <> "" Then Clipboard.SetText(strCopy)
    End Sub

    ''' <summary>
    ''' Same copy format as the total-result copy, but it reads DataTableResult and takes the race
    ''' type from the single-result class and round combos.
    ''' </summary>
    Private Sub ButtonResultCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonResultCopy.Click
        Dim mRace As CRaceClass.RaceType
        mEvent.ComboIndexToRaceType(ComboBoxResultClass.SelectedIndex, _
                                    ComboBoxResultRound.SelectedIndex, _
                                    mRace)
        Dim strCopy As String = ""
        For i = 0 To mResult.DataTableResult.Rows.Count - 1
            With mResult.DataTableResult.Rows(i)
                strCopy = strCopy & .Item("Pos").ToString & vbTab
                strCopy = strCopy & .Item("TPNo").ToString & vbTab
                strCopy = strCopy & .Item("Name").ToString & vbTab
                strCopy = strCopy & .Item("Team").ToString & vbTab
                Select Case mRace
                    Case CRaceClass.RaceType.BestLap
                        strCopy = strCopy & .Item("Best Lap").ToString & vbTab
                        strCopy = strCopy & .Item("DiffB").ToString
                    Case CRaceClass.RaceType.CBest3Lap
                        strCopy = strCopy & .Item("Cont3").ToString & vbTab
                        strCopy = strCopy & .Item("DiffC").ToString
                    Case CRaceClass.RaceType.GLap
                        strCopy = strCopy & .Item("GLap").ToString & vbTab
                        strCopy = strCopy & .Item("DiffG").ToString
                    Case CRaceClass.RaceType.LapAndTime
                        strCopy = strCopy & .Item("Laps").ToString & vbTab
                        strCopy = strCopy & .Item("Race Time").ToString & vbTab
                        strCopy = strCopy & .Item("Best Lap").ToString
                End Select
                strCopy = strCopy & vbCrLf
            End With
        Next
        If strCopy <> "" Then Clipboard.SetText(strCopy)
    End Sub
#End Region

#Region " 得点計算 Result（表示／印刷） Forget "

    ''' <summary>
    ''' Clears the point table so the grid, printout and copy cannot show the previous class's
    ''' standings. It then presets the round combo to the event's qualifying race count and the
    ''' effective-round combo to the class's point count. Both combos are zero-based, so a count of
    ''' 3 selects index 2.
    ''' </summary>
    Private Sub ComboBoxPointResultTotalClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxPointResultTotalClass.SelectedIndexChanged
        mResult.DataTableResultTotalPoint.Clear()
        ComboBoxPointRound.SelectedIndex = mEvent.QFRaceCount - 1
        Dim mClassId As Integer
        mEvent.ComboIndexToClassId(ComboBoxPointResultTotalClass.SelectedIndex, _
                                   mClassId)
        ' Class ids start at 1 while ClassList is indexed from 0, hence the − 1.
        ComboBoxPointRoundEffective.SelectedIndex = mEvent.ClassList(mClassId - 1).QFPointNumber - 1
    End Sub

    '再グルーピング
    Private Sub ButtonPointReGrouping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPointReGrouping.Click
        Dim mClassId As Integer
        mEvent.ComboIndexToClassId(ComboBoxPointResultTotalClass.SelectedIndex, _
                                   mClassId)
        ' Orders the class's qualifying grid by points over the effective round count. This has to
        ' come before the heat grouping below, which works from that order.
        FormEvent.SetOrderPointLapAndTime(FormEvent.TargetGrid.qf, _
                               mClassId, _
                               ComboBoxPointRoundEffective.SelectedIndex + 1, _
                               0)

        'Pointでグループ化
        Dim mSize As Integer
        ' The heat size comes from the same class, so the regrouped heats never exceed the class's
        ' maximum heat size.
        mSize = mEvent.ClassList(mClassId - 1).QFHeatMaxSize

        'エントリーの最大サイズに変更（ヒートの最大サイズ）
        FormEvent.GroupingQFUpdateHeatAndCarNo(mSize, mClassId)
    End Sub
#End Region

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer components are disposed only on an explicit dispose. The base Dispose runs
        ' in Finally, so it still happens if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
End Class
