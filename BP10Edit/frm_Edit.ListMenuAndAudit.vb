Imports System.IO
Imports System.Text

Partial Public Class frm_Edit
    Inherits System.Windows.Forms.Form

    '编辑
    Private Sub EditIDToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditIDToolStripMenuItem.Click
        ' Forwards to the toolbar button's click so the menu and the button share one handler.
        Info_ToolStripButton8.PerformClick()
    End Sub
    Private Sub ShowSettingToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Frm_ShowSetting.ShowDialog()
    End Sub
    Private Sub SettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem.Click
        Frm_ShowSetting.ShowDialog()
    End Sub

    ''' <summary>
    ''' Builds the CSV text for the selected files into content. If opt_mean is False it writes one
    ''' row per file. If it is True it writes one row per animal number, averaging the readings of
    ''' every file that shares that number.
    ''' </summary>
    Sub save_exportfile(opt_mean As Boolean)
        ' Per-animal tables keyed by AID. Each sum table is paired with a count table.
        Dim m_MBP As New Hashtable
        Dim m_SBP As New Hashtable
        Dim m_DBP As New Hashtable
        Dim m_HRT As New Hashtable
        Dim m_SSBPCNT As New Hashtable
        Dim m_SMBPCNT As New Hashtable
        Dim m_SDBPCNT As New Hashtable
        ' Keeps animal numbers in the order they were first met, so the averaged rows follow the
        ' selection order.
        Dim m_ODict As New Specialized.OrderedDictionary
        Dim m_HRTCNT As New Hashtable
        Dim tmp_s As Single = 0
        Dim tmp_m As Single = 0
        Dim tmp_d As Single = 0
        Dim tmp_h As Single = 0
        Dim AID As String = ""
        Dim km_sbp As Integer
        Dim km_mbp As Integer
        Dim km_dbp As Integer
        Dim km_hrt As Integer
        Dim fullpath As String
        Dim fileinx As Integer
        Dim fcnt As Integer
        Dim w_str As String
        If Not Me.FileListView.SelectedItems Is Nothing Then
            fullpath = ""
            '文件目录
            fcnt = Me.FileListView.SelectedItems.Count
            ' Leaves before content is assigned, so the caller sees Nothing and shows no save
            ' dialog.
            If fcnt = 0 Then
                Exit Sub
            End If
            content = New StringBuilder
            content.Append("FileName,DATE,TIME,ANIMAL NO,EX NO,WEIGHT,SEX/AGE,COMMENT,SAMPLING,HR,SBP,MBP,DBP" & vbCrLf)
            For fileinx = 0 To fcnt - 1
                fullpath = folderPath & "\" & Me.FileListView.SelectedItems(fileinx).Text
                ' Only files for which IsInvalidBPTERMFileName returns False are exported; the
                ' others are skipped silently.
                If Not IsInvalidBPTERMFileName(fullpath) Then
                    Dim clsoncefile As New FileProcessing(fullpath)
                    ' A file that fails Analysis, which shows its own message, is left out and
                    ' the export goes on with the next file.
                    If Not clsoncefile.Analysis() Then Continue For
                    clsoncefile.BpValue(clsoncefile._Sbp, clsoncefile._Mbp, clsoncefile._Dbp)
                    km_sbp = Hint(clsoncefile._Sbp)
                    ' When bpmf is 0, MBP and DBP become 0. In mean mode that keeps them out of
                    ' the averages, because only positive values are counted.
                    km_mbp = IIf(clsoncefile.bpmf <> 0, Hint(clsoncefile._Mbp), 0)
                    km_dbp = IIf(clsoncefile.bpmf <> 0, Hint(clsoncefile._Dbp), 0)
                    km_hrt = clsoncefile._m_hrtrt
                    ' Bytes 16–23 of the header buffer, trimmed, give the ANIMAL NO column and the
                    ' grouping key, so files with the same animal number are averaged together.
                    AID = System.Text.Encoding.ASCII.GetString(clsoncefile.fm, 16, 8).Trim

                    ' Each sum and count pair is created together, so the later lookups by AID
                    ' always find both entries.
                    If Not m_DBP.ContainsKey(AID) Then
                        m_DBP.Add(AID, 0)
                        m_SDBPCNT.Add(AID, 0)
                    End If
                    If Not m_MBP.ContainsKey(AID) Then
                        m_MBP.Add(AID, 0)
                        m_SMBPCNT.Add(AID, 0)
                    End If
                    If Not m_SBP.ContainsKey(AID) Then
                        m_SBP.Add(AID, 0)
                        m_SSBPCNT.Add(AID, 0)
                    End If
                    If Not m_HRT.ContainsKey(AID) Then
                        m_HRT.Add(AID, 0)
                        m_HRTCNT.Add(AID, 0)
                    End If
                    ' Only the first file seen for an animal supplies the descriptive columns of
                    ' its averaged row; later files add readings only.
                    If Not m_ODict.Contains(AID) Then
                        ' EXPTIME must contain a space, because the part before it becomes DATE
                        ' and the part after it becomes TIME. Fields are read from fixed offsets
                        ' 16, 24, 32, 40 (8 bytes each) and 48 (31 bytes). SAMPLING is SMT divided
                        ' by 10, so 25 prints as 2.5.
                        w_str = """" & Me.FileListView.SelectedItems(fileinx).Text.Trim & """" & "," & """" & clsoncefile.EXPTIME.Split(" ")(0).Trim & """" & "," & """" & clsoncefile.EXPTIME.Split(" ")(1).Trim & """" + "," + """" + System.Text.Encoding.ASCII.GetString(clsoncefile.fm, 16, 8).Trim & """" + "," + """" + System.Text.Encoding.ASCII.GetString(clsoncefile.fm, 24, 8).Trim & """" + "," + """" + System.Text.Encoding.ASCII.GetString(clsoncefile.fm, 32, 8).Trim & """" + "," + """" + System.Text.Encoding.ASCII.GetString(clsoncefile.fm, 40, 8).Trim & """" + "," + """" + System.Text.Encoding.ASCII.GetString(clsoncefile.fm, 48, 31).Trim & """" & "," & clsoncefile.SMT / 10
                        m_ODict.Add(AID, w_str)
                    End If
                    If Not opt_mean Then
                        ' Same columns as the averaged prefix but untrimmed, followed by the
                        ' per-file HR, SBP, MBP and DBP.
                        Dim strline As String = "" & """" & Me.FileListView.SelectedItems(fileinx).Text & """" & "," & """" & clsoncefile.EXPTIME.Split(" ")(0) & """" & "," & """" & clsoncefile.EXPTIME.Split(" ")(1) & """" + "," + """" + System.Text.Encoding.ASCII.GetString(clsoncefile.fm, 16, 8) & """" + "," + """" + System.Text.Encoding.ASCII.GetString(clsoncefile.fm, 24, 8) & """" + "," + """" + System.Text.Encoding.ASCII.GetString(clsoncefile.fm, 32, 8) & """" + "," + """" + System.Text.Encoding.ASCII.GetString(clsoncefile.fm, 40, 8) & """" + "," + """" + System.Text.Encoding.ASCII.GetString(clsoncefile.fm, 48, 31) & """" & "," & clsoncefile.SMT / 10 & "," & km_hrt & "," & km_sbp & "," & IIf(clsoncefile.bpmf <> 0, km_mbp, 0) & "," & IIf(clsoncefile.bpmf <> 0, km_dbp, 0) & vbCrLf

                        content.Append(strline)
                    Else
                        ' Zero or negative readings are neither summed nor counted. For example,
                        ' SBP values 120, 0 and 130 for one animal give a sum of 250 over a count
                        ' of 2.
                        If km_sbp > 0 Then
                            tmp_s = m_SBP(AID)
                            tmp_s = tmp_s + km_sbp
                            m_SBP(AID) = tmp_s
                            m_SSBPCNT(AID) += 1
                        End If
                        If km_mbp > 0 Then
                            tmp_m = m_MBP(AID)
                            tmp_m = tmp_m + km_mbp
                            m_MBP(AID) = tmp_m
                            m_SMBPCNT(AID) += 1
                        End If
                        If km_dbp > 0 Then
                            tmp_d = m_DBP(AID)
                            tmp_d = tmp_d + km_dbp
                            m_DBP(AID) = tmp_d
                            m_SDBPCNT(AID) += 1
                        End If
                        If km_hrt > 0 Then
                            tmp_h = m_HRT(AID)
                            tmp_h = tmp_h + km_hrt
                            m_HRT(AID) = tmp_h
                            m_HRTCNT(AID) += 1
                        End If
                    End If
                End If
            Next
            If opt_mean Then
                Dim skey As Object
                For Each skey In m_ODict.Keys
                    AID = skey
                    Dim mean_str As String = m_ODict.Item(skey)
                    ' A count of 0 yields 0 instead of dividing. Continuing the example, 250 / 2
                    ' gives 125.
                    tmp_s = IIf(m_SSBPCNT(skey) = 0, 0, m_SBP(skey) / m_SSBPCNT(skey))
                    tmp_m = IIf(m_SMBPCNT(skey) = 0, 0, m_MBP(skey) / m_SMBPCNT(skey))
                    tmp_d = IIf(m_SDBPCNT(skey) = 0, 0, m_DBP(skey) / m_SDBPCNT(skey))
                    tmp_h = IIf(m_HRTCNT(skey) = 0, 0, m_HRT(skey) / m_HRTCNT(skey))
                    ' Averages are rounded to one decimal, so 121.666 becomes 121.7.
                    mean_str = mean_str & "," & Math.Round(tmp_h, 1) & "," & Math.Round(tmp_s, 1) & "," & Math.Round(tmp_m, 1) & "," & Math.Round(tmp_d, 1) & vbCrLf
                    content.Append(mean_str)
                Next
            End If
        End If

    End Sub
    '平均
    Private Sub MeanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MeanToolStripMenuItem.Click
        ' Nothing here means nothing was selected, so no dialog is shown.
        save_exportfile(True)
        If IsNothing(content) Then
            Return
        End If
        SaveFileDialog1.Filter = "CSV文件(*.csv)|*.csv"
        ' The default name is the folder plus "mean", and the filter makes the dialog add the .csv
        ' extension.
        SaveFileDialog1.FileName = folderPath & "\" & "mean"
        Try
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, content.ToString, False)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Cleared whether or not the user saved, so the next export starts fresh.
        content = Nothing
    End Sub
    '详细
    Private Sub DetailedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DetailedToolStripMenuItem.Click
        ' Same flow as the mean export, but with one row per file and a default name of "list".
        save_exportfile(False)
        If IsNothing(content) Then
            Return
        End If
        SaveFileDialog1.Filter = "CSV文件(*.csv)|*.csv"
        SaveFileDialog1.FileName = folderPath & "\" & "list"
        Try
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, content.ToString, False)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        content = Nothing
    End Sub

    '筛选
    Private Sub SelectALLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectALLToolStripMenuItem.Click
        Dim m_Item As ListViewItem
        ' Selecting every item also raises SelectedIndexChanged, which scrolls the first selected
        ' item into view.
        For Each m_Item In FileListView.Items
            m_Item.Selected = True
        Next
    End Sub

    Private Sub ClearToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearToolStripMenuItem.Click
        FileListView.Items.Clear()
        ' Runs after the list is emptied, so the rest of the form is reset with no file left to
        ' show.
        Clear()
    End Sub

    Private Sub MoveToRecycleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveToRecycleToolStripMenuItem.Click
        Dim FileName As String = ""
        Dim m_Item As ListViewItem
        Dim cmd As MsgBoxResult
        For Each m_Item In FileListView.SelectedItems
            FileName = folderPath & "\" & m_Item.Text
            ' The user is asked once per file, and Cancel stops the remaining files.
            cmd = MsgBox(m_Item.Text & " will be moved to the Recycle Bin.", MsgBoxStyle.YesNoCancel)
            If cmd = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            ' No leaves the file in place and moves on.
            If cmd = MsgBoxResult.Yes Then
                FileListView.Items.Remove(m_Item)
                DeleteFileToRecycleBin(FileName)
            End If
        Next
        ' After the removals the view shows the first remaining file, or is cleared when none are
        ' left.
        If (FileListView.Items.Count = 0) Then
            Clear()
        Else
            FileHandle(folderPath & "/" & FileListView.Items.Item(0).Text)
        End If
    End Sub

    Private Sub RemoveFromListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveFromListToolStripMenuItem.Click
        Dim m_Item As ListViewItem
        For Each m_Item In FileListView.SelectedItems
            ' Only the list entry goes; the file on disk is untouched.
            FileListView.Items.Remove(m_Item)
        Next
        If (FileListView.Items.Count = 0) Then
            Clear()
        Else
            FileHandle(folderPath & "/" & FileListView.Items.Item(0).Text)
        End If
    End Sub

    Private Sub FileListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FileListView.SelectedIndexChanged
        If FileListView.SelectedItems.Count > 0 Then
            FileListView.SelectedItems(0).EnsureVisible()
        End If
    End Sub
    Private Sub Chart1_MouseDown(sender As Object, e As MouseEventArgs) Handles Chart1.MouseDown
        ' Chart dragging starts the timer only while reflesh is True. Releasing the mouse always
        ' stops it.
        If reflesh Then
            mouseMoveFlag = True
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub Chart1_MouseUp(sender As Object, e As MouseEventArgs) Handles Chart1.MouseUp
        mouseMoveFlag = False
        Timer1.Enabled = False
    End Sub

    Private Sub AuditTrailToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles AuditTrailToolStripMenuItem1.Click
        ' The audit trail needs an open recording.
        If IsNothing(openFile) Then
            Exit Sub
        End If
        Frm_AuditTrail.ShowDialog()
    End Sub

    Private Sub ReproducedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReproducedToolStripMenuItem.Click
        If IsNothing(openFile) Then
            Exit Sub
        End If
        OpenFileDialog1.Filter = "CSV 文件 (*.csv)|*.csv"

        ' ProcessCSV must run first, so the recalculation and redraw below use the corrected
        ' values in openFile.
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            ' 处理 CSV 文件
            ProcessCSV(OpenFileDialog1.FileName)
            ' After the corrections are written, the BP values and the sk points are pushed back
            ' into the file object before the results, the message label and the chart lines are
            ' refreshed.
            openFile.SetBpValue(openFile._Sbp, openFile._Mbp, openFile._Dbp)
            openFile.getSMDbp(openFile._sk0, openFile._sk1, openFile._Rrz)
            Results_View()
            lb_mes.Text = M_S()
            chartControl.RemoveVerticalLine()
            chartControl.MoveSkLine(0, openFile._sk0)
            ' The second sk line is kept at its new position only when bpmf is nonzero; otherwise
            ' it is removed without a position.
            If openFile.bpmf <> 0 Then
                chartControl.MoveSkLine(1, openFile._sk1)
            Else
                chartControl.RemoveSkLine(1)
            End If
            ' The filter is reset only after a file was chosen.
            OpenFileDialog1.Filter = ""

        End If
    End Sub

    ' 主处理函数
    Public Shared Sub ProcessCSV(filePath As String)
        ' 文件存在性检查
        If Not File.Exists(filePath) Then
            ' Raised to the caller; every other format problem only shows a message and returns.
            Throw New FileNotFoundException("CSV file does not exist!！")
        End If
        ' 读取所有行
        Dim allLines As String() = File.ReadAllLines(filePath)

        ' 空文件检查
        If allLines.Length = 0 Then
            MsgBox("CSV file is empty！")
            Return
        End If

        ' 验证表头
        Dim headerLine As String = allLines(0).Trim()
        ' The header must match exactly after trimming, including the quotes and the spelling
        ' "Souce".
        If headerLine <> """Detail"",""Souce File"",""Target File""" Then
            MsgBox("CSV file format error! The first line must be： ""Detail"",""Souce File"",""Target File""")
            Return
        End If
        ' 逐行处理
        For rowIndex As Integer = 1 To allLines.Length - 1
            Dim currentLine As String = allLines(rowIndex).Trim()

            ' 跳过空行
            If String.IsNullOrWhiteSpace(currentLine) Then Continue For

            ' 拆分字段
            Dim fields As String() = SplitCSVLine(currentLine)

            ' 跳过无效行
            If fields.Length = 0 Then Continue For

            ' The first field, with its quotes removed, names the item to correct and is looked up
            ' in diffStr.
            Dim key As String = fields(0).Trim(""""c)
            ' 关键词匹配
            If diffStr.Contains(key) Then
                ' Rows whose key is not in diffStr are ignored.
                Try
                    HandleMatchedRow(key, fields)
                Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                    ' A value that is no number, or out of its range, is refused with its line;
                    ' the other rows still apply.
                    MsgBox("CSV file format error! Line " & (rowIndex + 1) & ": " & currentLine)
                End Try
            End If
        Next

        ' Shown after every pass through the rows, even if no row matched.
        MessageBox.Show(" CSV processing completed！", "Success",
            MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ' 处理匹配到的行数据
    Private Shared Sub HandleMatchedRow(key As String, fields As String())
        ' The third field, "Target File", carries the new value, so shorter rows are skipped.
        If fields.Length < 3 Then Return

        Select Case key
            Case MD_dll.diffStr(0)
                ' Each text item is written back at the same offset the export reads it from: 16,
                ' 24, 32 and 40 with 8 bytes each, and 48 with 32 bytes.
                copy_strTobytes(fields(2).Replace("""", ""), frm_Edit.openFile.fm, 16, 8)
            Case MD_dll.diffStr(1)
                copy_strTobytes(fields(2).Replace("""", ""), frm_Edit.openFile.fm, 24, 8)
            Case MD_dll.diffStr(2)
                copy_strTobytes(fields(2).Replace("""", ""), frm_Edit.openFile.fm, 32, 8)
            Case MD_dll.diffStr(3)
                copy_strTobytes(fields(2).Replace("""", ""), frm_Edit.openFile.fm, 40, 8)
            Case MD_dll.diffStr(4)
                copy_strTobytes(fields(2).Replace("""", ""), frm_Edit.openFile.fm, 48, 32)
            Case MD_dll.diffStr(5)
                ' Only the exact text ON turns bpmf on; any other value turns it off.
                If fields(2).Replace("""", "") = "ON" Then
                    frm_Edit.openFile.bpmf = 1
                Else
                    frm_Edit.openFile.bpmf = 0
                End If

            Case MD_dll.diffStr(6)
                ' The text is converted to a number and doubled, so "120" is stored as 240. Text
                ' that is not numeric throws, and ProcessCSV refuses the row.
                frm_Edit.openFile._Sbp = fields(2).Replace("""", "") * 2

            Case MD_dll.diffStr(7)
                frm_Edit.openFile._Dbp = fields(2).Replace("""", "") * 2

            Case MD_dll.diffStr(8)
                frm_Edit.openFile._Mbp = fields(2).Replace("""", "") * 2

            Case MD_dll.diffStr(9)
                ' Must fit a Short, from -32768 to 32767, or the conversion throws and ProcessCSV
                ' refuses the row.
                frm_Edit.openFile._sk0 = CShort(fields(2).Replace("""", ""))
            Case MD_dll.diffStr(10)
                frm_Edit.openFile._sk1 = CShort(fields(2).Replace("""", ""))
        End Select

    End Sub

    ' 按逗号分割CSV字段（跳过空字段）
    Private Shared Function SplitCSVLine(line As String) As String()
        ' Splits at the commas outside quotes (an even number of quotes follows them), so a quoted
        ' value may hold commas; an empty field is dropped, so the later fields shift left.
        Return System.Text.RegularExpressions.Regex.Split(line, ",(?=(?:[^""]*""[^""]*"")*[^""]*$)").Where(Function(f) f <> "").ToArray()

    End Function

End Class
