Imports System.IO
Imports System.Reflection
Imports System.Text
Imports WindowsApplication1

''' <summary>
''' The terminal's jobs (SCOPE.md T1-T8), run through its main window and dialogs on the device
''' stand-in. BPDEV_FAST=1 makes the device send a measurement at once.
''' </summary>
Public Class TerminalTests
    Implements IDisposable

    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "bpterm-" & Guid.NewGuid().ToString("N"))
    Private main As frmMain

    Public Sub New()
        Directory.CreateDirectory(dir)
        Environment.SetEnvironmentVariable("BPDEV_FAST", "1")
        Environment.SetEnvironmentVariable("BPDEV_TYPE", Nothing)
        gStr_IniPath = Path.Combine(dir, "options.ini")
        saveFilePath = ""
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If main IsNot Nothing Then main.Close()
        Environment.SetEnvironmentVariable("BPDEV_FAST", Nothing)
        Environment.SetEnvironmentVariable("BPDEV_TYPE", Nothing)
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>Shows the program's main window (its default instance, which the dialogs address).</summary>
    Private Function Open() As frmMain
        main = Global.WindowsApplication1.My.MyProject.Forms.frmMain
        main.Show()
        Pump(100)
        Return main
    End Function

    Private Shared Function WaitFor(condition As Func(Of Boolean), Optional milliseconds As Integer = 5000) As Boolean
        Dim sw = Diagnostics.Stopwatch.StartNew()
        While Not condition()
            If sw.ElapsedMilliseconds > milliseconds Then Return False
            Pump(20)
        End While
        Return True
    End Function

    ''' <summary>
    ''' Answers the modal dialog that click opens with act, once the dialog has finished loading
    ''' (Frm_Ani_Setting pumps messages while its Load waits for the device).
    ''' </summary>
    Private Shared Sub Dialog(Of T As Form)(click As ToolStripItem, act As Action(Of T))
        Answer(Sub() click.PerformClick(), dialog:=Sub(f)
                                                       Dim loaded = f.GetType().GetField("loaded", BindingFlags.Instance Or BindingFlags.NonPublic)
                                                       If loaded Is Nothing OrElse CBool(loaded.GetValue(f)) Then
                                                           act(DirectCast(f, T))
                                                       Else
                                                           AddHandler f.Shown, Sub() act(DirectCast(f, T))
                                                       End If
                                                   End Sub)
    End Sub

    <Fact>
    Public Sub T1_StartWritesOrReadsOptionsAndConnects()
        Open()
        Dim ini As New IniFile(gStr_IniPath)
        Assert.Equal("Green", ini.ReadIniValue("OPTION", "PRESSCOLOR"))
        Assert.Equal(Color.Green, main.Chart1.Series(0).Color)
        Assert.Equal(Color.Blue, main.Chart1.Series(1).Color)
        Assert.Equal(0UI, Uusbd_Check(cUsbDev.m_hUsb))
        Assert.Equal("0", ini.ReadIniValue("OPTION", "DEVTYPE"))
        Assert.Equal({"MOUSE", "RAT", "OTHER"}(menu_buf(9)), main.tss_type.Text)
        main.Close()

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
    Public Sub T1_T4_SipperConnectsAsTypeOneAndItsMenuShowsTheSpeed()
        Environment.SetEnvironmentVariable("BPDEV_TYPE", "1")
        Open()
        Assert.Equal(CByte(1), dev_type_flag)
        Assert.Equal("1", New IniFile(gStr_IniPath).ReadIniValue("OPTION", "DEVTYPE"))
        Assert.Equal({"RABBIT/MONKEY", "DOG", "OTHER"}(menu_buf(9)), main.tss_type.Text)
        Dim speedShown, heaterShown As Boolean
        Dialog(Of Frm_Setting2)(main.tsb_menu, Sub(f)
                                                  speedShown = f.GroupBox3.Visible
                                                  heaterShown = f.nud_temp.Visible
                                                  f.rb_rat.Checked = True
                                                  f.Button2.PerformClick()
                                              End Sub)
        Assert.True(speedShown)
        Assert.False(heaterShown)
        Assert.Equal("DOG", main.tss_type.Text)
    End Sub

    <Fact>
    Public Sub T4_MenuDialogShowsTheDeviceMenuAndOKSendsTheEditedOne()
        Open()
        Dim device(11) As Byte
        cUsbDev.GetMenuSetting(device)
        Dim shown As Decimal
        Dialog(Of Frm_Setting2)(main.tsb_menu, Sub(f)
                                                  shown = f.nud_press.Value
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
        Dialog(Of Frm_Setting2)(main.tsb_menu, Sub(f)
                                                  again = f.nud_press.Value
                                                  autos = f.cb_autos.SelectedIndex
                                                  f.Button1.PerformClick()
                                              End Sub)
        Assert.Equal(If(shown < 300, shown + 20, shown - 20), again)
        Assert.Equal(3, autos)
    End Sub

    <Fact>
    Public Sub T5_T6_ToolbarOpensTheAnimalAndTimeModeDialogs()
        Open()
        Dim animal As Form = Nothing, toolbarOn = True
        ' With no animal block read, the dialog closes itself once its wait runs out.
        Answer(Sub() main.tsb_animal.PerformClick(), dialog:=Sub(f)
                                                                 animal = f
                                                                 toolbarOn = main.ToolStrip1.Enabled
                                                             End Sub)
        Assert.IsType(Of Frm_Ani_Setting)(animal)
        Assert.False(toolbarOn)
        Assert.True(main.ToolStrip1.Enabled)
        Dialog(Of Frm_timeMode)(main.tsb_timeMode, Sub(f)
                                                      f.bt_add.PerformClick()
                                                      f.bt_execute.PerformClick()
                                                  End Sub)
        Assert.True(main.timeModeFlag)
        Assert.True(main.lb_timeMode.Visible)
        Assert.Equal({1, -1}, main.timeMinuteArray.Take(1).Concat(main.timeCyclesArray.Take(1)))
    End Sub

    <Fact>
    Public Sub T8_ClosingReleasesTheDevice()
        Open()
        Dim usb = cUsbDev.m_hUsb
        main.Close()
        main = Nothing
        Assert.Equal(INVALID_HANDLE_VALUE, cUsbDev.m_hUsb)
        Assert.NotEqual(0UI, Uusbd_Check(usb))
    End Sub
End Class
