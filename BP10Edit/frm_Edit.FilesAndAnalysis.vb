Imports System.IO
Imports System.Text

Partial Public Class frm_Edit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns the X position in avalue(1) into a sample index for the selected marker. With interval
    ''' 4 and avalue(1) = 1203.7, the floor 1203 lies in 0..15999, so 1203 / 4 is stored in _sk0; a
    ''' position outside the range leaves the marker as it was, yet the label still turns red.
    ''' </summary>
    Public Sub sk01_review()
        If skMove = 1 Then
            ' The upper bound equals the X-axis maximum set in FileHandle, so only positions on
            ' the 4000-sample trace are taken.
            If Math.Floor(avalue(1)) >= 0 And Math.Floor(avalue(1)) < (FileProcessing.dataLength * openFile.m_sanpling_interval) Then
                openFile._sk0 = Math.Floor(avalue(1)) / openFile.m_sanpling_interval
            End If
            lb_sbp.ForeColor = Color.Red
        ElseIf skMove = 2 And mdbShowFlag Then
            If Math.Floor(avalue(1)) >= 0 And Math.Floor(avalue(1)) < (FileProcessing.dataLength * openFile.m_sanpling_interval) Then
                openFile._sk1 = Math.Floor(avalue(1)) / openFile.m_sanpling_interval
            End If
            lb_mdp.ForeColor = Color.Red
        End If
        ' Runs on every call, including when skMove is 0 or the position was out of range.
        set_sk01()
    End Sub
    Private Sub Chart1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart1.MouseMove
        ' DoEvents handles pending window messages before the pointer position is worked out.
        Application.DoEvents()
        ' Pointer tracking needs a loaded recording with a non-empty path and mouseMoveFlag set.
        If (Not IsNothing(openFile) AndAlso openFile._FilePath <> "") AndAlso mouseMoveFlag Then
            compute_Chart1_pos(e)
        End If
    End Sub
    ''' <summary>
    ''' Each tick redraws the moving line and then applies the pointer position to the selected
    ''' marker, so markers follow the timer rather than single mouse events.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        draw_move_line()
        sk01_review()
    End Sub
    ''' <summary>
    ''' Sets the text colour, not the background, of the four result labels: Black after loading
    ''' from file, Blue after a re-analysis, and Red once sk01_review moves a marker.
    ''' </summary>
    Private Sub SetResultColor(ByVal textColor As Color)
        lb_dbp.ForeColor = textColor
        lb_mdp.ForeColor = textColor
        lb_sbp.ForeColor = textColor
        lb_hr.ForeColor = textColor
    End Sub
    Private Sub SaveADToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveADToolStripMenuItem.Click
        If IsNothing(openFile) Then Return
        ' The filter is reset to "" afterwards so the shared SaveFileDialog1 is not left limited
        ' to CSV.
        SaveFileDialog1.Filter = "CSV Files(*.csv)|*.csv"
        SaveFileDialog1.FileName = Path.GetFileName(openFile._FilePath) + ".csv"

        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            SaveADdata(SaveFileDialog1.FileName)
        End If
        SaveFileDialog1.Filter = ""
    End Sub
    ''' <summary>
    ''' Writes one header line, then exactly 4000 rows of index, ad1 and ad2, with a fourth
    ''' fitted-curve column for indices from M_RADD(0) up to one below the last R point. With
    ''' M_RADD(0) = 120 and a last entry of 3500, rows 120 to 3499 get the fitted value.
    ''' </summary>
    Public Sub SaveADdata(ByVal fileName As String)
        Dim qr_count As Integer, mark1 As Short, mbp As Short, bpvalue As Short
        Dim strBuilder As New System.Text.StringBuilder
        Dim i, r_end, adCount As Integer

        ' The header uses the values stored in openFile, not the label texts, so unsaved label
        ' edits are not exported.
        openFile.BpValue(bpvalue, mbp, mark1)
        strBuilder.Append("HR:" & openFile.M_HRTRT &
                                              ",SBP:" & MD_dll.Hint(bpvalue) &
                                              ",MBP:" & MD_dll.Hint(mbp) &
                                              ",DBP:" & MD_dll.Hint(mark1) &
                                              ",Mark0:" & openFile._sk0 &
                                              ",Mark1:" & openFile._sk1 & vbCrLf)
        qr_count = openFile.Q_RADD
        ' Q_RADD gives how many R points are valid; the last of them bounds the fitted range.
        r_end = openFile.M_RADD(qr_count - 1) - 1

        adCount = 0
        For i = 0 To 3999
            If i <= r_end And i >= openFile.M_RADD(0) Then
                strBuilder.Append(i & "," & openFile.ad1(i) & "," & openFile.ad2(i) & "," & openFile.FittingArray(i) & vbCrLf)
            Else
                strBuilder.Append(i & "," & openFile.ad1(i) & "," & openFile.ad2(i) & vbCrLf)
            End If
        Next
        ' Append is False, so an existing file of that name is replaced.
        My.Computer.FileSystem.WriteAllText(fileName, strBuilder.ToString, False)
    End Sub
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Save_ToolStripButton2.PerformClick()
    End Sub
    Private Sub OpenDirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenDirToolStripMenuItem.Click
        If FolderBrowserDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            folderPath = FolderBrowserDialog1.SelectedPath
        Else
            Exit Sub
        End If
        Dim fileNames() As String
        If System.IO.Directory.Exists(folderPath) Then
            ' Subfolders are searched too; the list holds each path from folderPath on, so every
            ' load rebuilds the path as folderPath plus that entry.
            fileNames = IO.Directory.GetFiles(folderPath, "*", IO.SearchOption.AllDirectories)
        Else
            MsgBox("It is Not Exist!")
            Return
        End If
        Dim item As String, resultName As String
        FileListView.Items.Clear()
        resultName = ""
        For Each item In fileNames
            resultName = item.Substring(folderPath.Length).TrimStart("\"c, "/"c)
            ' A name is listed only when IsInvalidBPTERMFileName returns False, the same test on
            ' which FileHandle rejects a path.
            If Not IsInvalidBPTERMFileName(resultName) Then
                FileListView.Items.Add(resultName)
            End If
        Next
        If FileListView.Items.Count > 0 Then
            FileListView.Focus()
            FileListView.Items(0).Selected = True
            FileListView.EnsureVisible(0)
            FileHandle(folderPath + "/" + FileListView.Items(0).Text)
        End If
    End Sub
    ''' <summary>
    ''' Reduces an analysis error code. With flag True any nonzero code is kept; with flag False
    ''' only &amp;H10, &amp;H1, &amp;H4 and &amp;H5 survive. If nothing survives and Hint(sbp) is 0,
    ''' &amp;H11 is returned. Example: er = &amp;H2, flag False gives 0, and with Hint(sbp) = 0 the
    ''' result is &amp;H11, shown as "Hi".
    ''' </summary>
    Public Function Rerr(ByVal er As Short, ByVal flag As Boolean) As Short
        Dim it As Short
        it = 0
        If er <> 0 Then
            If flag Then
                it = er
            ElseIf er = &H10 Or er = &H1 Or er = &H4 Or er = &H5 Then
                it = er
            Else
                it = 0
            End If
        End If

        ' Reads the form field sbp, so BpValue must have filled it before Rerr is called.
        If it = 0 AndAlso (MD_dll.Hint(sbp)) = 0 Then
            Return &H11
        End If

        Return it
    End Function

    ''' <summary>
    ''' Loads one recording and refreshes every view. It returns False when the path is rejected or
    ''' openFile.Analysis fails, and True after a full load: results read from the file, MD_dll
    ''' filled and re-fitted for an error code, labels filled, the sampling interval fixed, and the
    ''' chart scaled and drawn.
    ''' </summary>
    Public Function FileHandle(ByVal fileName As String) As Boolean
        Dim fPath As String
        Dim err As Short
        fPath = ""
        fPath = IO.Path.GetFullPath(fileName)
        If IsInvalidBPTERMFileName(fPath) Then
            MsgBox("InValid File!")
            Return False
        Else
            ClearShow()
            ' openFile is replaced before Analysis runs, so on failure it still refers to the new
            ' object; the list click handler then blanks its path.
            openFile = New FileProcessing(fPath)
            chartControl.SetBackground(Color.White)
            SetResultColor(Color.Black)
            analysisFlag = False
            skMove = 0
            reflesh = False
            Dim Flag As Boolean = openFile.Analysis
            ' All result labels are made visible first; they are hidden again below when bpmf is
            ' 0.
            mdbShowFlag = True
            lb_ddp.Visible = True
            lb_mbp.Visible = True
            lb_mdp.Visible = True
            lb_dbp.Visible = True
            lb_mbp_unit.Visible = True
            lb_dbp_unit.Visible = True
            ' On a failed analysis the labels keep what ClearShow left, and MD_dll receives no new
            ' data.
            If Not Flag Then
                Return False
            End If
            openFile.BpValue(sbp, mbp, dbp)
            lb_dbp.Text = MD_dll.Hint(dbp)
            lb_mdp.Text = MD_dll.Hint(mbp)
            lb_sbp.Text = MD_dll.Hint(sbp)
            If openFile.bpmf Then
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
            ' MD_dll is fed in this order: fitting values reset, sensor ID and SMT, bpmf,
            ' condition, both AD channels, then 51 R-point entries. Do_Ana uses the same sequence
            ' before its fitting call.
            ReSetFittingVal(openFile.FittingArray)
            MD_dll.fillBcAndsmt(openFile.SenseID, openFile.SMT)
            MD_dll.fillBpmf(openFile.bpmf)
            MD_dll.setCondition()
            MD_dll.fillAdbufArray(openFile.ad1, 0)
            MD_dll.fillAdbufArray(openFile.ad2, 2)
            MD_dll.fillRaddArray(openFile.M_RADD, 51)
            lb_err.Visible = False
            err = 0
            Dim err2 As String
            lb_devtype.Text = openFile.DEVTYPE
            ' Any device type other than "BP2010A" uses the E fitting routine.
            If openFile.DEVTYPE = "BP2010A" Then
                MD_dll.CalcCureFitA()
                err = MD_dll.getErr
            Else
                MD_dll.CalcCureFitE()
                err = MD_dll.getErr
            End If
            err2 = ""
            ' With flag = Not IsMbp(), every nonzero code is kept when IsMbp is False. Codes
            ' without a name fall to Case Else and are shown as their number.
            Select Case Rerr(err, Not openFile.IsMbp())
                Case &H10
                    err2 = "Lo"
                Case &H11
                    err2 = "Hi"
                Case &H5
                    err2 = "Air"
                Case Else
                    err2 = Rerr(err, Not openFile.IsMbp())
            End Select
            ' A result of 0 hides the error label; anything else shows "Err : " with the text
            ' chosen above.
            If Rerr(err, Not openFile.IsMbp()) = 0 Then
                lb_err.Visible = False
            Else
                lb_err.Visible = True
                lb_err.Text = "Err : " & err2
            End If
            lb_no.Text = openFile.ANIINFO.AID
            lb_hr.Text = openFile.M_HRTRT
            lb_sense.Text = openFile.SenseID
            lb_press.Text = Press()
            tls_time.Text = openFile.EXPTIME
            Me.Text = "BP10Edit_" + fPath
            ' SMT 100 selects entry 2 and SMT 40 entry 1, any other SMT entry 0; a device type
            ' that is neither leaves lb_type unchanged.
            Select Case openFile.DEVTYPE
                Case "BP2010A"
                    Select Case openFile.SMT
                        Case 100
                            lb_type.Text = AType(2)
                        Case 40
                            lb_type.Text = AType(1)
                        Case Else
                            lb_type.Text = AType(0)
                    End Select
                Case "BP2010E"
                    Select Case openFile.SMT
                        Case 100
                            lb_type.Text = EType(2)
                        Case 40
                            lb_type.Text = EType(1)
                        Case Else
                            lb_type.Text = EType(0)
                    End Select
            End Select
            tss_md5.Text = "MD5 : " + openFile._md5
            MD_dll.getFittingArray(openFile.FittingArray, FileProcessing.dataLength)
            ' The sampling interval comes from SMT: 40 gives 4 and 100 gives 10. When SMT is 0 or
            ' the result is 0, 4 is used, which keeps the axis and marker conversions from using
            ' zero.
            If openFile.SMT Then
                openFile.m_sanpling_interval = openFile.SMT / 10
            End If
            If openFile.m_sanpling_interval = 0 Then
                openFile.m_sanpling_interval = 4
            End If
            lb_mes.Text = M_S()
            ' Marker times equal sample index times interval; _sk0 = 300 at interval 4 shows
            ' "S:1200ms".
            tss_Info.Text = "S:" & openFile._sk0 * openFile.m_sanpling_interval & "ms M:" & openFile._sk1 * openFile.m_sanpling_interval & "ms"
            ' The axis spans 4000 samples: 16000 at interval 4, with grid lines every 500 samples
            ' (2000).
            Chart1.ChartAreas(0).AxisX.Maximum = FileProcessing.dataLength * openFile.m_sanpling_interval
            Chart1.ChartAreas(0).AxisX.Minimum = 0
            Chart1.ChartAreas(0).AxisX.MajorGrid.Interval = 500 * openFile.m_sanpling_interval
            Chart2.ChartAreas(0).AxisX.Maximum = FileProcessing.dataLength * openFile.m_sanpling_interval
            chartControl.Set_OndataInterval(openFile.m_sanpling_interval)
            Chart1.ChartAreas(0).AxisX.Interval = (openFile.m_sanpling_interval)
            ' Starts from the full span, the value HzoominToolStripButton6 returns to after its
            ' smallest step.
            zoomX = Chart1.ChartAreas(0).AxisX.Maximum
            Chart1.ChartAreas(0).AxisX.ScaleView.ZoomReset()
            zoomXflag = True
            If sbp Then
                chartControl.FillChart(openFile, chartIni, openFile.bpmf)
            Else
                chartControl.FillChart(openFile, chartIni, False)
                chartControl.RemoveSkLine(0)
            End If
            fitLineFlag = True

        End If
        Return True

    End Function

    Private Sub FileListView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FileListView.KeyDown

    End Sub

    Private Sub FileListView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FileListView.KeyUp

    End Sub
    ''' <summary>
    ''' A left click loads the clicked item; when loading fails the display is cleared and _FilePath
    ''' is blanked so handlers that check the path treat no file as loaded.
    ''' </summary>
    Private Sub FileListView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FileListView.MouseDown
        Dim posIndex As Point
        If e.Button = Windows.Forms.MouseButtons.Left And key_code_done = Keys.None Then
            posIndex = e.Location
            Dim currentItem As ListViewItem
            currentItem = FileListView.GetItemAt(posIndex.X, posIndex.Y)
            If Not currentItem Is Nothing Then
                currentItem.EnsureVisible()
                If Not FileHandle(folderPath + "\" + currentItem.Text) Then
                    ClearShow()
                    openFile._FilePath = ""
                End If
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then

        End If
    End Sub
    ''' <summary>
    ''' Empties the chart series and result texts only; label visibility and openFile stay as they
    ''' were.
    ''' </summary>
    Public Sub Clear()
        chartControl.ChartSeriesClear()
        lb_sense.Text = ""
        lb_press.Text = ""
        lb_type.Text = ""
        lb_no.Text = ""
        lb_hr.Text = ""
        lb_sbp.Text = ""
        lb_mdp.Text = ""
        lb_dbp.Text = ""
        lb_err.Text = ""
        lb_mes.Text = ""
        tls_time.Text = ""
        tss_md5.Text = ""
    End Sub
    ''' <summary>
    ''' Right-aligns to a width of 15; a longer string is returned in full.
    ''' </summary>
    Private Function FixStrLength(ByVal str As String) As String
        Return String.Format("{0,15}", str)
    End Function

    Private Sub VzoominToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VzoominToolStripButton3.Click
        If IsNothing(openFile) Then Return
        chartControl.ZoomYAxis(zoomYflag)
    End Sub
    ''' <summary>
    ''' Each click narrows the view by 500 samples and wraps to the full width at 500. At interval
    ''' 4: 16000, 14000, and so on down to 2000, then 16000 again.
    ''' </summary>
    Private Sub HzoominToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HzoominToolStripButton6.Click
        If IsNothing(openFile) Then Return

        If zoomX = 500 * openFile.m_sanpling_interval Then
            zoomX = FileProcessing.dataLength * openFile.m_sanpling_interval
        Else
            zoomX = zoomX - (500 * openFile.m_sanpling_interval)
        End If
        chartControl.ZoomXAxis(False, zoomX)
    End Sub

    ''' <summary>
    ''' Re-runs the analysis on the loaded samples, stores the new markers and results in openFile,
    ''' redraws the chart, and shows or hides the mean and diastolic results by bpmf.
    ''' </summary>
    Private Sub Do_Ana()
        If IsNothing(openFile) Then Return
        If openFile._FilePath = "" Then Return

        chartControl.SetBackground(MD_dll.backgroundColor)
        SetResultColor(Color.Blue)
        analysisFlag = True
        ReSetFittingVal(openFile.FittingArray)
        MD_dll.fillBcAndsmt(openFile.SenseID, openFile.SMT)
        MD_dll.fillBpmf(openFile.bpmf)
        MD_dll.setCondition()
        MD_dll.fillAdbufArray(openFile.ad1, 0)
        MD_dll.fillAdbufArray(openFile.ad2, 2)
        MD_dll.fillRaddArray(openFile.M_RADD, 51)
        Dim new_sbp, new_mbp, new_dbp As Short
        If (openFile.DEVTYPE = "BP2010A") Then
            MD_dll.CalcCureFitA()
            ' The first output (new_mbp) becomes marker 0, the second (new_dbp) marker 1 and the
            ' third (new_sbp) new_rrz.
            MD_dll.getSMD(new_mbp, new_dbp, new_sbp)
            openFile._sk0 = new_mbp
            openFile._sk1 = new_dbp
            openFile.new_rrz = new_sbp
            ' Pressures are recomputed only when marker 0 is nonzero; otherwise the stored values
            ' stay.
            If new_mbp Then
                openFile.getSMDbp(new_mbp, new_dbp, new_sbp)
                openFile.SetBpValue(openFile._Sbp, openFile._Mbp, openFile._Dbp)
            End If
        Else
            MD_dll.CalcCureFitE()
            MD_dll.getSMD(new_mbp, new_dbp, new_sbp)
            openFile._sk0 = new_mbp
            openFile._sk1 = new_dbp
            openFile.new_rrz = new_sbp
            If new_mbp Then
                openFile.getSMDbp(new_mbp, new_dbp, new_sbp)
                openFile.SetBpValue(openFile._Sbp, openFile._Mbp, openFile._Dbp)
            End If
        End If
        MD_dll.getFittingArray(openFile.FittingArray, FileProcessing.dataLength)
        chartControl.FillChart(openFile, chartIni, True)
        If openFile.bpmf = 0 Then
            lb_ddp.Visible = False
            lb_mbp.Visible = False
            lb_mdp.Visible = False
            lb_dbp.Visible = False
            lb_mbp_unit.Visible = False
            lb_dbp_unit.Visible = False
            chartControl.RemoveSkLine(1)
            mdbShowFlag = False
        Else
            lb_ddp.Visible = True
            lb_mbp.Visible = True
            lb_mdp.Visible = True
            lb_dbp.Visible = True
            lb_mbp_unit.Visible = True
            lb_dbp_unit.Visible = True
            chartControl.MoveSkLine(1, openFile._sk1)
            mdbShowFlag = True

        End If
        ' Heart rate is taken from MD_dll's latest calculation before Results_View refreshes the
        ' results.
        lb_hr.Text = MD_dll.gethrtrt()
        Results_View()
    End Sub
    ''' <summary>
    ''' Re-analysis with diastolic results enabled: bpmf is forced to 1 before Do_Ana.
    ''' </summary>
    Private Sub AnA_ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnA_ToolStripButton5.Click
        If IsNothing(openFile) Then Return
        If openFile._FilePath = "" Then Return
        SetResultColor(Color.Blue)
        openFile.bpmf = 1
        Do_Ana()
    End Sub
    Private Sub Fitting_ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fitting_ToolStripButton9.Click
        If IsNothing(openFile) Then Return
        If openFile._FilePath = "" Then Return
        fitLineFlag = Not fitLineFlag
        If fitLineFlag Then
            chartControl.FillFitLine()
        Else
            chartControl.RemoveFitLine()
        End If
    End Sub
    ''' <summary>
    ''' Saves a corrected copy without replacing an existing file: if rec.dat and rec_m1.dat exist,
    ''' rec_m2.dat is offered, and nothing is written unless the user answers Yes.
    ''' </summary>
    Public Sub Write2File(ByVal fileName As String)
        Dim data() As Byte, bp_fm As Short

        Dim dstr As String = Path.GetDirectoryName(fileName)
        Dim nstr As String = Path.GetFileNameWithoutExtension(fileName)
        Dim estr As String = Path.GetExtension(fileName)
        Dim new_name_str As String = fileName
        Dim count As Integer = 1
        While (System.IO.File.Exists(new_name_str))
            new_name_str = Path.Combine(dstr, String.Format("{0}_m{1}{2}", nstr, count, estr))
            count += 1
        End While
        If MsgBox("Saved as：" + new_name_str, MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return

        ' Values come from the label texts and are doubled; a label of "120" stores 240. The
        ' labels must hold numbers, since this conversion runs outside the Try block.
        openFile._Sbp = (lb_sbp.Text) * 2
        openFile._Mbp = (lb_mdp.Text) * 2
        openFile._Dbp = (lb_dbp.Text) * 2
        If openFile.bpmf Then
            bp_fm = &H100
            ' A nonzero getErr or a zero systolic value stores zeros; with bpmf clear only the
            ' systolic value is kept.
            If (MD_dll.getErr() Or (openFile._Sbp = 0)) <> 0 Then
                openFile.SetBpValue(0, 0, 0)
            Else
                openFile.SetBpValue(openFile._Sbp, openFile._Mbp, openFile._Dbp)
            End If
        Else
            bp_fm = 0
            If (MD_dll.getErr() Or (openFile._Sbp = 0)) <> 0 Then
                openFile.SetBpValue(0, 0, 0)
            Else
                openFile.SetBpValue(openFile._Sbp, 0, 0)
            End If
        End If
        ' The bpmf state is written as the two bytes of &H100 or 0 at byte offset 112 of fm.
        data = BitConverter.GetBytes(bp_fm)
        Buffer.BlockCopy(data, 0, openFile.fm, 112, 2)
        ' The same 80 bytes of _m_sk are copied to byte offsets 0 and 720 of al.
        Buffer.BlockCopy(openFile._m_sk, 0, openFile.al, 0, 80)
        Buffer.BlockCopy(openFile._m_sk, 0, openFile.al, 720, 80)

        openFile.al(9, 20) = openFile._Rrz
        openFile.al(9, 29) = 9
        ' al is changed above before SetSK01 is called, and all of this happens before the file is
        ' opened.
        openFile.SetSK01()
        Try
            ' Record layout: 128 fm entries, al row by row (10 by 40), 64 R-point entries, then
            ' the two packed AD channels.
            Using fs As New FileStream(new_name_str, FileMode.Create, FileAccess.Write)
                Using bw As New BinaryWriter(fs)
                    Dim i, j As Integer, len1 As Short, len2 As Integer
                    For i = 0 To 127
                        bw.Write(openFile.fm(i))
                    Next
                    For i = 0 To 9
                        For j = 0 To 39
                            bw.Write(openFile.al(i, j))
                        Next
                    Next
                    For i = 0 To 63
                        bw.Write(openFile._m_radd(i))
                    Next
                    data = New Byte(8000 - 1) {}
                    ' pack8 packs 4000 samples into data; its first two bytes, read as Int16, give
                    ' how many bytes of data are written.
                    MD_dll.pack8(FileProcessing.dataLength, data(0), openFile.ad1)
                    len1 = BitConverter.ToInt16(data, 0)
                    For i = 0 To len1 - 1
                        bw.Write(data(i))
                    Next
                    data = New Byte(8000 - 1) {}
                    MD_dll.pack8(FileProcessing.dataLength, data(0), openFile.ad2)
                    len2 = BitConverter.ToInt16(data, 0)
                    For i = 0 To len2 - 1
                        bw.Write(data(i))
                    Next
                End Using
            End Using
        Catch ex As Exception
            ' FileMode.Create has already made the file, so a failure while writing can leave a
            ' partial file under that name.
            MessageBox.Show(new_name_str + " " + ex.Message)
        End Try
    End Sub
    Private Sub DBPOFF_ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DBPOFF_ToolStripButton10.Click
        If IsNothing(openFile) Then Return
        If openFile._FilePath = "" Then Return

        SetResultColor(Color.Blue)
        openFile.bpmf = 0
        Do_Ana()
    End Sub
    Private Sub Info_ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Info_ToolStripButton8.Click
        If IsNothing(openFile) Then Return
        If openFile._FilePath = "" Then Return
        ' Opens the default instance of the settings form modally, only when a recording is
        ' loaded.
        My.Forms.Frm_Ani_Setting.ShowDialog()
    End Sub
    Private Sub Open_ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Open_ToolStripButton1.Click
        OpenToolStripMenuItem.PerformClick()
    End Sub
    Private Sub FileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.Click

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Close()
    End Sub

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        PrintDialog1.Document = PrintDocument1
        ' Prints only when the dialog is confirmed; the page content is drawn by PrintDocument1's
        ' handlers.
        If PrintDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' Mono's print preview leaves its own controller on the document: print through the standard one.
            PrintDocument1.PrintController = New Printing.StandardPrintController()
            PrintDocument1.Print()
        End If
    End Sub
End Class
