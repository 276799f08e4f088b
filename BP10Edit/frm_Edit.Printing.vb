Imports System

Partial Public Class frm_Edit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' PrintDocument raises this once per page, and it keeps raising it while e.HasMorePages is
    ''' True. With zero or one selected item it draws a single page from openFile. With two or more
    ''' it draws one page per selected file, using pageNum to pick the file and totleNum to decide
    ''' when to stop.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim UseFont As New Font("Times New Roman", 12, FontStyle.Regular)
        Dim ForeBrush As New SolidBrush(Color.Black)
        Dim chart_rec As Rectangle = e.MarginBounds
        ' Column step for the three label columns. For a margin width of 1000 it is 100, so the
        ' columns begin at printY, printY + 300 and printY + 600.
        Dim printX As Integer = chart_rec.Width / 10
        Dim printY As Short = 140
        ' Value column offset: 140 + 120 + 30 = 290. Each value sits 150 units to the right of its
        ' label, in the same row.
        Dim lefty As Short = printY + 120 + 30
        Dim page_file As String = ""
        Dim rect_x As Integer = 80
        Dim rect_y As Integer = 50
        Dim rect_w As Integer = 1069
        Dim rect_h As Integer = 497
        Dim frame_pen As New Pen(Color.Black, 2)
        ' Outer frame drawn from (80, 50), 1069 - 60 = 1009 wide and 720 tall. The 1000-wide
        ' charts at x 85 stay inside its right edge at 1089.
        e.Graphics.DrawRectangle(frame_pen, rect_x, rect_y, rect_w - 60, 720)
        ' Horizontal rule at y 50 + 130 = 180 separates the text block (rows 60 to 150) from the
        ' charts, which start at y 181 or lower.
        e.Graphics.DrawLine(frame_pen, rect_x, rect_y + 130, rect_x + rect_w - 60, rect_y + 130)
        ' The label sits at x 774 and its value is drawn later at x 824 in the same 30-unit band
        ' above the frame.
        e.Graphics.DrawString("MD5 :", UseFont, ForeBrush, New Rectangle(774, 30, 100, 30))
        e.Graphics.DrawString(MD_dll.COPYRIGHT, UseFont, ForeBrush, New Rectangle(80, 30, 1069, 100))
        ' Both zero and one selected item lead to the single-page path, which prints from openFile
        ' rather than from the selection.
        If FileListView.SelectedItems.Count = 0 Or FileListView.SelectedItems.Count = 1 Then

            totleNum = 1
            e.Graphics.DrawString(FormatStr("DATE", True), UseFont, ForeBrush, New Rectangle(printY, 60, rect_w, 100))
            e.Graphics.DrawString(FormatStr("TIME", True), UseFont, ForeBrush, New Rectangle(printY + (printX * 3), 60, rect_w, 100))
            e.Graphics.DrawString(FormatStr("HR", True), UseFont, ForeBrush, New Rectangle(printY + (printX * 6), 60, rect_w, 100))
            e.Graphics.DrawString(FormatStr("ANIMAL NO.", True), UseFont, ForeBrush, New Rectangle(printY, 90, rect_w, 100))
            e.Graphics.DrawString(FormatStr("STUDY NO.", True), UseFont, ForeBrush, New Rectangle(printY + (printX * 3), 90, rect_w, 100))
            e.Graphics.DrawString(FormatStr("SBP", True), UseFont, ForeBrush, New Rectangle(printY + (printX * 6), 90, rect_w, 100))
            e.Graphics.DrawString(FormatStr("WEIGHT", True), UseFont, ForeBrush, New Rectangle(printY, 120, rect_w, 100))
            e.Graphics.DrawString(FormatStr("SEX/AGE", True), UseFont, ForeBrush, New Rectangle(printY + (printX * 3), 120, rect_w, 100))
            e.Graphics.DrawString(FormatStr("COMMENT", True), UseFont, ForeBrush, New Rectangle(printY, 150, rect_w, 100))

            Dim pMes As New PrintMessage

            ' Labels are drawn regardless, but values are filled in only when a file is open.
            ' Otherwise the page shows labels and charts with empty value columns.
            If Not IsNothing(openFile) AndAlso Not IsNothing(openFile._FilePath) Then
                If FileListView.Items.Count > 0 Then
                    ' GetPrintMessage reads openFile, so the printed values are those of the
                    ' currently open recording, not necessarily the highlighted list item.
                    GetPrintMessage(pMes)
                End If
                ' bpmf controls whether the DBP and MBP rows appear at all. Their labels here and
                ' their values below are drawn under the same condition, so labels and values
                ' always match.
                If pMes.bpmf Then
                    e.Graphics.DrawString(FormatStr("DBP", True), UseFont, ForeBrush, New Rectangle(printY + (printX * 6), 120, rect_w, 100))
                    e.Graphics.DrawString(FormatStr("MBP", True), UseFont, ForeBrush, New Rectangle(printY + (printX * 6), 150, rect_w, 100))
                End If

                e.Graphics.DrawString(FormatStr(pMes.expDate, False), UseFont, ForeBrush, New Rectangle(lefty, 60, rect_w, 100))
                e.Graphics.DrawString(FormatStr(pMes.expTime, False), UseFont, ForeBrush, New Rectangle(lefty + (printX * 3), 60, rect_w, 100))
                e.Graphics.DrawString(FormatStr(pMes.hr, False), UseFont, ForeBrush, New Rectangle(lefty + (printX * 6), 60, rect_w, 100))
                e.Graphics.DrawString("bpm", UseFont, ForeBrush, New Rectangle(lefty + (printX * 6) + 50, 60, rect_w, 100))
                e.Graphics.DrawString(FormatStr(pMes.animalNo, False), UseFont, ForeBrush, New Rectangle(lefty, 90, rect_w, 100))
                e.Graphics.DrawString(FormatStr(pMes.studyNo, False), UseFont, ForeBrush, New Rectangle(lefty + (printX * 3), 90, rect_w, 100))
                e.Graphics.DrawString(FormatStr(MD_dll.Hint(pMes.sbp), False), UseFont, ForeBrush, New Rectangle(lefty + (printX * 6), 90, rect_w, 100))
                e.Graphics.DrawString("mmHg", UseFont, ForeBrush, New Rectangle(lefty + (printX * 6) + 50, 90, rect_w, 100))
                e.Graphics.DrawString(FormatStr(pMes.weight, False), UseFont, ForeBrush, New Rectangle(lefty, 120, rect_w, 100))
                e.Graphics.DrawString(FormatStr(pMes.sexag, False), UseFont, ForeBrush, New Rectangle(lefty + (printX * 3), 120, rect_w, 100))
                If pMes.bpmf Then

                    e.Graphics.DrawString(FormatStr(MD_dll.Hint(pMes.dbp), False), UseFont, ForeBrush, New Rectangle(lefty + (printX * 6), 120, rect_w, 100))
                    e.Graphics.DrawString("mmHg", UseFont, ForeBrush, New Rectangle(lefty + (printX * 6) + 50, 120, rect_w, 100))
                    e.Graphics.DrawString(FormatStr(MD_dll.Hint(pMes.mbp), False), UseFont, ForeBrush, New Rectangle(lefty + (printX * 6), 150, rect_w, 100))
                    e.Graphics.DrawString("mmHg", UseFont, ForeBrush, New Rectangle(lefty + (printX * 6) + 50, 150, rect_w, 100))
                End If

                e.Graphics.DrawString(FormatStr(pMes.comment, False), UseFont, ForeBrush, New Rectangle(lefty, 150, rect_w, 100))
                e.Graphics.DrawString(FormatStr(pMes.md5, False), UseFont, ForeBrush, New Rectangle(824, 30, 500, 30))

            End If
            ' Chart2 is printed as a 105-tall strip directly under the rule at y 180. Chart1 fills
            ' the rest of the frame, from y 285 down to 765.
            Dim chart2_rec As Rectangle = New Rectangle(85, 181, 1000, 105)
            Dim chart1_rec As Rectangle = New Rectangle(85, 285, 1000, 480)
            Chart2.Printing.PrintPaint(e.Graphics, chart2_rec)
            Chart1.Printing.PrintPaint(e.Graphics, chart1_rec)

        Else
            ' Recomputed on every page, so the page count always equals the current selection
            ' size.
            totleNum = FileListView.SelectedItems.Count
            ' pageNum selects which selected item this page shows, and the file path is built as
            ' folderPath plus a backslash plus the item text.
            page_file = folderPath + "\" + (FileListView.SelectedItems(pageNum).Text)
            Dim aFile As FileProcessing = New FileProcessing(page_file)
            ' When FileHandle returns False the handler exits before drawing anything.
            ' HasMorePages keeps its default of False, so the print job ends with this page.
            If FileHandle(page_file) = False Then
                Exit Sub
            End If
            e.Graphics.DrawString(FormatStr("DATE", True), UseFont, ForeBrush, New Rectangle(printY, 60, rect_w, 100))
            e.Graphics.DrawString(FormatStr("TIME", True), UseFont, ForeBrush, New Rectangle(printY + (printX * 3), 60, rect_w, 100))
            e.Graphics.DrawString(FormatStr("HR", True), UseFont, ForeBrush, New Rectangle(printY + (printX * 6), 60, rect_w, 100))
            e.Graphics.DrawString(FormatStr("ANIMAL NO.", True), UseFont, ForeBrush, New Rectangle(printY, 90, rect_w, 100))
            e.Graphics.DrawString(FormatStr("STUDY NO.", True), UseFont, ForeBrush, New Rectangle(printY + (printX * 3), 90, rect_w, 100))
            e.Graphics.DrawString(FormatStr("SBP", True), UseFont, ForeBrush, New Rectangle(printY + (printX * 6), 90, rect_w, 100))
            e.Graphics.DrawString(FormatStr("WEIGHT", True), UseFont, ForeBrush, New Rectangle(printY, 120, rect_w, 100))
            e.Graphics.DrawString(FormatStr("SEX/AGE", True), UseFont, ForeBrush, New Rectangle(printY + (printX * 3), 120, rect_w, 100))
            e.Graphics.DrawString(FormatStr("COMMENT", True), UseFont, ForeBrush, New Rectangle(printY, 150, rect_w, 100))

            Dim pMes As New PrintMessage

            ' Only aFile is tested here. GetPrintMessage itself always reads openFile, so the
            ' values come from whatever openFile holds at this point.
            If Not IsNothing(aFile) AndAlso Not IsNothing(aFile._FilePath) Then

                GetPrintMessage(pMes)
                If (pMes.bpmf) Then
                    e.Graphics.DrawString(FormatStr("DBP", True), UseFont, ForeBrush, New Rectangle(printY + (printX * 6), 120, rect_w, 100))
                    e.Graphics.DrawString(FormatStr("MBP", True), UseFont, ForeBrush, New Rectangle(printY + (printX * 6), 150, rect_w, 100))
                End If

                e.Graphics.DrawString(FormatStr(pMes.expDate, False), UseFont, ForeBrush, New Rectangle(lefty, 60, rect_w, 100))
                e.Graphics.DrawString(FormatStr(pMes.expTime, False), UseFont, ForeBrush, New Rectangle(lefty + (printX * 3), 60, rect_w, 100))
                e.Graphics.DrawString(FormatStr(pMes.hr, False), UseFont, ForeBrush, New Rectangle(lefty + (printX * 6), 60, rect_w, 100))
                e.Graphics.DrawString("bpm", UseFont, ForeBrush, New Rectangle(lefty + (printX * 6) + 50, 60, rect_w, 100))
                e.Graphics.DrawString(FormatStr(pMes.animalNo, False), UseFont, ForeBrush, New Rectangle(lefty, 90, rect_w, 100))
                e.Graphics.DrawString(FormatStr(pMes.studyNo, False), UseFont, ForeBrush, New Rectangle(lefty + (printX * 3), 90, rect_w, 100))
                e.Graphics.DrawString(FormatStr(MD_dll.Hint(pMes.sbp), False), UseFont, ForeBrush, New Rectangle(lefty + (printX * 6), 90, rect_w, 100))
                e.Graphics.DrawString("mmHg", UseFont, ForeBrush, New Rectangle(lefty + (printX * 6) + 50, 90, rect_w, 100))
                e.Graphics.DrawString(FormatStr(pMes.weight, False), UseFont, ForeBrush, New Rectangle(lefty, 120, rect_w, 100))
                e.Graphics.DrawString(FormatStr(pMes.sexag, False), UseFont, ForeBrush, New Rectangle(lefty + (printX * 3), 120, rect_w, 100))
                e.Graphics.DrawString(FormatStr(pMes.comment, False), UseFont, ForeBrush, New Rectangle(lefty, 150, rect_w, 100))
                If pMes.bpmf Then

                    e.Graphics.DrawString(FormatStr(MD_dll.Hint(pMes.dbp), False), UseFont, ForeBrush, New Rectangle(lefty + (printX * 6), 120, rect_w, 100))
                    e.Graphics.DrawString("mmHg", UseFont, ForeBrush, New Rectangle(lefty + (printX * 6) + 50, 120, rect_w, 100))
                    e.Graphics.DrawString(FormatStr(MD_dll.Hint(pMes.mbp), False), UseFont, ForeBrush, New Rectangle(lefty + (printX * 6), 150, rect_w, 100))
                    e.Graphics.DrawString("mmHg", UseFont, ForeBrush, New Rectangle(lefty + (printX * 6) + 50, 150, rect_w, 100))
                End If


                e.Graphics.DrawString(FormatStr(pMes.md5, False), UseFont, ForeBrush, New Rectangle(824, 30, 500, 30))

            End If
            ' In this mode Chart2 gets a 30-tall strip at y 230, which differs from the
            ' single-page layout. Chart1 uses the same area in both modes.
            Dim chart2_rec As Rectangle = New Rectangle(85, 230, 1000, 30)
            Dim chart1_rec As Rectangle = New Rectangle(85, 285, 1000, 480)
            Chart2.Printing.PrintPaint(e.Graphics, chart2_rec)
            Chart1.Printing.PrintPaint(e.Graphics, chart1_rec)
            ' Paging works like this: with 3 files selected, pages render at pageNum 0, 1 and 2.
            ' After the third, pageNum becomes 3, which is not below 3, so HasMorePages is False
            ' and pageNum returns to 0.
            pageNum = pageNum + 1
            If pageNum < totleNum Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                pageNum = 0
            End If
        End If


    End Sub
    ''' <summary>
    ''' With flag True the text becomes a label: ":" is padded to 10 characters, so "DATE" turns
    ''' into "DATE:" followed by nine spaces. With flag False the value is returned unchanged. No
    ''' return type is declared, so the result is an Object.
    ''' </summary>
    Private Function FormatStr(ByVal str As String, ByVal flag As Boolean)
        If flag = True Then
            Return str + ":".PadRight(10, " ")
        Else
            Return str
        End If
    End Function

    ''' <summary>
    ''' Copies everything the page needs from openFile into pmes. ByRef makes the filled fields
    ''' visible to the caller even if PrintMessage is a value type. The local sbp, dbp and mbp hide
    ''' the form's public fields of the same names, which are left untouched.
    ''' </summary>
    Private Sub GetPrintMessage(ByRef pmes As PrintMessage)
        Dim sbp, dbp, mbp As Short
        ' The argument order is sbp, mbp, dbp. That is not the order the locals are declared in,
        ' so keep it when changing this call.
        openFile.BpValue(sbp, mbp, dbp)
        ' EXPTIME must contain a space. The part before the first space is used as the date and
        ' the part after it as the time. With no space, index 1 does not exist and this line
        ' throws IndexOutOfRangeException, which aborts the page.
        pmes.expDate = openFile.EXPTIME.Split(" ")(0)
        pmes.expTime = openFile.EXPTIME.Split(" ")(1)
        pmes.animalNo = openFile._aniInfo.AID
        pmes.studyNo = openFile._aniInfo.EID
        pmes.weight = openFile._aniInfo.Weight
        pmes.sexag = openFile._aniInfo.SexAge
        pmes.comment = openFile._aniInfo.Comment
        pmes.hr = openFile._m_hrtrt
        pmes.sbp = sbp
        pmes.dbp = dbp
        pmes.mbp = mbp
        pmes.sampling = CStr(openFile.SMT)
        pmes.md5 = openFile._md5
        pmes.devType = openFile.DEVTYPE
        pmes.bpmf = openFile.bpmf

    End Sub

    ''' <summary>
    ''' Attaches the document and sets landscape orientation with margins of 50 left and right and
    ''' 150 top and bottom, in hundredths of an inch. Showing the preview is what triggers
    ''' PrintDocument1_PrintPage for every page.
    ''' </summary>
    Private Sub PrintToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem1.Click
        PrintPreviewDialog1.Document = PrintDocument1
        PrintDocument1.DefaultPageSettings.Landscape = True
        PrintDocument1.DefaultPageSettings.Margins = New Printing.Margins(50, 50, 150, 150)
        PrintPreviewDialog1.ShowDialog()
        ' This runs only after ShowDialog returns, so it affects later showings of the preview,
        ' not the first one.
        PrintPreviewDialog1.ShowIcon = False
    End Sub

    ''' <summary>
    ''' End stops the process at once. No FormClosing or FormClosed events run, and nothing is asked
    ''' of the user.
    ''' </summary>
    Private Sub ExitToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem1.Click
        End
    End Sub

    ''' <summary>
    ''' The menu items reuse the toolbar buttons' Click handlers through PerformClick, so each
    ''' action has a single implementation behind both the menu and the toolbar.
    ''' </summary>
    Private Sub AnaToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AnaToolStripMenuItem.Click
        AnA_ToolStripButton5.PerformClick()
    End Sub

    Private Sub FittingCurveToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FittingCurveToolStripMenuItem.Click
        Fitting_ToolStripButton9.PerformClick()
    End Sub

    Private Sub DBPToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DBPToolStripMenuItem.Click
        DBPOFF_ToolStripButton10.PerformClick()
    End Sub
End Class
