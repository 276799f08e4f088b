Imports System.IO
Imports WindowsApplication1.cls_graphic

''' <summary>
''' The terminal's main window. Load reads options.ini beside the program, applies its colours to
''' the live chart, connects to the device and creates the sftwave graph; the toolbar starts and
''' stops a measurement, sends the device's Up and Down keys and opens the three dialogs, which
''' write back into the status bar and the time-mode fields below.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' The time-mode schedule handed over by Frm_timeMode.bt_execute: minutes and cycles per stage
    ''' (-1 cycles is Loop), the stage count, the time of the next start, and the running flag.
    ''' timenode is the current stage, -1 before the first.
    ''' </summary>
    Public timeModeFlag As Boolean = False
    Public timeMinuteArray() As Integer
    Public timeCyclesArray() As Integer
    Public timeStageCount As Integer
    Public timeModeDate As Date
    Public timenode As Integer = -1

    ''' <summary>
    ''' The display arrays: the pulse and the pressure of the measurement on screen, one element a
    ''' sample, kept doubled as the device sends them.
    ''' </summary>
    Public hrArray(dataLength - 1) As Short
    Public pressArray(dataLength - 1) As Short

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A missing options.ini is written with the defaults first, then read as usual.
        If Not File.Exists(gStr_IniPath) Then
            Default_Ini_File(gStr_IniPath)
        End If
        Load_Ini_File(gStr_IniPath)
        Dim ini As New IniFile(gStr_IniPath)
        Dim disp As New Display(Chart1)
        disp.SetBackGround(ini.ReadIniValue("OPTION", "BACKGROUND"))
        disp.SetPressParagram(ini.ReadIniValue("OPTION", "PRESSCOLOR"), ini.ReadIniValue("OPTION", "PRESSLINEWIDTH"))
        disp.SetHrParagram(ini.ReadIniValue("OPTION", "HRCOLOR"), ini.ReadIniValue("OPTION", "HRLINEWIDTH"))
        tss_savedataPath.Text = saveFilePath

        ' The wave graph with its two channels, pressure and pulse, drawn on Panel1.
        sftw_initWave()
        sftw_addGraph(m_Gid, Panel1.Handle, Panel1.Width, Panel1.Height)
        sftw_addCH(m_Gid, 0, "Pressure", 500)
        sftw_addCH(m_Gid, 1, "Pulse", 500)
        ClearData(m_Gid)

        cUsbDev = New DataCommunication()
        cUsbDev.m_hEvent = CreateEvent(IntPtr.Zero, False, True, IntPtr.Zero)
        Dim type As Byte
        If cUsbDev.initializel(2, type) > 100 Then
            dev_type_flag = type
            SaveDEVType(gStr_IniPath)
            cUsbDev.SendPCVersion(mbUSBDLL.PCVersion)
            cUsbDev.GetMenuSetting(menu_buf)
            ShowMenu()
        Else
            Select Case cUsbDev.m_ErrorCode
                Case 1
                    MsgBox("USB device not found!")
                Case 2
                    MsgBox("USB device does not answer!")
                Case Else
                    MsgBox("USB device pipes can't be opened!")
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Closing releases the graph and the device.
    ''' </summary>
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Timer3.Enabled = False
        graphic_release(m_Gid)
        cUsbDev.CloseUSB()
    End Sub

    ''' <summary>
    ''' Shows the menu's Auto-S, Auto-P and animal type in the status bar, named as the dialogs name
    ''' them for the device type.
    ''' </summary>
    Private Sub ShowMenu()
        tss_autos.Text = If(menu_buf(2) = 0, "OFF", CStr(menu_buf(2)))
        tss_autop.Text = If(menu_buf(3) = 1, "ON", "OFF")
        Select Case menu_buf(9)
            Case 0
                tss_type.Text = If(dev_type_flag = 0, "MOUSE", "RABBIT/MONKEY")
            Case 1
                tss_type.Text = If(dev_type_flag = 0, "RAT", "DOG")
            Case 2
                tss_type.Text = "OTHER"
        End Select
    End Sub

    ''' <summary>
    ''' Clears both display arrays and the live chart.
    ''' </summary>
    Public Sub ResetArray(ByRef hr() As Short, ByRef press() As Short)
        Array.Clear(hr, 0, hr.Length)
        Array.Clear(press, 0, press.Length)
        For Each s In Chart1.Series
            s.Points.Clear()
        Next
    End Sub

    ''' <summary>
    ''' Sets the device clock to the PC's in the layout ReadTime reads: BCD bytes seconds, minutes,
    ''' hours, weekday, day, month and year within the century.
    ''' </summary>
    Public Sub SyncTime()
        Dim t As Date = Now
        Dim buf() As Byte = {Bcd(t.Second), Bcd(t.Minute), Bcd(t.Hour), Bcd(t.DayOfWeek), Bcd(t.Day), Bcd(t.Month), Bcd(t.Year Mod 100), 0}
        cUsbDev.SendTime(buf)
    End Sub

    Private Function Bcd(ByVal v As Integer) As Byte
        Return CByte((v \ 10) * 16 + v Mod 10)
    End Function

    Private Sub tsb_start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_start.Click
        cUsbDev.SendStart()
    End Sub

    Private Sub tsb_stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_stop.Click
        cUsbDev.SendStop()
    End Sub

    Private Sub tsb_up_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_up.Click
        cUsbDev.SendUp()
    End Sub

    Private Sub tsb_down_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_down.Click
        cUsbDev.SendDown()
    End Sub

    Private Sub tsb_menu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_menu.Click
        Using f As New Frm_Setting2
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' The toolbar stays off while the animal dialog is open; the dialog turns it back on.
    ''' </summary>
    Private Sub tsb_animal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_animal.Click
        ToolStrip1.Enabled = False
        Using f As New Frm_Ani_Setting
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub tsb_timeMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_timeMode.Click
        Using f As New Frm_timeMode
            f.ShowDialog(Me)
        End Using
    End Sub
End Class
