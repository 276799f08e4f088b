Imports System.Windows.Forms.DataVisualization.Charting
Imports System
Imports System.Windows.Forms
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography

Partial Public Class frm_Edit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pushes the computed pressure values of openFile into the labels and shows the mean and
    ''' diastolic group only when bpmf is non-zero; systolic is always shown.
    ''' </summary>
    Private Sub Results_View()

        lb_dbp.Text = Hint(openFile._Dbp)

        lb_mdp.Text = Hint(openFile._Mbp)

        lb_sbp.Text = Hint(openFile._Sbp)

        If openFile.bpmf <> 0 Then

            lb_mdp.Visible = True

            lb_dbp.Visible = True

            lb_mes.Visible = True

            Label9.Visible = True

            lb_ddp.Visible = True

            lb_mbp.Visible = True

            lb_mbp_unit.Visible = True

            lb_dbp_unit.Visible = True


        Else

            lb_mdp.Visible = False

            lb_dbp.Visible = False

            lb_mes.Visible = False

            Label9.Visible = False

            lb_ddp.Visible = False

            lb_mbp.Visible = False

            lb_mbp_unit.Visible = False

            lb_dbp_unit.Visible = False

        End If

        ' Marker positions are stored as sample indices, so multiplying by the sampling interval
        ' gives milliseconds, e.g. _sk0 = 120 at 2 ms per sample shows "S:240ms".
        tss_Info.Text = "S:" & openFile._sk0 * openFile.m_sanpling_interval & "ms M:" & openFile._sk1 * openFile.m_sanpling_interval & "ms"

    End Sub


    ''' <summary>
    ''' Blanks every result label and all chart points before a new file is shown; the mean and
    ''' diastolic labels are made visible again here and Results_View later decides whether they
    ''' stay visible.
    ''' </summary>
    Private Sub ClearShow()

        lb_sense.Text = ""

        lb_press.Text = ""

        lb_type.Text = ""

        lb_no.Text = ""

        lb_hr.Text = ""

        lb_mdp.Text = ""

        lb_mdp.Visible = True

        lb_sbp.Text = ""

        lb_dbp.Text = ""

        lb_dbp.Visible = True

        lb_err.Visible = False

        tss_md5.Text = ""

        tls_time.Text = ""

        lb_mes.Text = ""

        tss_Info.Text = ""

        ' The vertical zoom level goes back to 700 for each newly shown file.
        zoomY = 700

        For Each cseries As Series In Chart1.Series
            cseries.Points.Clear()
        Next

        For Each cseries As Series In Chart2.Series
            cseries.Points.Clear()
        Next

    End Sub


    ''' <summary>
    ''' Shows the open dialog; a single valid file is loaded and becomes the only list entry, while
    ''' a multi-selection loads the first file and lists every selected name. Only bare file names
    ''' go into the list, so folderPath is what lets the Up/Down handlers rebuild full paths later.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click

        OpenFileDialog1.Filter = ""

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            If Not (System.IO.File.Exists(OpenFileDialog1.FileName)) Then

                MsgBox("File is not exit!")

            Else

                folderPath = IO.Path.GetDirectoryName(OpenFileDialog1.FileName)

                If OpenFileDialog1.FileNames.Length = 1 Then

                    folderPath = IO.Path.GetDirectoryName(OpenFileDialog1.FileName)

                    ' If FileHandle reports failure, the handler returns before the list is
                    ' touched, so the previous list and selection stay as they were.
                    If FileHandle(OpenFileDialog1.FileName) = True Then
                    Else
                        Exit Sub
                    End If

                    FileListView.Items.Clear()

                    FileListView.Items.Add(System.IO.Path.GetFileName(openFile._FilePath))

                Else

                    ' The dialog returns all names of a multi-selection from one folder, so the
                    ' folder of the first name serves for every list entry.
                    folderPath = IO.Path.GetDirectoryName(OpenFileDialog1.FileNames(0))

                    If IsInvalidBPTERMFileName(OpenFileDialog1.FileNames(0)) Then
                        MsgBox("InValid File!")
                    Else
                        FileHandle(OpenFileDialog1.FileNames(0))
                    End If

                    FileListView.Items.Clear()

                    For Each FileName As String In OpenFileDialog1.FileNames

                        FileListView.Items.Add(System.IO.Path.GetFileName(FileName))

                    Next

                End If

            End If

        Else


        End If

    End Sub


    ''' <summary>
    ''' Averages ad1 elements 4 to 7 (the shift by 2 divides by 4), halves the average and rounds it
    ''' to the nearest 10. For example, 400, 404, 408 and 412 sum to 1624, giving an average of 406,
    ''' then 203, then 20.3, which rounds to 20 for a result of 200.
    ''' </summary>
    Private Function Press() As Short

        Dim x, y, z As Short

        z = (openFile.ad1(4) + openFile.ad1(5) + openFile.ad1(6) + openFile.ad1(7)) >> 2

        x = z >> 1

        ' Math.Round uses banker's rounding by default, so 205 / 10 = 20.5 rounds to 20 and the
        ' result is 200, not 210.
        y = Math.Round(x / 10)

        Press = y * 10


    End Function

    ''' <summary>
    ''' Central keyboard handler, active only while a file is loaded, except for O (open). Left and
    ''' Right move the candidate marker position, Enter commits it, Escape cancels, Up and Down step
    ''' through the file list, and the digit and letter keys start marker moves or click toolbar and
    ''' menu items.
    ''' </summary>
    Private Sub frm_Edit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim tmpItem As ListViewItem
        Dim currItem As ListViewItem
        Dim currIndex As Integer

        Dim tmpItem2 As ListViewItem
        Dim currItem2 As ListViewItem
        Dim currIndex2 As Integer

        If Not IsNothing(openFile) AndAlso Not IsNothing(openFile._FilePath) Then

            Application.DoEvents()

            ' currentX is in axis units (milliseconds), so each press moves exactly one sample;
            ' the position is clamped to 0 and to 4000 samples, e.g. 0 to 8000 ms at 2 ms per
            ' sample.
            If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Then
                If e.KeyCode = Keys.Left Then
                    currentX = currentX - openFile.m_sanpling_interval
                    If currentX < 0 Then currentX = 0
                End If

                If e.KeyCode = Keys.Right Then
                    currentX = currentX + openFile.m_sanpling_interval
                    If currentX > FileProcessing.dataLength * openFile.m_sanpling_interval Then currentX = FileProcessing.dataLength * openFile.m_sanpling_interval
                End If
                ' avalue holds the two X coordinates of the vertical guide line; they are the same
                ' value, which keeps the line upright when bound against bvalue.
                avalue = New Double() {currentX, currentX}

                draw_move_line()

                sk01_review()

            End If

            ' Enter only commits while reflesh is set, which sk0_selected, sk1_selected or a first
            ' double-click on a marker turns on. Moving the mean marker (skMove = 2) also requires
            ' mdbShowFlag.
            If (e.KeyCode = Keys.Enter) And reflesh = True Then

                If skMove = 1 Then

                    chartControl.RemoveVerticalLine()

                    chartControl.MoveSkLine(0, currentX / openFile.m_sanpling_interval)

                    ' Flooring the millisecond position and dividing by the interval turns it back
                    ' into a sample index, e.g. 240 ms at 2 ms per sample gives index 120.
                    openFile._sk0 = Math.Floor(currentX) / openFile.m_sanpling_interval

                    If analysisFlag = True Then
                        lb_sbp.ForeColor = Color.Blue
                    Else
                        lb_sbp.ForeColor = Color.Black
                    End If
                    skMove = 0

                End If
                If skMove = 2 And mdbShowFlag = True Then
                    chartControl.RemoveVerticalLine()
                    chartControl.MoveSkLine(1, currentX / openFile.m_sanpling_interval)
                    openFile._sk1 = Math.Floor(currentX) / openFile.m_sanpling_interval
                    If analysisFlag = True Then
                        lb_mdp.ForeColor = Color.Blue
                    Else
                        lb_mdp.ForeColor = Color.Black
                    End If
                    skMove = 0
                End If

                Dim maxVa, minVa As Short

                ' The values are recomputed from the new marker before set_sk01 refreshes the
                ' labels; maxVa and minVa are only passed in as locals and are not read
                ' afterwards.
                getSMD(maxVa, minVa, openFile.new_rrz)

                set_sk01()

                reflesh = False

            End If


            ' Escape drops the pending move without changing _sk0 or _sk1; skMove must be 0 before
            ' del_move_line, because that method only clears the guide line in that state.
            If e.KeyCode = Keys.Escape Then
                skMove = 0
                del_move_line()
                reflesh = False
            End If

            ' Up moves the selection one entry back and wraps around, so from index 0 in a list of
            ' 5 it goes to index 4; with nothing selected it picks the first entry. The chosen
            ' file is then loaded from folderPath.
            If e.KeyCode = Keys.Up Then

                If FileListView.Items.Count < 1 Then

                    Exit Sub

                End If

                If FileListView.SelectedItems.Count > 0 Then

                    currItem = FileListView.SelectedItems(0)

                    ' Under Mono the focused list has already moved its selection itself, without
                    ' wrapping, before this runs: the move starts from the item of the file on show.
                    If FileListView.Focused Then currItem = If(FileListView.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) IO.Path.GetFullPath(folderPath & "/" & i.Text) = openFile._FilePath), currItem)

                    currIndex = currItem.Index

                    If currIndex >= 1 Then
                        tmpItem = FileListView.Items(currIndex - 1)
                    Else
                        tmpItem = FileListView.Items(FileListView.Items.Count - 1)

                    End If
                Else
                    currItem = FileListView.Items(0)

                    tmpItem = FileListView.Items(0)

                End If

                FileListView.Focus()
                currItem.Selected = False
                tmpItem.Selected = True
                tmpItem.Focused = True
                FileHandle(folderPath & "/" & tmpItem.Text)

            End If

            ' Down moves the selection one entry forward and wraps around, so from index 4 in a
            ' list of 5 it goes back to index 0; with nothing selected it picks the first entry.
            If e.KeyCode = Keys.Down Then

                If FileListView.Items.Count < 1 Then

                    Exit Sub

                End If
                If FileListView.SelectedItems.Count > 0 Then

                    currItem2 = FileListView.SelectedItems(0)

                    If FileListView.Focused Then currItem2 = If(FileListView.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) IO.Path.GetFullPath(folderPath & "/" & i.Text) = openFile._FilePath), currItem2)

                    currIndex2 = currItem2.Index

                    If currIndex2 <= FileListView.Items.Count - 1 - 1 Then
                        tmpItem2 = FileListView.Items(currIndex2 + 1)
                    Else
                        tmpItem2 = FileListView.Items(0)

                    End If

                Else
                    currItem2 = FileListView.Items(0)

                    tmpItem2 = FileListView.Items(0)

                End If

                FileListView.Focus()
                currItem2.Selected = False
                tmpItem2.Selected = True
                tmpItem2.Focused = True
                FileHandle(folderPath & "/" & tmpItem2.Text)
            End If

            key_code_done = e.KeyCode

            ' Delete goes to the recycle action while Shift is held and otherwise only removes
            ' the entry from the list, both through the menu items' click handlers.
            If e.KeyCode = Keys.Delete Then
                If e.Shift Then
                    MoveToRecycleToolStripMenuItem.PerformClick()
                Else
                    RemoveFromListToolStripMenuItem.PerformClick()
                End If

            End If

            If e.KeyCode = Keys.ShiftKey Then
                key_code_shift = Keys.ShiftKey
            End If

            If e.KeyCode = Keys.D1 Then
                sk0_selected()
            ElseIf e.KeyCode = Keys.D2 Then

                ' The mean marker can only be picked when bpmf equals 1.
                If openFile.bpmf = 1 Then
                    sk1_selected()
                End If

            ElseIf e.KeyCode = Keys.D Then

                DBPToolStripMenuItem.PerformClick()
            ElseIf e.KeyCode = Keys.Y Then
                AnaToolStripMenuItem.PerformClick()
            ElseIf e.KeyCode = Keys.F Then
                FittingCurveToolStripMenuItem.PerformClick()
            ElseIf e.KeyCode = Keys.I Then
                EditIDToolStripMenuItem.PerformClick()

            ElseIf e.KeyCode = Keys.H Then
                HzoominToolStripButton6.PerformClick()

            ElseIf e.KeyCode = Keys.V Then
                VzoominToolStripButton3.PerformClick()
            ElseIf e.KeyCode = Keys.S Then
                Save_ToolStripButton2.PerformClick()
            End If

        End If

        ' O sits outside the open-file check, so a file can be opened with the keyboard before
        ' anything is loaded.
        If e.KeyCode = Keys.O Then
            Open_ToolStripButton1.PerformClick()
        End If

        key_code_done = Keys.None
        key_code_shift = Keys.None

    End Sub

    ''' <summary>
    ''' Returning Nothing (False) for the four arrow keys without calling the base class stops them
    ''' from being used to move focus between controls, which leaves them to the key handlers above.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean

        If (((keyData = Keys.Left) Or (keyData = Keys.Right)) Or (keyData = Keys.Up)) Or (keyData = Keys.Down) Then

            Return Nothing

        Else

            Return MyBase.ProcessDialogKey(keyData)

        End If

    End Function

    ''' <summary>
    ''' Creates chartControl, which the marker commit code relies on, so this must run before any
    ''' marker can be moved. Series colours and widths come from user settings looked up by colour
    ''' name.
    ''' </summary>
    Private Sub LoadChartSetting()

        chartControl = New ChartControl(Chart1, Chart2)

        Chart1.Series("Pressure").Color = System.Drawing.Color.FromName(My.Settings.PressColor)

        Chart1.Series("HR").Color = System.Drawing.Color.FromName(My.Settings.SingleColor)

        Chart1.Series("FitLine").Color = System.Drawing.Color.FromName(My.Settings.FitLineColor)

        Chart1.Series("Sk0").Color = System.Drawing.Color.FromName(My.Settings.SBPColor)

        Chart1.Series("Sk1").Color = System.Drawing.Color.FromName(My.Settings.MBPColor)

        Chart1.Series("Pressure").BorderWidth = My.Settings.PressWidth

        Chart1.Series("HR").BorderWidth = My.Settings.SingleWidth

        Chart1.Series("FitLine").BorderWidth = My.Settings.FitLineWidth

        Chart1.Series("Sk0").BorderWidth = My.Settings.SBPWidth

        Chart1.Series("Sk1").BorderWidth = My.Settings.MBPWidth

        If My.Settings.GridLineShow = True Then

            Chart1.ChartAreas("ChartArea1").AxisX.MajorGrid.Enabled = True

            Chart1.ChartAreas("ChartArea1").AxisY.MajorGrid.Enabled = True


        Else

            Chart1.ChartAreas("ChartArea1").AxisX.MajorGrid.Enabled = False

            Chart1.ChartAreas("ChartArea1").AxisY.MajorGrid.Enabled = False


        End If

    End Sub

    ''' <summary>
    ''' Clears both tracked keys whenever any key is released.
    ''' </summary>
    Private Sub frm_Edit_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        key_code_done = Keys.None
        key_code_shift = Keys.None

    End Sub

    ''' <summary>
    ''' Sets up the charts and centres the window on the primary screen's working area.
    ''' </summary>
    Private Sub frm_Edit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        tss_version.Text = "Version : " & MD_dll.Version

        err = 0

        LoadChartSetting()

        StartPosition = FormStartPosition.Manual

        Dim pointT As New Point

        Dim rect As Rectangle = Windows.Forms.Screen.PrimaryScreen.WorkingArea

        pointT.X = (rect.Right - Width) / 2

        pointT.Y = (rect.Bottom - Height) / 2

        Location = pointT

        FileListView.ContextMenuStrip = ContextMenuStrip1

    End Sub

    ''' <summary>
    ''' Returns True for any string that contains a directory separator, including a relative one
    ''' such as "sub\a.dat".
    ''' </summary>
    Private Function IsFullPath(ByVal filePath As String) As Boolean

        Return (filePath.Contains(IO.Path.DirectorySeparatorChar) OrElse filePath.Contains(IO.Path.AltDirectorySeparatorChar))

    End Function

    ''' <summary>
    ''' Returns False for every name, so the multi-selection branch of the open handler always loads
    ''' the first file.
    ''' </summary>
    Private Function IsInvalidBPTERMFileName(fileName As String) As Boolean

        Return False

    End Function

    ''' <summary>
    ''' Fills indices 0 to 3999 with Short.MinValue; an array shorter than 4000 elements causes an
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Sub ReSetFittingVal(ByRef a As Short())

        For i As Integer = 0 To 3999 Step 1
            a(i) = -32768
        Next

    End Sub

    ''' <summary>
    ''' Returns the distance between the mean and systolic markers in samples, multiplied by SMT and
    ''' divided by 10, e.g. markers 100 and 150 with SMT 4 give 20. The result is 0 when either
    ''' marker is 0.
    ''' </summary>
    Private Function M_S() As Integer

        Dim pmValue As Integer

        Dim sk1Value As Integer = openFile._sk1

        Dim sk0Value As Integer = openFile._sk0

        Dim smtValue As Integer = openFile.SMT

        pmValue = (sk1Value - sk0Value) * smtValue / 10

        M_S = IIf(openFile._sk0 = 0 Or openFile._sk1 = 0, 0, pmValue)

    End Function
#Region "button"


    ''' <summary>
    ''' Writes the edited data back over the file it was loaded from; nothing happens when no file
    ''' is open or when its path is empty.
    ''' </summary>
    Private Sub Save_ToolStripButton2_Click(sender As Object, e As System.EventArgs) Handles Save_ToolStripButton2.Click

        If IsNothing(openFile) Then Return

        If openFile._FilePath <> "" Then

            Write2File(openFile._FilePath)

        Else
        End If
    End Sub

#End Region


#Region "----------------------------Chart窗口----------------------------"


    Private Sub Chart1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Chart1.KeyDown

    End Sub

    '界面设置SK0的位置并显示出来
    Public Sub sk0_selected()

        ' Starts a systolic marker move only when no other move is in progress. The guide line
        ' starts at the stored marker position, and reflesh is set so that the next Enter or
        ' double-click commits the move.
        If Me.skMove = 0 Then

            Me.currentX = openFile._sk0 * openFile.m_sanpling_interval
            Me.avalue = New Double() {openFile._sk0 * openFile.m_sanpling_interval, openFile._sk0 * openFile.m_sanpling_interval}
            Me.skMove = 1

            draw_move_line()

            sk01_review()
            Me.reflesh = True

        End If

    End Sub

    '界面设置SK1的位置并显示出来
    Public Sub sk1_selected()

        ' Same as sk0_selected, but for the mean marker (skMove = 2).
        If Me.skMove = 0 Then

            Me.currentX = openFile._sk1 * openFile.m_sanpling_interval

            Me.avalue = New Double() {openFile._sk1 * openFile.m_sanpling_interval, openFile._sk1 * openFile.m_sanpling_interval}

            Me.skMove = 2

            draw_move_line()

            sk01_review()
            Me.reflesh = True

        End If

    End Sub

    'We try to deal with the sk0 dot detect in this function
    Public Sub sk0_detect()

        ' Commits the systolic marker at currentX: it removes the guide line, redraws the Sk0 line
        ' at the sample index and stores that index. The label colour depends on analysisFlag
        ' (blue or black). The caller resets skMove and recomputes the values.
        chartControl.RemoveVerticalLine()

        chartControl.MoveSkLine(0, currentX / openFile.m_sanpling_interval)

        openFile._sk0 = Math.Floor(currentX) / openFile.m_sanpling_interval

        If analysisFlag = True Then
            lb_sbp.ForeColor = Color.Blue
        Else
            lb_sbp.ForeColor = Color.Black
        End If


    End Sub

    'We try to deal with the SK1 dot detect in this function
    Public Sub sk1_detect()


        ' Commits the mean marker at currentX in the same way as sk0_detect and colours its label
        ' according to analysisFlag.
        chartControl.RemoveVerticalLine()

        chartControl.MoveSkLine(1, currentX / openFile.m_sanpling_interval)

        openFile._sk1 = Math.Floor(currentX) / openFile.m_sanpling_interval

        If analysisFlag = True Then
            lb_mdp.ForeColor = Color.Blue
        Else
            lb_mdp.ForeColor = Color.Black
        End If

    End Sub

    ''' <summary>
    ''' Double-clicks toggle reflesh. A double-click on an Sk0 or Sk1 point picks that marker and
    ''' draws its guide line at the click position. The next double-click, while reflesh is True,
    ''' commits the pending marker at currentX and recomputes the values, whether or not it landed
    ''' on a data point.
    ''' </summary>
    Private Sub Chart1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseDoubleClick

        Dim result As HitTestResult = Chart1.HitTest(e.X, e.Y)

        If result.ChartElementType = ChartElementType.DataPoint Then

            Dim cSeries As Series = result.Series

            If cSeries.Name = "Sk0" Then

                skMove = 1

            End If

            If cSeries.Name = "Sk1" Then

                skMove = 2

            End If

            compute_Chart1_pos(e)
            draw_move_line()

        End If

        Dim maxVa, minVa As Short

        If Me.reflesh = True Then

            If skMove = 1 Then

                sk0_detect()

                skMove = 0

            End If

            If skMove = 2 And mdbShowFlag = True Then

                sk1_detect()

                skMove = 0

            End If

            getSMD(maxVa, minVa, openFile.new_rrz)

            set_sk01()

        End If

        Me.reflesh = Not Me.reflesh

    End Sub

    ''' <summary>
    ''' obj is late-bound and must have X and Y in chart client pixels, e.g. MouseEventArgs.
    ''' InnerPlotPosition percentages are scaled by the chart's client size to get a pixel
    ''' rectangle, and clicks outside it leave currentX unchanged.
    ''' </summary>
    Public Sub compute_Chart1_pos(ByVal obj As Object)

        Dim chartObj As Chart = Chart1

        Dim area As ChartArea = chartObj.ChartAreas(0)

        Dim chartWidth As Integer = chartObj.ClientSize.Width

        Dim chartHeight As Integer = chartObj.ClientSize.Height

        Dim plotLeft As Integer = (chartWidth * area.InnerPlotPosition.X / 100)

        Dim plotTop As Integer = (chartHeight * area.InnerPlotPosition.Y / 100)

        Dim plotAreawidth As Integer = (chartWidth * area.InnerPlotPosition.Width / 100)

        Dim plotAreaheight As Integer = (chartHeight * area.InnerPlotPosition.Height / 100)

        Dim y As Double

        If (obj.X >= plotLeft AndAlso obj.X <= (plotLeft + plotAreawidth) AndAlso obj.Y >= plotTop AndAlso obj.Y <= (plotTop + plotAreaheight)) Then

            y = ((obj.Y - plotTop) / plotAreaheight)

            ' Linear mapping with the top edge at the axis maximum: on a 0 to 300 axis, a click
            ' one third of the way down gives 200.
            Me.yValue = area.AxisY.Maximum - y * (area.AxisY.Maximum - area.AxisY.Minimum)  '房间X与房间Y之间的比例，再乘以y轴的范围即可得到我们需要的值

            Me.xValue = area.AxisX.PixelPositionToValue(obj.X)

            If xValue <= area.AxisX.Minimum Then

                xValue = area.AxisX.Minimum

            End If

            ' The position is capped at sample 3997, e.g. 7994 ms at 2 ms per sample.
            If xValue >= (openFile.m_sanpling_interval * 3997) Then

                xValue = (openFile.m_sanpling_interval * 3997)

            End If

            avalue = New Double() {xValue, xValue}

            Me.currentX = xValue

        End If

    End Sub

    ''' <summary>
    ''' Draws the guide line in the colour of the marker being moved; when skMove is 0 it draws
    ''' nothing.
    ''' </summary>
    Public Sub draw_move_line()

        If skMove = 1 Then

            Chart1.Series("VerticalLine").Color = Chart1.Series("Sk0").Color

            Chart1.Series("VerticalLine").Points.DataBindXY(avalue, bvalue)

        ElseIf skMove = 2 Then

            Chart1.Series("VerticalLine").Color = Chart1.Series("Sk1").Color

            Chart1.Series("VerticalLine").Points.DataBindXY(avalue, bvalue)

        End If

    End Sub

    ''' <summary>
    ''' Removes the guide line only when no move is pending, so callers set skMove to 0 first.
    ''' </summary>
    Public Sub del_move_line()

        If skMove = 0 Then

            Chart1.Series("VerticalLine").Points.Clear()

        End If

    End Sub

    ''' <summary>
    ''' Recomputes the pressures from the committed sk0 and sk1 indices and new_rrz, stores them on
    ''' openFile, refreshes the labels and writes the M_S value into lb_mes.
    ''' </summary>
    Public Sub set_sk01()

        openFile.getSMDbp(openFile._sk0, openFile._sk1, openFile.new_rrz)

        openFile.SetBpValue(openFile._Sbp, openFile._Mbp, openFile._Dbp)

        Results_View()

        lb_mes.Text = M_S()


    End Sub


#End Region


End Class
