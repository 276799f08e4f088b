' Tests the terminal window frmMain and its dialogs in two ways: through the program's default
' form instance, or by feeding 64-byte blocks made by Block straight into its private
' ReceiveBlock. The tests and the program share module state (gStr_IniPath, saveFilePath,
' menu_buf, m_AnimalBuf, resultStruct, revDataCount and the device object cUsbDev). For that
' reason the constructor points the ini file at a new temporary folder and resets the save path
' and the device environment variables before Open runs. Dialog waits until a dialog has loaded
' before acting on it. Dispose closes the window, clears the variables and deletes the folder
' together with any recordings.
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports WindowsApplication1

''' <summary>
''' The terminal's jobs, run through its main window and dialogs on the device
''' stand-in. BPDEV_FAST=1 makes the device send a measurement at once.
''' </summary>
Public Class TerminalTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder, so ini files and .dat recordings never mix between
    ''' tests.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "bpterm-" & Guid.NewGuid().ToString("N"))
    Private main As frmMain

    Public Sub New()
        Directory.CreateDirectory(dir)
        Environment.SetEnvironmentVariable("BPDEV_FAST", "1")
        ' With BPDEV_TYPE cleared the device connects as type 0, which the first test reads back
        ' as DEVTYPE "0"; a test sets it to "1" before Open to get the other type.
        Environment.SetEnvironmentVariable("BPDEV_TYPE", Nothing)
        ' The ini file does not exist yet, so the first Open writes the defaults into it.
        gStr_IniPath = Path.Combine(dir, "options.ini")
        saveFilePath = ""
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' main is Nothing when a test never opened the window or has already closed it and cleared
        ' the field.
        If main IsNot Nothing Then main.Close()
        Environment.SetEnvironmentVariable("BPDEV_FAST", Nothing)
        Environment.SetEnvironmentVariable("BPDEV_TYPE", Nothing)
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>Shows the program's main window (its default instance, which the dialogs address).</summary>
    Private Function Open() As frmMain
        ' A VB default form instance is created again on the next access after it has been closed,
        ' which lets a test close the window and call Open again with the ini file edited.
        main = Global.WindowsApplication1.My.MyProject.Forms.frmMain
        main.Show()
        ' The title equals PCVersion only after the window's load code has run; the result of this
        ' wait is not checked.
        WaitFor(Function() main.Text = PCVersion)
        Return main
    End Function

    ''' <summary>
    ''' Answers the modal dialog that click opens with act, once the dialog has finished loading
    ''' (Frm_Ani_Setting pumps messages while its Load waits for the device).
    ''' </summary>
    Private Shared Sub Dialog(Of T As Form)(click As ToolStripItem, act As Action(Of T))
        ' A dialog without a private field named loaded is treated as loaded; otherwise act is
        ' deferred to the dialog's Shown event until that field is True.
        Answer(Sub() click.PerformClick(), dialog:=Sub(f)
                                                       Dim loaded = f.GetType().GetField("loaded", BindingFlags.Instance Or BindingFlags.NonPublic)
                                                       If loaded Is Nothing OrElse CBool(loaded.GetValue(f)) Then
                                                           act(DirectCast(f, T))
                                                       Else
                                                           AddHandler f.Shown, Sub() act(DirectCast(f, T))
                                                       End If
                                                   End Sub)
    End Sub

    Private Shared Function Field(buf As Byte(), offset As Integer, count As Integer) As String
        ' Reads a fixed-width ASCII field and drops the NUL padding, so "S8" stored in 8 bytes at
        ' offset 9 comes back as "S8".
        Return Encoding.ASCII.GetString(buf, offset, count).TrimEnd(Chr(0))
    End Function

    <Fact>
    Public Sub StartWritesOrReadsOptionsConnectsAndSendsThePCVersion()
        Open()
        Dim ini As New IniFile(gStr_IniPath)
        Assert.Equal("Green", ini.ReadIniValue("OPTION", "PRESSCOLOR"))
        Assert.Equal(Color.Green, main.Chart1.Series(0).Color)
        Assert.Equal(Color.Blue, main.Chart1.Series(1).Color)
        ' Uusbd_Check gives 0 for the open device handle; the last test expects a nonzero value
        ' once the handle is released.
        Assert.Equal(0UI, Uusbd_Check(cUsbDev.m_hUsb))
        Assert.Equal("0", ini.ReadIniValue("OPTION", "DEVTYPE"))
        Assert.Equal(PCVersion, main.Text)
        Assert.True(WaitFor(Function() main.tss_version.Text <> ""))
        ' menu_buf(9) indexes the type-0 names shown in the status bar.
        Assert.Equal({"MOUSE", "RAT", "OTHER"}(menu_buf(9)), main.tss_type.Text)
        main.Close()

        ' These ini values are written after the first window has closed, so the reopened window
        ' must apply them: black background, red pressure series, width 3 on Series(4), and the
        ' save folder.
        ini.WriteIniValue("OPTION", "BACKGROUND", "Black")
        ini.WriteIniValue("OPTION", "PRESSCOLOR", "Red")
        ini.WriteIniValue("OPTION", "HRLINEWIDTH", "3")
        ini.WriteIniValue("OPTION", "SAVEPATH", dir)
        Open()
        Assert.Equal(Color.Black, main.Chart1.ChartAreas(0).BackColor)
        Assert.Equal(Color.Red, main.Chart1.Series(0).Color)
        Assert.Equal(3, main.Chart1.Series(4).BorderWidth)
        Assert.Equal(dir, saveFilePath)
        Assert.Equal(dir, main.tss_savedataPath.Text)
    End Sub

    <Fact>
    Public Sub SipperConnectsAsTypeOneAndItsMenuShowsTheSpeed()
        Environment.SetEnvironmentVariable("BPDEV_TYPE", "1")
        Open()
        Assert.Equal(CByte(1), dev_type_flag)
        Assert.Equal("1", New IniFile(gStr_IniPath).ReadIniValue("OPTION", "DEVTYPE"))
        ' For type 1 the same menu_buf(9) index selects from a different list of names.
        Assert.Equal({"RABBIT/MONKEY", "DOG", "OTHER"}(menu_buf(9)), main.tss_type.Text)
        Dim speedShown, heaterShown As Boolean
        Dialog(Of Frm_Setting2)(main.tsb_menu, Sub(f)
                                                  speedShown = f.GroupBox3.Visible
                                                  heaterShown = f.nud_temp.Visible
                                                  ' Choosing rb_rat and confirming with Button2 gives
                                                  ' index 1, which is "DOG" in the type-1 list, while
                                                  ' the dialog shows the speed group and hides the
                                                  ' temperature field.
                                                  f.rb_rat.Checked = True
                                                  f.Button2.PerformClick()
                                              End Sub)
        Assert.True(speedShown)
        Assert.False(heaterShown)
        Assert.Equal("DOG", main.tss_type.Text)
    End Sub

    <Fact>
    Public Sub StartShowsTheMeasurementLiveAndStopEndsIt()
        ' Without BPDEV_FAST the samples arrive over time, so the chart can be seen growing while
        ' the measurement runs.
        Environment.SetEnvironmentVariable("BPDEV_FAST", Nothing)
        Open()
        main.tsb_start.PerformClick()
        Assert.True(WaitFor(Function() main.Chart1.Series(0).Points.Count > 50))
        Dim shown = main.Chart1.Series(0).Points.Count
        Assert.True(WaitFor(Function() main.Chart1.Series(0).Points.Count > shown))
        ' Fewer points than dataLength means the measurement was still running when checked.
        Assert.True(main.Chart1.Series(0).Points.Count < dataLength)
        Assert.Equal(main.Chart1.Series(0).Points.Count, main.Chart1.Series(1).Points.Count)
        ' The chart plots each pressure sample shifted right by one bit, so a sample of 240 is
        ' drawn as 120.
        Assert.Equal(main.pressArray(shown - 1) >> 1, main.Chart1.Series(0).Points(shown - 1).YValues(0))
        main.tsb_stop.PerformClick()
        Pump(200)
        ' After the stop, revDataCount must no longer change, and the result list keeps only the
        ' line it had before any result.
        shown = revDataCount
        Pump(500)
        Assert.Equal(shown, revDataCount)
        Assert.Equal(1, main.lst_result.Items.Count)

        Dim press = menu_buf(0)
        main.tsb_up.PerformClick()
        ' Each up or down click moves menu_buf(0) by one once the device answers.
        Assert.True(WaitFor(Function() menu_buf(0) = press + 1))
        main.tsb_down.PerformClick()
        Assert.True(WaitFor(Function() menu_buf(0) = press))
    End Sub

    <Fact>
    Public Sub MenuDialogShowsTheDeviceMenuAndOKSendsTheEditedOne()
        Open()
        Dim device(11) As Byte
        ' The dialog shows the device's first menu byte as a signed value times 10 plus 100, so
        ' byte 8 shows 180.
        cUsbDev.GetMenuSetting(device)
        Dim shown As Decimal
        Dialog(Of Frm_Setting2)(main.tsb_menu, Sub(f)
                                                  shown = f.nud_press.Value
                                                  ' Moving the value by 20 toward the middle keeps it
                                                  ' in range: below 300 it adds 20, otherwise it
                                                  ' subtracts 20.
                                                  f.nud_press.Value = If(shown < 300, shown + 20, shown - 20)
                                                  f.cb_autos.SelectedIndex = 3
                                                  f.chb_autop.Checked = True
                                                  f.rb_other.Checked = True
                                                  f.Button2.PerformClick()
                                              End Sub)
        Assert.Equal(CDec(CSByte(device(0)) * 10 + 100), shown)
        Assert.Equal("3", main.tss_autos.Text)
        Assert.Equal("ON", main.tss_autop.Text)
        Assert.Equal("OTHER", main.tss_type.Text)
        Dim again As Decimal, autos As Integer
        ' Reopening the dialog shows the edited pressure and auto-start index, which proves that
        ' OK sent them to the device and they were read back.
        Dialog(Of Frm_Setting2)(main.tsb_menu, Sub(f)
                                                  again = f.nud_press.Value
                                                  autos = f.cb_autos.SelectedIndex
                                                  f.Button1.PerformClick()
                                              End Sub)
        Assert.Equal(If(shown < 300, shown + 20, shown - 20), again)
        Assert.Equal(3, autos)
    End Sub

    <Fact>
    Public Sub AnimalDialogFillsInFromTheDeviceSendsTheEditAndSyncsTheClock()
        Open()
        Dim animal(63) As Byte
        ' Animal block layout: id at byte 0, animal number at 1, study number at 9, comment at 33.
        ' The device clock is set first, so the later check against Now shows that the dialog set
        ' it.
        animal(0) = ANIMAL_BLOCK
        Encoding.ASCII.GetBytes("A7").CopyTo(animal, 1)
        Encoding.ASCII.GetBytes("S7").CopyTo(animal, 9)
        Encoding.ASCII.GetBytes("note").CopyTo(animal, 33)
        cUsbDev.SendAnimalInfo(animal)
        cUsbDev.SendTime({0, 0, 0, 1, 1, 1, 1, 0})
        Dim animalNo = "", comment = "", toolbarOn = True
        Dialog(Of Frm_Ani_Setting)(main.tsb_animal, Sub(f)
                                                       animalNo = f.tb_animalNo.Text
                                                       comment = f.tb_comment.Text
                                                       ' The toolbar is captured while the dialog is open;
                                                       ' it must be disabled then and enabled again after
                                                       ' Button1 sends the edit.
                                                       toolbarOn = main.ToolStrip1.Enabled
                                                       f.tb_studyNo.Text = "S8"
                                                       f.rtb_savedirectory.Text = dir
                                                       f.Button1.PerformClick()
                                                   End Sub)
        Assert.Equal("A7", animalNo.TrimEnd(Chr(0)))
        Assert.Equal("note", comment.TrimEnd(Chr(0)))
        Assert.False(toolbarOn)
        Assert.True(main.ToolStrip1.Enabled)
        Assert.Equal("A7", main.tss_studyNo.Text.TrimEnd(Chr(0)))
        Assert.Equal(dir, main.tss_savedataPath.Text)
        ' The chosen save folder goes into both the status label and the SAVEPATH setting.
        Assert.Equal(dir, Global.WindowsApplication1.My.MySettings.Default.SAVEPATH)
        Dim clock = ""
        cUsbDev.ReadTime(clock)
        Assert.True(Math.Abs((Date.Parse(clock) - Now).TotalSeconds) < 3)

        ' Clearing the buffer and the flag before asking the device means only a fresh reply can
        ' put "S8" at offset 9.
        Array.Clear(m_AnimalBuf, 0, 64)
        aniReady = False
        cUsbDev.GetAnimalInfo()
        Assert.True(WaitFor(Function() aniReady))
        Assert.Equal("S8", Field(m_AnimalBuf, 9, 8))
    End Sub

    <Fact>
    Public Sub MeasurementGivesItsResultLineAndARecordingThatTheEditorReadsBack()
        Open()
        ' The recording is written to the temporary folder, and the study number "S3" at offset 9
        ' becomes the file-name prefix.
        saveFilePath = dir
        Array.Clear(m_AnimalBuf, 0, 64)
        Encoding.ASCII.GetBytes("S3").CopyTo(m_AnimalBuf, 9)
        main.tsb_start.PerformClick()
        ' With BPDEV_FAST set the measurement runs at once, and its result appears as the second
        ' list line.
        Assert.True(WaitFor(Function() main.lst_result.Items.Count = 2))
        Dim r = resultStruct
        ' The first 21 characters of the result line must match the numbered format, with
        ' pressures halved and the heart-rate value left as it is.
        Assert.Equal(String.Format(formatContentStle, 1, r.Sbp >> 1, r.Mbp >> 1, r.Dbp >> 1, r.hrtrt, "").TrimEnd(), main.lst_result.Items(1).ToString().Substring(0, 21).TrimEnd())
        ' The device's result agrees with the samples shown (SBP and MBP at the markers).
        Assert.Equal(main.pressArray.Skip(r.sk0).Take(4).Max(), r.Sbp)
        Assert.Equal(main.pressArray.Skip(r.sk1).Take(4).Max(), r.Mbp)
        ' DBP is derived from the other two values, for example SBP 240 and MBP 200 give (600 -
        ' 240) \ 2 = 180.
        Assert.Equal(CShort((3 * r.Mbp - r.Sbp) \ 2), r.Dbp)
        ' When a result completes, dataReadyFlag is cleared and revDataCount is reset to 0.
        Assert.False(dataReadyFlag)
        Assert.Equal(0, revDataCount)

        Dim file = Directory.GetFiles(dir, "*.dat").Single()
        Assert.StartsWith("S3_", Path.GetFileName(file))
        ' The editor's FileProcessing reads back the only .dat file written, and it must agree
        ' with the device result, the animal field and the first dataLength samples of both
        ' arrays.
        Dim rec As New BP10Edit.FileProcessing(file)
        Assert.True(rec.Analysis())
        Dim s, m, d As Short
        rec.BpValue(s, m, d)
        Assert.Equal({r.Sbp, r.Mbp, r.Dbp}, {s, m, d})
        Assert.Equal({r.sk0, r.sk1}, {rec._sk0, rec._sk1})
        Assert.Equal(r.hrtrt, rec.M_HRTRT)
        Assert.Equal(r.rrz, rec._Rrz)
        Assert.Equal(CShort(r.Smt), rec.SMT)
        Assert.Equal("BP2010A", rec.DEVTYPE)
        Assert.Equal("S3", rec.ANIINFO.EID.TrimEnd(Chr(0)))
        Assert.Equal(main.pressArray, rec.ad1.Take(dataLength))
        Assert.Equal(main.hrArray, rec.ad2.Take(dataLength))
    End Sub

    <Fact>
    Public Sub TwoStageScheduleAtOneMinuteIsSavedImportedRunAndEnds()
        Open()
        Dialog(Of Frm_timeMode)(main.tsb_timeMode, Sub(f)
                                                      ' Interval index 0 and cycles index 1, added twice,
                                                      ' make two stages; Save stores them in the
                                                      ' CONFIGURATION setting, and Clear followed by
                                                      ' Import must restore them before Execute starts the
                                                      ' schedule.
                                                      f.cb_interval.SelectedIndex = 0
                                                      f.cb_cycles.SelectedIndex = 1
                                                      f.bt_add.PerformClick()
                                                      f.bt_add.PerformClick()
                                                      f.bt_save.PerformClick()
                                                      f.bt_clear.PerformClick()
                                                      f.bt_import.PerformClick()
                                                      f.bt_execute.PerformClick()
                                                  End Sub)
        Assert.True(main.timeModeFlag)
        Assert.True(main.Timer3.Enabled)
        Assert.Equal(2, main.timeStageCount)
        Assert.Equal("0,1,1;1,1,1;", Global.WindowsApplication1.My.MySettings.Default.CONFIGURATION)
        For Each stage In {1, 2}
            Assert.True(WaitFor(Function() main.lst_result.Items.Count = stage + 1))
            Assert.Equal(stage, main.timenode + 1)
            Assert.True(main.lb_timeMode.Text.StartsWith("Stage " & stage & "/2"))
            ' Setting timeModeDate to Now makes the next stage due at once instead of after a
            ' minute.
            main.timeModeDate = Now
        Next
        ' After the second stage the mode ends on its own: the timer stops, the label is hidden,
        ' and the list holds the first line plus two results.
        Assert.True(WaitFor(Function() Not main.timeModeFlag, 3000))
        Assert.False(main.Timer3.Enabled)
        Assert.False(main.lb_timeMode.Visible)
        Assert.Equal(3, main.lst_result.Items.Count)
    End Sub

    Private Shared Function Block(id As Integer, ParamArray words As Short()) As Byte()
        Dim b(63) As Byte
        ' Word k fills bytes 2k and 2k+1 in memory order, and then byte 0 is replaced by the id,
        ' so word 0 only supplies byte 1; for example Block(ID_AD, 0, 3990) puts 3990 at bytes
        ' 2-3.
        Buffer.BlockCopy(words, 0, b, 0, words.Length * 2)
        b(0) = CByte(id)
        Return b
    End Function

    <Fact>
    Public Sub ReceiveBlock_MenuAnimalAndVersionBlocksGoToTheirPlaces()
        Open()
        Dim menu = Block(ID_MENU)
        ' Byte 1 = 8, byte 3 = 7, byte 4 = 3 and byte 6 = 1 must come out as menu_buf {8,0,7,1,1}
        ' and the labels "7", "ON" and "RAT".
        menu(1) = 8 : menu(3) = 7 : menu(4) = &H3 : menu(6) = 1
        [Call](main, "ReceiveBlock", menu)
        Assert.Equal({8, 0, 7, 1, 1}, menu_buf.Take(5).Select(Function(x) CInt(x)))
        Assert.Equal({"7", "ON", "RAT"}, {main.tss_autos.Text, main.tss_autop.Text, main.tss_type.Text})

        Dim animal = Block(ANIMAL_BLOCK)
        Encoding.ASCII.GetBytes("A9").CopyTo(animal, 1)
        aniReady = False
        ' An animal block is copied whole into m_AnimalBuf and sets aniReady.
        [Call](main, "ReceiveBlock", animal)
        Assert.True(aniReady)
        Assert.Equal(animal, m_AnimalBuf)

        Dim text = Block(ID_FIRMWARE)
        Encoding.ASCII.GetBytes("FW 9.9").CopyTo(text, 1)
        [Call](main, "ReceiveBlock", text)
        Assert.EndsWith("FW 9.9", main.tss_version.Text)
        ' The same text sent under ID_PC_VERSION becomes the window title.
        text(0) = ID_PC_VERSION
        [Call](main, "ReceiveBlock", text)
        Assert.Equal("FW 9.9", main.Text)
    End Sub

    <Fact>
    Public Sub ReceiveBlock_ADSamplesKeepTheirSignAndStopAtTheLastSample()
        Open()
        ' Word 1 is the start index, and words 4 onward are pressure/heart pairs; signs survive,
        ' and -3 >> 1 plots as -2, because the shift keeps the sign.
        [Call](main, "ReceiveBlock", Block(ID_AD, 0, 0, 0, 0, -3, -7, Short.MaxValue, Short.MinValue))
        Assert.Equal({-3S, Short.MaxValue}, main.pressArray.Take(2))
        Assert.Equal({-7S, Short.MinValue}, main.hrArray.Take(2))
        Assert.Equal(-2.0, main.Chart1.Series(0).Points(0).YValues(0))
        ' One block carries 14 pairs (words 4 to 31), so the count becomes the start index plus
        ' 14.
        Assert.Equal(14, revDataCount)
        [Call](main, "ReceiveBlock", Block(ID_AD, 0, 3990, 0, 0, 5, 6))
        ' Starting at index 3990 would pass the end, so the count stops at dataLength while the
        ' first pair still lands at 3990.
        Assert.Equal(dataLength, revDataCount)
        Assert.Equal(5S, main.pressArray(3990))
        ' Index 0 starts the next measurement on a cleared display.
        [Call](main, "ReceiveBlock", Block(ID_AD, 0, 0, 0, 0, 1, 1))
        Assert.Equal(14, main.Chart1.Series(0).Points.Count)
        Assert.Equal(0S, main.pressArray(3990))
    End Sub

    <Fact>
    Public Sub ReceiveBlock_TheThirdResultBlockCompletesTheResultAndItsRecording()
        Open()
        saveFilePath = dir
        [Call](main, "ReceiveBlock", Block(ID_AD, 0, 0))
        ' Words 1 to 9 give SBP 240, MBP 200, DBP 180, heart rate 500, markers 1000 and 1500, rrz
        ' 24, Smt 20 and bc 3, with a 12-character time text at byte 28.
        Dim b1 = Block(ID_RESULT1, 0, 240, 200, 180, 500, 1000, 1500, 24, 20, 3, 0, 0, 0, 0)
        Encoding.ASCII.GetBytes("261218034600").CopyTo(b1, 28)
        Dim radd = Enumerable.Range(0, 50).Select(Function(i) CShort(700 + 24 * i)).ToArray()
        [Call](main, "ReceiveBlock", b1)
        ' The 50 interval values are split as 31 in the second block and 19 in the third; after
        ' the second block no result line has been added yet.
        [Call](main, "ReceiveBlock", Block(ID_RESULT2, {0S}.Concat(radd.Take(31)).ToArray()))
        Assert.Equal(1, main.lst_result.Items.Count)
        [Call](main, "ReceiveBlock", Block(ID_RESULT3, {0S}.Concat(radd.Skip(31)).ToArray()))
        Dim r = resultStruct
        Assert.Equal({240S, 200S, 180S, 500S, 1000S, 1500S, 24S, 20S, 3S}, {r.Sbp, r.Mbp, r.Dbp, r.hrtrt, r.sk0, r.sk1, r.rrz, r.Smt, r.bc})
        Assert.Equal("261218034600", Encoding.ASCII.GetString(r.timedata))
        Assert.Equal(radd, r.radd1.Concat(r.radd2))
        Assert.StartsWith(String.Format("{0,3} {1,3} {2,3} {3,3} {4,3}", 1, 120, 100, 90, 500), main.lst_result.Items(1).ToString())
        Assert.False(dataReadyFlag)

        Dim rec As New BP10Edit.FileProcessing(Directory.GetFiles(dir, "*.dat").Single())
        Assert.True(rec.Analysis())
        Assert.Equal(radd, rec.M_RADD.Take(50))
        Assert.Equal(0S, rec.M_RADD(50))
        ' The editor computes the heart rate from rrz and not from the device value: 60000 / (24 *
        ' 2) = 1250, and the interval list ends with a zero after its 50 entries.
        Assert.Equal(CShort(Math.Round(60000 / (24 * 2.0))), rec.M_HRTRT)
    End Sub

    <Fact>
    Public Sub Timer3_StagesRunTheirCyclesAndLoopNeverEnds()
        Open()
        main.timeMinuteArray = {1, 2, 0}
        ' A cycle count of -1 marks a looping stage that shows "Loop" and never ends, and timenode
        ' -1 makes the first tick start stage 1.
        main.timeCyclesArray = {2, -1, 0}
        main.timeStageCount = 2
        main.timenode = -1
        main.timeModeFlag = True
        main.timeModeDate = Now
        Dim tick = Sub() [Call](main, "Timer3_Tick", main.Timer3, EventArgs.Empty)
        tick()
        Assert.StartsWith("Stage 1/2   Cycle 1/2", main.lb_timeMode.Text)
        ' Each tick that starts a cycle sets the next due time one stage interval ahead: about 60
        ' s for stage 1 and 120 s for stage 2.
        Assert.InRange((main.timeModeDate - Now).TotalSeconds, 58, 60)
        tick()
        ' A tick before the due time leaves the cycle unchanged.
        Assert.StartsWith("Stage 1/2   Cycle 1/2", main.lb_timeMode.Text)
        main.timeModeDate = Now
        tick()
        Assert.StartsWith("Stage 1/2   Cycle 2/2", main.lb_timeMode.Text)
        For cycle = 1 To 3
            main.timeModeDate = Now
            tick()
            Assert.StartsWith("Stage 2/2   Cycle " & cycle & "/Loop", main.lb_timeMode.Text)
            Assert.InRange((main.timeModeDate - Now).TotalSeconds, 118, 120)
        Next
        Assert.True(main.timeModeFlag)
    End Sub

    <Fact>
    Public Sub ClosingEndsTheReadingAndReleasesTheDevice()
        Open()
        ' The handle is kept so it can be checked after the close has replaced it with
        ' INVALID_HANDLE_VALUE and stopped the reading thread Td.
        Dim usb = cUsbDev.m_hUsb
        Assert.True(Td.IsAlive)
        main.Close()
        ' Clearing main keeps Dispose from closing the window a second time.
        main = Nothing
        Assert.False(Td.IsAlive)
        Assert.Equal(INVALID_HANDLE_VALUE, cUsbDev.m_hUsb)
        Assert.NotEqual(0UI, Uusbd_Check(usb))
    End Sub
End Class
