Imports System.IO
Imports BP10Edit

''' <summary>
''' Recordings for the editor's tests in bin/recordings, written by the editor itself:
''' frm_Edit.Write2File (which packs the A/D channels with pack8) saves a FileProcessing whose
''' header, channels and R points are set here. The waveform: the cuff pressure rises to 200 mmHg,
''' then falls 1 mmHg every 20 samples; pulses on the second channel from the systolic point on,
''' growing to the mean point ten beats later and fading after the diastolic point; an R point at
''' each pulse peak.
''' </summary>
Public Class Recordings
    Public Shared ReadOnly Folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "recordings")
    Public Shared ReadOnly ScratchRoot As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "scratch")

    Public Sub New()
        For Each d In {Folder, ScratchRoot}
            If Directory.Exists(d) Then Directory.Delete(d, True)
            Directory.CreateDirectory(d)
        Next
        ' SBP 130, MBP 100, DBP 85 at 500 bpm; SBP 135, MBP 105, DBP 90; a rat's at 250 bpm; no pulses.
        Make("rec1.dat", "A001", "25/01/02", "12:00:00", 1800, 20)
        Make("rec2.dat", "A001", "25/01/02", "12:10:00", 1700, 20)
        Make("rec3.dat", "A002", "25/01/03", "09:30:00", 1900, 40)
        Make("nopulse.dat", "A003", "25/01/03", "09:40:00", 0, 20)
    End Sub

    ''' <summary>The cuff pressure at sample i, doubled as recorded.</summary>
    Public Shared Function Pressure(i As Integer) As Short
        Return If(i < 400, i, 400 - (i - 400) \ 10)
    End Function

    ''' <summary>
    ''' Writes one recording, one pulse every 60 samples from firstPulse (0: none). The markers are
    ''' the first pulse (SBP) and the largest (MBP), the values from them as the editor computes
    ''' them (getSMDbp); none for a recording without pulses.
    ''' </summary>
    Public Shared Sub Make(name As String, animal As String, day As String, time As String, firstPulse As Integer, smt As Byte)
        Dim f = Global.BP10Edit.My.MyProject.Forms.frm_Edit
        f.Show()
        Dim rec As New FileProcessing(Path.Combine(Folder, name))
        Text.Encoding.ASCII.GetBytes(day & time).CopyTo(rec.fm, 0)
        Text.Encoding.ASCII.GetBytes(animal).CopyTo(rec.fm, 16)
        Text.Encoding.ASCII.GetBytes("S01").CopyTo(rec.fm, 24)
        Text.Encoding.ASCII.GetBytes("25g").CopyTo(rec.fm, 32)
        Text.Encoding.ASCII.GetBytes("M/8w").CopyTo(rec.fm, 40)
        Text.Encoding.ASCII.GetBytes("synthetic").CopyTo(rec.fm, 48)
        rec.fm(96) = smt
        rec.fm(105) = 4
        rec.fm(120) = Asc("A")
        rec.bpmf = 1
        For i = 0 To 3999
            rec.ad1(i) = Pressure(i)
        Next
        For k = 0 To If(firstPulse = 0, -1, 17)
            ' Doubled amplitude: 10 at the first pulse, 40 at the tenth after it, then 5 less a beat.
            Dim a = If(k <= 10, 10 + 3 * k, 40 - 5 * (k - 10))
            Dim c = firstPulse + k * 60
            For j = 0 To 6
                rec.ad2(c - 6 + j) = a * j \ 6
            Next
            For j = 0 To 12
                rec.ad2(c + j) = a * (12 - j) \ 12
            Next
            rec._m_radd(k) = c
        Next
        If firstPulse <> 0 Then
            rec._sk0 = firstPulse
            rec._sk1 = firstPulse + 600
            rec.getSMDbp(rec._sk0, rec._sk1, 60)
        End If
        f.openFile = rec
        f.lb_sbp.Text = MD_dll.Hint(rec._Sbp)
        f.lb_mdp.Text = MD_dll.Hint(rec._Mbp)
        f.lb_dbp.Text = MD_dll.Hint(rec._Dbp)
        ' Write2File keeps the values only when the last analysis gave no error: start as fresh.
        MD_dll.setCondition()
        Answer(Sub() f.Write2File(rec._FilePath), "Yes")
    End Sub

    ''' <summary>The folder name under scratch, emptied, with copies of the named recordings.</summary>
    Public Shared Function Scratch(name As String, ParamArray names As String()) As String
        Dim d = Path.Combine(ScratchRoot, name)
        Directory.CreateDirectory(d)
        Array.ForEach(Directory.GetFiles(d), AddressOf File.Delete)
        For Each n In names
            File.Copy(Path.Combine(Folder, n), Path.Combine(d, n))
        Next
        Return d
    End Function
End Class

''' <summary>
''' The editor's jobs on its window: BP10Edit's default frm_Edit, the one its
''' dialogs read, driven through its menu items, keys and handlers.
''' </summary>
Public Class EditorTests
    Implements IClassFixture(Of Recordings)

    Private ReadOnly f As frm_Edit = Global.BP10Edit.My.MyProject.Forms.frm_Edit
    Private ReadOnly rec1 As String = Path.Combine(Recordings.Folder, "rec1.dat")

    Public Sub New(data As Recordings)
        f.Show()
        Pump(50)
    End Sub

    Private Sub Open(ParamArray paths As String())
        Answer(Sub() f.OpenToolStripMenuItem.PerformClick(), dialog:=Pick(If(paths.Length = 1, paths(0), String.Join(" ", paths.Select(Function(p) """" & p & """")))))
    End Sub

    ''' <summary>
    ''' Opens a scratch copy of rec1 in a folder named name and moves its SBP marker 30 samples
    ''' right (key 1, Right, Enter), as the marker test does; returns the folder.
    ''' </summary>
    Private Function OpenWithSbpMoved(name As String) As String
        Dim d = Recordings.Scratch(name, "rec1.dat")
        Open(Path.Combine(d, "rec1.dat"))
        Key(Keys.D1)
        Key(Enumerable.Repeat(Keys.Right, 30).ToArray())
        Key(Keys.Enter)
        Return d
    End Function

    Private Sub OpenFolder(folder As String)
        Answer(Sub() f.OpenDirToolStripMenuItem.PerformClick(), dialog:=Pick(folder))
    End Sub

    Private Sub Key(ParamArray keys As Keys())
        For Each k In keys
            [Call](f, "frm_Edit_KeyDown", f, New KeyEventArgs(k))
        Next
    End Sub

    Private Shared Sub Xdotool(args As String)
        Dim p = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardError = True})
        If Not p.WaitForExit(10000) Then p.Kill()  ' a focus that never comes fails the test, not the run
    End Sub

    ''' <summary>
    ''' Presses a key on the editor's window through the X server, within a message loop of the
    ''' program's kind (Application.Run): there Mono's controls see the key first, as they do when
    ''' the program runs.
    ''' </summary>
    Private Sub XKey(name As String)
        Dim running As New ApplicationContext()
        Dim t As New Timer With {.Interval = 100}
        Dim ticks = 0
        AddHandler t.Tick, Sub()
                               ticks += 1
                               If ticks = 1 Then Xdotool("search --name ^" & Text.RegularExpressions.Regex.Escape(f.Text) & "$ windowfocus --sync key " & name)
                               If ticks = 4 Then t.Stop() : running.ExitThread()
                           End Sub
        t.Start()
        Application.Run(running)
    End Sub

    ''' <summary>Shown values of a series' points.</summary>
    Private Function Ys(series As String) As Double()
        Return f.Chart1.Series(series).Points.Select(Function(p) p.YValues(0)).ToArray()
    End Function

    Private Function Xs(series As String) As Double()
        Return f.Chart1.Series(series).Points.Select(Function(p) p.XValue).ToArray()
    End Function

    <Fact>
    Public Sub OpenOneOrSeveralRecordings()
        Open(rec1)
        Assert.Equal({"A001", "MOUSE", "4", "BP2010A"}, {f.lb_no.Text.TrimEnd(ChrW(0)), f.lb_type.Text, f.lb_sense.Text, f.lb_devtype.Text})
        Assert.Equal({"130", "100", "85", "500"}, {f.lb_sbp.Text, f.lb_mdp.Text, f.lb_dbp.Text, f.lb_hr.Text})
        Assert.Equal({"rec1.dat"}, f.FileListView.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        ' Key O, as the toolbar button, opens several: all listed, the first shown.
        Answer(Sub() Key(Keys.O), dialog:=Pick("""" & Path.Combine(Recordings.Folder, "rec3.dat") & """ """ & rec1 & """"))
        Assert.Equal(2, f.FileListView.Items.Count)
        Assert.Equal("RAT", f.lb_type.Text)
        Assert.Equal("250", f.lb_hr.Text)
    End Sub

    <Fact>
    Public Sub OpenFolderAndMoveThroughTheList()
        OpenFolder(Recordings.Folder)
        Dim names = f.FileListView.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToList()
        Assert.Equal({"nopulse.dat", "rec1.dat", "rec2.dat", "rec3.dat"}, names.OrderBy(Function(n) n))
        Assert.True(f.FileListView.Items(0).Selected)
        Assert.EndsWith(names(0), f.Text)
        ' Down and Up as X delivers them: Mono's focused list moves too; each press shows the next file.
        XKey("Down")
        Assert.EndsWith(names(1), f.Text)
        XKey("Down")
        Assert.EndsWith(names(2), f.Text)
        XKey("Up")
        Assert.EndsWith(names(1), f.Text)
        ' Past either end the move wraps around.
        XKey("Up")
        XKey("Up")
        Assert.EndsWith(names(3), f.Text)
        XKey("Down")
        Assert.EndsWith(names(0), f.Text)
        ' A click on an item shows it.
        Dim item = f.FileListView.Items(2).Bounds
        [Call](f, "FileListView_MouseDown", f.FileListView, New MouseEventArgs(MouseButtons.Left, 1, item.X + 5, item.Y + item.Height \ 2, 0))
        Assert.EndsWith(names(2), f.Text)
        ' A recording in a subfolder is listed with that folder and a click opens it from there.
        Dim d = Recordings.Scratch("subfolder", "rec3.dat")
        Directory.CreateDirectory(Path.Combine(d, "sub"))
        File.Copy(rec1, Path.Combine(d, "sub", "rec1.dat"), True)
        OpenFolder(d)
        item = f.FileListView.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text.EndsWith("rec1.dat")).Bounds
        Answer(Sub() [Call](f, "FileListView_MouseDown", f.FileListView, New MouseEventArgs(MouseButtons.Left, 1, item.X + 5, item.Y + item.Height \ 2, 0)))
        Assert.Equal("A001", f.lb_no.Text.TrimEnd(ChrW(0)))
    End Sub

    <Fact>
    Public Sub ResultsAndChartsShown()
        Open(rec1)
        Dim pressure = Ys("Pressure")
        Assert.Equal(4001, pressure.Length)
        Assert.Equal(Enumerable.Range(0, 4000).Select(Function(i) CDbl(Recordings.Pressure(i) \ 2)), pressure.Take(4000))
        Assert.Equal(2 * 1800, Xs("HR")(1800))
        Assert.Equal(5, Ys("HR")(1800))
        ' R points on the lower chart, the markers and the fitted curve on the upper one.
        Assert.Equal(Enumerable.Range(0, 18).Select(Function(k) 2.0 * (1800 + 60 * k)), Enumerable.Range(1, 18).Select(Function(i) f.Chart2.Series(i).Points(0).XValue))
        Assert.Equal({3600.0, 3600.0}, Xs("Sk0"))
        Assert.Equal({4800.0, 4800.0}, Xs("Sk1"))
        Assert.Equal(20, Ys("FitLine")(2400))
        Assert.True(Double.IsNaN(Ys("FitLine")(1000)))
        Assert.False(f.lb_err.Visible)
        Dim md5 = String.Concat(Security.Cryptography.MD5.Create().ComputeHash(File.ReadAllBytes(rec1)).Select(Function(b) b.ToString("x2")))
        Assert.Equal("MD5 : " & md5, f.tss_md5.Text)
        Assert.Equal("25/01/02 12:00:00", f.tls_time.Text)
        Assert.Equal("S:3600ms M:4800ms", f.tss_Info.Text)
        Assert.Equal("1200", f.lb_mes.Text)
    End Sub

    <Fact>
    Public Sub ReanalyseWithDbpOnAndOffAndTheFittedCurve()
        Open(rec1)
        Key(Keys.D1, Keys.Right, Keys.Right, Keys.Enter)
        Assert.Equal(1802, f.openFile._sk0)
        f.AnaToolStripMenuItem.PerformClick()
        Assert.Equal(1800, f.openFile._sk0)
        Assert.Equal({"130", "100", "85", "500"}, {f.lb_sbp.Text, f.lb_mdp.Text, f.lb_dbp.Text, f.lb_hr.Text})
        Assert.Equal(Color.Blue, f.lb_sbp.ForeColor)
        f.DBPToolStripMenuItem.PerformClick()
        Assert.Equal(0, f.openFile.bpmf)
        Assert.False(f.lb_dbp.Visible)
        Assert.Empty(Xs("Sk1"))
        Assert.Equal({3600.0, 3600.0}, Xs("Sk0"))
        Assert.Equal(4000, Ys("FitLine").Length)
        f.FittingCurveToolStripMenuItem.PerformClick()
        Assert.Empty(Ys("FitLine"))
        Key(Keys.F)
        Assert.Equal(4000, Ys("FitLine").Length)
    End Sub

    <Fact>
    Public Sub MoveTheMarkersByKeysDoubleClickAndDrag()
        Open(rec1)
        ' Key 1, 30 samples right, Enter: SBP at sample 1830 is 128, DBP (3 MBP - SBP) / 2 = 86.
        Key(Keys.D1)
        Key(Enumerable.Repeat(Keys.Right, 30).ToArray())
        Assert.Equal(Color.Red, f.lb_sbp.ForeColor)
        Key(Keys.Enter)
        Assert.Equal(1830, f.openFile._sk0)
        Assert.Equal({"128", "86", "1140"}, {f.lb_sbp.Text, f.lb_dbp.Text, f.lb_mes.Text})
        Assert.Equal({3660.0, 3660.0}, Xs("Sk0"))
        ' Key 2 and Escape drop the guide line.
        Key(Keys.D2, Keys.Left, Keys.Escape)
        Assert.Empty(Xs("VerticalLine"))
        Assert.Equal(0, f.skMove)
        ' A double click on the SBP marker picks it, one on the pulse curve further on puts it there.
        Dim axis = f.Chart1.ChartAreas(0).AxisX
        Dim px = Function(v As Double) Enumerable.Range(0, f.Chart1.Width).First(Function(x) axis.PixelPositionToValue(x) >= v)
        Dim py = Function(x As Integer, s As String) Enumerable.Range(0, f.Chart1.Height).First(Function(y) f.Chart1.HitTest(x, y).Series?.Name = s)
        Dim at = px(3660)
        [Call](f, "Chart1_MouseDoubleClick", f.Chart1, New MouseEventArgs(MouseButtons.Left, 2, at, py(at, "Sk0"), 0))
        Assert.Equal(1, f.skMove)
        at = px(3900)
        [Call](f, "Chart1_MouseDoubleClick", f.Chart1, New MouseEventArgs(MouseButtons.Left, 2, at, py(at, "HR"), 0))
        Dim sk0 As Integer = f.openFile._sk0
        Assert.InRange(sk0, 1940, 1960)
        Assert.Equal(MD_dll.Hint(Recordings.Pressure(sk0)).ToString(), f.lb_sbp.Text)
        ' Dragging after a double click on the marker moves it as the mouse goes.
        at = px(2 * sk0)
        [Call](f, "Chart1_MouseDoubleClick", f.Chart1, New MouseEventArgs(MouseButtons.Left, 2, at, py(at, "Sk0"), 0))
        Dim mid = f.Chart1.Height \ 2
        [Call](f, "Chart1_MouseDown", f.Chart1, New MouseEventArgs(MouseButtons.Left, 1, at, mid, 0))
        [Call](f, "Chart1_MouseMove", f.Chart1, New MouseEventArgs(MouseButtons.Left, 0, px(3700), mid, 0))
        Pump(300)
        [Call](f, "Chart1_MouseUp", f.Chart1, New MouseEventArgs(MouseButtons.Left, 1, px(3700), mid, 0))
        Key(Keys.Enter)
        Assert.InRange(CInt(f.openFile._sk0), 1845, 1855)
        Assert.Equal(MD_dll.Hint(Recordings.Pressure(f.openFile._sk0)).ToString(), f.lb_sbp.Text)
    End Sub

    <Fact>
    Public Sub HorizontalAndVerticalZoom()
        Open(rec1)
        Dim axis = f.Chart1.ChartAreas(0).AxisX
        Dim right = Function() axis.PixelPositionToValue(f.Chart1.Width)
        Dim full = right()
        Key(Keys.H)
        Assert.InRange(right() / full, 0.87, 0.88)
        f.HzoominToolStripButton6.PerformClick()
        Assert.InRange(right() / full, 0.74, 0.76)
        Dim before = MD_dll.scaleFactor
        Key(Keys.V)
        Dim factor = If(before - 0.1 < 0.2, 1, before - 0.1)
        Assert.Equal(800 * factor, f.Chart1.ChartAreas(0).AxisY2.Maximum, 6)
        Assert.Equal(-200 * factor, f.Chart1.ChartAreas(0).AxisY2.Minimum, 6)
    End Sub

    <Fact>
    Public Sub SaveTheEditedRecordingAsANewCopy()
        Dim d = OpenWithSbpMoved("save")
        Messages.Clear()
        Answer(Sub() Key(Keys.S), "Yes")
        Answer(Sub() f.SaveToolStripMenuItem.PerformClick(), "No")
        Assert.Equal({"Saved as：" & Path.Combine(d, "rec1_m1.dat"), "Saved as：" & Path.Combine(d, "rec1_m2.dat")}, Messages)
        Assert.False(File.Exists(Path.Combine(d, "rec1_m2.dat")))
        Open(Path.Combine(d, "rec1_m1.dat"))
        Assert.Equal(1830, f.openFile._sk0)
        Assert.Equal({"128", "100", "86", "500"}, {f.lb_sbp.Text, f.lb_mdp.Text, f.lb_dbp.Text, f.lb_hr.Text})
        Assert.Equal(File.ReadAllBytes(Path.Combine(d, "rec1.dat")).Skip(1056), File.ReadAllBytes(Path.Combine(d, "rec1_m1.dat")).Skip(1056))
    End Sub

    <Fact>
    Public Sub SaveTheADDataAsCsv()
        Open(rec1)
        Dim csv = Path.Combine(Recordings.ScratchRoot, "ad.csv")
        Answer(Sub() f.SaveADToolStripMenuItem.PerformClick(), dialog:=Pick(csv))
        Dim lines = File.ReadAllLines(csv)
        Assert.Equal(4001, lines.Length)
        Assert.Equal("HR:500,SBP:130,MBP:100,DBP:85,Mark0:1800,Mark1:2400", lines(0))
        Assert.Equal("1,1,0", lines(2))
        Assert.Equal("1801,260,9,10", lines(1802))
    End Sub

    <Fact>
    Public Sub EditTheAnimalInfoAndResetTheTime()
        Open(rec1)
        Dim shown = ""
        Answer(Sub() f.EditIDToolStripMenuItem.PerformClick(), dialog:=Sub(d)
                                                                           Dim a = DirectCast(d, Frm_Ani_Setting)
                                                                           shown = a.tb_animalNo.Text
                                                                           a.tb_animalNo.Text = " B777 "
                                                                           a.tb_comment.Text = "edited"
                                                                           a.bt_Save.PerformClick()
                                                                       End Sub)
        Assert.Equal("A001", shown.TrimEnd(ChrW(0)))
        Assert.Equal("B777", f.lb_no.Text)
        Assert.Equal("B777" & New String(ChrW(0), 4), Text.Encoding.ASCII.GetString(f.openFile.fm, 16, 8))
        Assert.Equal("edited", Text.Encoding.ASCII.GetString(f.openFile.fm, 48, 6))
        ' Ctrl+Alt+Shift shows the hidden time reset.
        Dim hidden = True
        Answer(Sub() Key(Keys.I), "Yes", Sub(d)
                                             d.BeginInvoke(Sub()
                                                               Dim a = DirectCast(d, Frm_Ani_Setting)
                                                               [Call](a, "Frm_Ani_Setting_KeyDown", a, New KeyEventArgs(Keys.ShiftKey Or Keys.Shift Or Keys.Control Or Keys.Alt))
                                                               hidden = Not a.Button3.Visible
                                                               a.DateTimePicker1.Value = New Date(2025, 3, 4, 5, 6, 7)
                                                               a.Button3.PerformClick()
                                                           End Sub)
                                         End Sub)
        Assert.False(hidden)
        Assert.Equal("25/03/0405:06:07", Text.Encoding.ASCII.GetString(f.openFile.fm, 0, 16))
        Assert.Equal("25/03/04 05:06:07", f.tls_time.Text)
    End Sub

    <Fact>
    Public Sub DisplaySettingsAreSavedInMySettings()
        Open(rec1)
        Try
            Dim shown = ""
            Answer(Sub() f.SettingToolStripMenuItem.PerformClick(), dialog:=Sub(d)
                                                                                Dim s = DirectCast(d, Frm_ShowSetting)
                                                                                shown = s.cb_press_color.Text
                                                                                s.cb_press_color.Text = "Green"
                                                                                s.cb_sk0_width.Text = "3"
                                                                                s.cb_gridline.Checked = False
                                                                                s.Button1.PerformClick()
                                                                            End Sub)
            Assert.Equal("Black", shown)
            Assert.Equal(Color.Green, f.Chart1.Series("Pressure").Color)
            Assert.Equal(3, f.Chart1.Series("Sk0").BorderWidth)
            Assert.False(f.Chart1.ChartAreas(0).AxisX.MajorGrid.Enabled)
            Global.BP10Edit.My.MySettings.Default.Reload()
            Assert.Equal("Green", Global.BP10Edit.My.MySettings.Default.PressColor)
            Assert.Equal("3", Global.BP10Edit.My.MySettings.Default.SBPWidth)
        Finally
            Global.BP10Edit.My.MySettings.Default.Reset()
        End Try
    End Sub

    <Fact>
    Public Sub ExportTheSelectedFilesAsDetailedOrMeanCsv()
        OpenFolder(Recordings.Folder)
        f.SelectALLToolStripMenuItem.PerformClick()
        Dim detailed = Path.Combine(Recordings.ScratchRoot, "list.csv")
        Dim mean = Path.Combine(Recordings.ScratchRoot, "mean.csv")
        Answer(Sub() f.DetailedToolStripMenuItem.PerformClick(), dialog:=Pick(detailed))
        Answer(Sub() f.MeanToolStripMenuItem.PerformClick(), dialog:=Pick(mean))
        Dim rows = File.ReadAllLines(detailed).Select(Function(l) l.Replace(ChrW(0), "")).ToList()
        Assert.Equal("FileName,DATE,TIME,ANIMAL NO,EX NO,WEIGHT,SEX/AGE,COMMENT,SAMPLING,HR,SBP,MBP,DBP", rows(0))
        Assert.Equal(5, rows.Count)
        Assert.Contains("""rec1.dat"",""25/01/02"",""12:00:00"",""A001"",""S01"",""25g"",""M/8w"",""synthetic"",2,500,130,100,85", rows)
        Assert.Contains("""rec3.dat"",""25/01/03"",""09:30:00"",""A002"",""S01"",""25g"",""M/8w"",""synthetic"",4,250,125,95,80", rows)
        ' One row per animal: A001 averages rec1 and rec2.
        rows = File.ReadAllLines(mean).Select(Function(l) l.Replace(ChrW(0), "")).ToList()
        Assert.Equal(4, rows.Count)
        Assert.Single(rows, Function(l) l.Contains("""A001""") AndAlso l.EndsWith(",2,500,132.5,102.5,87.5"))
        Assert.Single(rows, Function(l) l.Contains("""A002""") AndAlso l.EndsWith(",4,250,125,95,80"))
    End Sub

    <Fact>
    Public Sub SelectAllClearRemoveAndRecycle()
        Dim d = Recordings.Scratch("recycle", "rec1.dat", "rec2.dat", "rec3.dat")
        Dim trash = Path.Combine(Recordings.ScratchRoot, "data")
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", trash)
        OpenFolder(d)
        f.SelectALLToolStripMenuItem.PerformClick()
        Assert.Equal(3, f.FileListView.SelectedItems.Count)
        Dim items = f.FileListView.Items.Cast(Of ListViewItem)().ToList()
        items.ForEach(Sub(i) i.Selected = i.Text = "rec2.dat")
        f.RemoveFromListToolStripMenuItem.PerformClick()
        Assert.Equal(2, f.FileListView.Items.Count)
        Assert.True(File.Exists(Path.Combine(d, "rec2.dat")))
        ' The shown file follows: the first left in the list.
        Assert.EndsWith(f.FileListView.Items(0).Text, f.Text)
        Dim gone = f.FileListView.Items(0)
        gone.Selected = True
        Answer(Sub() f.MoveToRecycleToolStripMenuItem.PerformClick(), "Yes")
        Assert.False(File.Exists(Path.Combine(d, gone.Text)))
        Assert.True(File.Exists(Path.Combine(trash, "Trash", "files", gone.Text)))
        Assert.Contains("Path=" & Path.Combine(d, gone.Text), File.ReadAllText(Path.Combine(trash, "Trash", "info", gone.Text & ".trashinfo")))
        Assert.Equal(1, f.FileListView.Items.Count)
        f.ClearToolStripMenuItem.PerformClick()
        Assert.Equal(0, f.FileListView.Items.Count)
        Assert.Equal("", f.lb_sbp.Text)
        Assert.Empty(Ys("Pressure"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
    End Sub

    ''' <summary>Answers the audit trail dialog: compares with target, exports to csv, clears.</summary>
    Private cleared As Boolean

    Private Function Audit(target As String, csv As String, check As Action(Of Frm_AuditTrail)) As Action(Of Form)
        Dim picks As New Queue(Of String)({target, csv})
        Return Sub(d)
                   Dim a = TryCast(d, Frm_AuditTrail)
                   If a Is Nothing Then
                       Pick(picks.Dequeue())(d)
                       Return
                   End If
                   a.BeginInvoke(Sub()
                                     a.m_bt_Browse.PerformClick()
                                     check(a)
                                     If csv IsNot Nothing Then a.m_bt_Exoprt.PerformClick()
                                     a.m_bt_Clear.PerformClick()
                                     cleared = a.m_lv_DataDiff.Items.Count = 0 AndAlso a.m_tb_TargetFilePath.Text = ""
                                     a.Close()
                                 End Sub)
               End Sub
    End Function

    <Fact>
    Public Sub AuditTrailComparesExportsAndClears()
        Dim d = OpenWithSbpMoved("audit")
        Answer(Sub() f.Save_ToolStripButton2.PerformClick(), "Yes")
        Open(Path.Combine(d, "rec1.dat"))
        ' The copy's study no. changed at its first byte (24), and byte 80 after the comment: one row, Study No.
        Dim copy = File.ReadAllBytes(Path.Combine(d, "rec1_m1.dat"))
        copy(24) = Asc("T")
        copy(80) = 1
        File.WriteAllBytes(Path.Combine(d, "rec1_m1.dat"), copy)
        Dim nuls = New String(ChrW(0), 5)
        Dim csv = Path.Combine(d, "audit.csv")
        Dim rows As String()() = Nothing
        Messages.Clear()
        Answer(Sub() f.AuditTrailToolStripMenuItem1.PerformClick(),
               dialog:=Audit(Path.Combine(d, "rec1_m1.dat"), csv, Sub(a) rows = a.m_lv_DataDiff.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()).ToArray()))
        Assert.Equal({({"Study No.", "S01" & nuls, "T01" & nuls}), ({"SBP", "130", "128"}), ({"DBP", "85", "86"}), ({"Sk0", "1800", "1830"})}, rows)
        Assert.Equal("Export successful！", Messages.Last())
        Assert.Equal({"""Detail"",""Souce File"",""Target File""", """Study No."",""S01" & nuls & """,""T01" & nuls & """", """SBP"",""130"",""128""", """DBP"",""85"",""86""", """Sk0"",""1800"",""1830"""}, File.ReadAllLines(csv))
        Assert.True(cleared)
    End Sub

    <Fact>
    Public Sub ReproduceAppliesTheCsvToTheOpenRecording()
        Open(rec1)
        Dim csv = Path.Combine(Recordings.ScratchRoot, "reproduce.csv")
        File.WriteAllLines(csv, {"""Detail"",""Souce File"",""Target File""", """Animal No."",""A001"",""B777""", """Comment"",""synthetic"",""left, right""", """DBP ON/OFF"",""ON"",""OFF""", """Sk0"",""1800"",""1830"""})
        Messages.Clear()
        Answer(Sub() f.ReproducedToolStripMenuItem.PerformClick(), dialog:=Pick(csv))
        Assert.Equal(" CSV processing completed！", Messages.Last())
        Assert.Equal("B777", Text.Encoding.ASCII.GetString(f.openFile.fm, 16, 4))
        Assert.Equal("left, right", Text.Encoding.ASCII.GetString(f.openFile.fm, 48, 11))
        Assert.Equal(0, f.openFile.bpmf)
        Assert.Equal(1830, f.openFile._sk0)
        Assert.Equal("128", f.lb_sbp.Text)
        Assert.False(f.lb_dbp.Visible)
        Assert.Equal({3660.0, 3660.0}, Xs("Sk0"))
        Assert.Empty(Xs("Sk1"))
    End Sub

    <Fact>
    Public Sub PrintPageAndPreview()
        OpenFolder(Recordings.Folder)
        ' One page of the open recording, drawn into a bitmap: the frame, the texts and both charts.
        Dim page As New Bitmap(1169, 827)
        Dim args As Printing.PrintPageEventArgs
        Using g = Graphics.FromImage(page)
            g.Clear(Color.White)
            args = New Printing.PrintPageEventArgs(g, New Rectangle(50, 150, 1069, 527), New Rectangle(0, 0, 1169, 827), f.PrintDocument1.DefaultPageSettings)
            [Call](f, "PrintDocument1_PrintPage", f.PrintDocument1, args)
        End Using
        Assert.False(args.HasMorePages)
        Assert.Equal(Color.Black.ToArgb(), page.GetPixel(80, 300).ToArgb())
        Dim inked = Function(r As Rectangle) Enumerable.Range(r.Left, r.Width).Any(Function(x) Enumerable.Range(r.Top, r.Height).Any(Function(y) page.GetPixel(x, y).ToArgb() <> Color.White.ToArgb()))
        Assert.True(inked(New Rectangle(140, 60, 80, 20)))
        Assert.True(inked(New Rectangle(300, 300, 600, 400)))
        ' Preview with two files selected: one page each.
        f.FileListView.Items(1).Selected = True
        Dim pages = 0
        Answer(Sub() f.PrintToolStripMenuItem1.PerformClick(), dialog:=Sub(d)
                                                                           Dim c = AllControls(d).OfType(Of PrintPreviewControl)().Single()
                                                                           Dim infos = Function() TryCast(GetType(PrintPreviewControl).GetField("page_infos", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(c), Array)
                                                                           WaitFor(Function() infos() IsNot Nothing)
                                                                           pages = infos().Length
                                                                           d.Close()
                                                                       End Sub)
        Assert.Equal(2, pages)
        ' Print after the preview: the stand-in printer writes the pages to ~/PDF.
        Dim pdf = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim before = If(Directory.Exists(pdf), Directory.GetFiles(pdf).Length, 0)
        Answer(Sub() f.PrintToolStripMenuItem.PerformClick(), dialog:=Sub(d) AllControls(d).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick())
        WaitFor(Function() Directory.Exists(pdf) AndAlso Directory.GetFiles(pdf).Length > before, 20000)
        Assert.Equal(before + 1, Directory.GetFiles(pdf).Length)
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        Dim p = StartTheProgram(Recordings.Scratch("exit"))
        Try
            Xdotool("key alt+f")
            Threading.Thread.Sleep(500)
            Xdotool("key x")
            Assert.True(p.WaitForExit(10000))
            Assert.Equal(0, p.ExitCode)
        Finally
            If Not p.HasExited Then p.Kill()
            f.Show()
        End Try
    End Sub

    <Fact>
    Public Sub ClosingTheWindowKeepsTheSettingsForTheNextStart()
        ' A first start: no settings saved yet.
        Dim data = Recordings.Scratch("close")
        Dim p = StartTheProgram(data)
        Try
            Xdotool("key alt+F4")
            Assert.True(p.WaitForExit(10000))
            Dim config = File.ReadAllText(Directory.GetFiles(data, "user.config", SearchOption.AllDirectories).Single())
            Assert.Contains("<value>Black</value>", config)
        Finally
            If Not p.HasExited Then p.Kill()
            f.Show()
        End Try
    End Sub

    ''' <summary>
    ''' Starts the program as the README does, its settings kept under dataHome, and focuses its
    ''' window; this window is hidden so that the keys go to that one.
    ''' </summary>
    Private Function StartTheProgram(dataHome As String) As Process
        f.Hide()
        Pump(200)
        Dim start = New ProcessStartInfo("mono", "BP10Edit.exe") With {.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory, .UseShellExecute = False}
        start.EnvironmentVariables("XDG_DATA_HOME") = dataHome
        Dim p = Process.Start(start)
        Xdotool("search --sync --onlyvisible --name ^BP10Edit$ windowfocus --sync")
        Threading.Thread.Sleep(500)
        Return p
    End Function

    <Fact>
    Public Sub ErrorPaths_BadFilesAreRefused()
        Dim d = Recordings.Scratch("errors", "rec1.dat")
        Dim bytes = File.ReadAllBytes(Path.Combine(d, "rec1.dat"))
        ' A sensor id outside 0-7.
        bytes(105) = 9
        File.WriteAllBytes(Path.Combine(d, "sensor.dat"), bytes)
        Messages.Clear()
        Answer(Sub() Assert.False(f.FileHandle(Path.Combine(d, "sensor.dat"))))
        Assert.EndsWith("File Open Error! Please Check File!", Messages.Last())
        ' Packed data shorter than its first sample.
        bytes = File.ReadAllBytes(Path.Combine(d, "rec1.dat"))
        bytes(&H420) = 3
        bytes(&H421) = 0
        File.WriteAllBytes(Path.Combine(d, "packed.dat"), bytes)
        Answer(Sub() Assert.False(f.FileHandle(Path.Combine(d, "packed.dat"))))
        Assert.EndsWith("A/D Data unpack Error!", Messages.Last())
        ' A reproduce CSV without the audit trail's header changes nothing.
        Open(rec1)
        Dim csv = Path.Combine(d, "wrong.csv")
        File.WriteAllLines(csv, {"Detail,Source,Target", """Sk0"",""1800"",""1830"""})
        Answer(Sub() f.ReproducedToolStripMenuItem.PerformClick(), dialog:=Pick(csv))
        Assert.StartsWith("CSV file format error!", Messages.Last())
        Assert.Equal(1800, f.openFile._sk0)
        ' A value that is no number is refused with its line; the other rows still apply.
        File.WriteAllLines(csv, {"""Detail"",""Souce File"",""Target File""", """SBP"",""130"",""abc""", """Sk0"",""1800"",""1830"""})
        Answer(Sub() f.ReproducedToolStripMenuItem.PerformClick(), dialog:=Pick(csv))
        Assert.Contains("CSV file format error! Line 2: ""SBP"",""130"",""abc""", Messages)
        Assert.Equal(1830, f.openFile._sk0)
        Dim rows = -1
        ' An audit trail target of another size is refused before any comparison.
        Answer(Sub() f.AuditTrailToolStripMenuItem1.PerformClick(),
               dialog:=Audit(Path.Combine(Recordings.Folder, "nopulse.dat"), Nothing, Sub(a) rows = a.m_lv_DataDiff.Items.Count))
        Assert.Equal(0, rows)
        Assert.Equal("The two files have different sizes and are not derived from the same file!", Messages.Last())
        ' A recording without pulses shows its error.
        Open(Path.Combine(Recordings.Folder, "nopulse.dat"))
        Assert.True(f.lb_err.Visible)
        Assert.Equal("Err : Lo", f.lb_err.Text)
        Assert.Equal({"0", "0"}, {f.lb_sbp.Text, f.lb_hr.Text})
    End Sub
End Class
