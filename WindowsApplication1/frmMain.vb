Imports System.IO
Imports System.Text
Imports System.Globalization
Imports WindowsApplication1.cls_graphic

''' <summary>
''' The terminal's main window. Load reads options.ini beside the program, applies its colours to
''' the live chart, connects to the device, creates the sftwave graph and starts the Td thread that
''' reads the device's blocks; the toolbar starts and stops a measurement, sends the device's Up and
''' Down keys and opens the three dialogs, which write back into the status bar and the time-mode
''' fields below. Td hands each block to the UI thread, so everything else here runs on that one.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' The time-mode schedule handed over by Frm_timeMode.bt_execute: minutes and cycles per stage
    ''' (-1 cycles is Loop), the stage count, the time of the next start, and the running flag.
    ''' timenode is the current stage, -1 before the first; timeCycle counts the starts within it.
    ''' </summary>
    Public timeModeFlag As Boolean = False
    Public timeMinuteArray() As Integer
    Public timeCyclesArray() As Integer
    Public timeStageCount As Integer
    Public timeModeDate As Date
    Public timenode As Integer = -1
    Dim timeCycle As Integer

    ''' <summary>
    ''' The display arrays: the pulse and the pressure of the measurement on screen, one element a
    ''' sample, kept doubled as the device sends them.
    ''' </summary>
    Public hrArray(dataLength - 1) As Short
    Public pressArray(dataLength - 1) As Short

    ''' <summary>
    ''' Td runs while this is True; resultNo numbers the lines of the result list.
    ''' </summary>
    Dim reading As Boolean = False
    Dim resultNo As Integer = 0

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
        lst_result.Items.Add(String.Format(formatTitleStle, "NO", "SBP", "MBP", "DBP", "HR", "TIME"))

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
            reading = True
            Td = New Threading.Thread(AddressOf ReadDevice)
            Td.IsBackground = True
            Td.Start()
            cUsbDev.SendPCVersion(mbUSBDLL.PCVersion)
            cUsbDev.GetDeviceVer()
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
    ''' Closing ends the reading, then releases the graph and the device.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Timer3.Enabled = False
        reading = False
        graphic_release(m_Gid)
        ' Closing the device ends a read that waits on the IN pipe, so Td sees the flag and stops.
        cUsbDev.CloseUSB()
        If Td IsNot Nothing Then Td.Join(1000)
    End Sub

    ''' <summary>
    ''' The Td thread: reads the IN pipe a 64-byte block at a time, with USBReading set while it
    ''' reads, and hands a copy of each block to ReceiveBlock on the UI thread.
    ''' </summary>
    Private Sub ReadDevice()
        Dim count As UInteger
        While reading
            cUsbDev.USBReading = True
            cUsbDev.ReadUSB(m_ADBuf, constBUF_SIZE, count)
            cUsbDev.USBReading = False
            If count = constBUF_SIZE And reading Then
                BeginInvoke(New Action(Of Byte())(AddressOf ReceiveBlock), m_ADBuf.Clone())
            ElseIf count = 0 Then
                Threading.Thread.Sleep(10)
            End If
        End While
    End Sub

    ''' <summary>
    ''' One block from the device, by its id in byte 0.
    ''' </summary>
    Private Sub ReceiveBlock(ByVal buf() As Byte)
        Select Case buf(0)
            Case ID_MENU
                Dim packed(7) As Byte
                Array.Copy(buf, 1, packed, 0, 8)
                cUsbDev.UpdateMenu(menu_buf, packed)
                ShowMenu()
            Case ID_AD
                ReceiveAD(buf)
            Case ANIMAL_BLOCK
                Array.Copy(buf, m_AnimalBuf, constBUF_SIZE)
                aniReady = True
            Case ID_RESULT1
                Array.Copy(buf, 0, m_resultBuf, 0, constBUF_SIZE)
            Case ID_RESULT2
                Array.Copy(buf, 0, m_resultBuf, constBUF_SIZE, constBUF_SIZE)
            Case ID_RESULT3
                Array.Copy(buf, 0, m_resultBuf, 2 * constBUF_SIZE, constBUF_SIZE)
                resultStruct = ToResult(m_resultBuf)
                dataReadyFlag = True
                ShowResult()
            Case ID_FIRMWARE
                tss_version.Text = "Ver. " & Encoding.ASCII.GetString(buf, 1, BUF_SIZE).TrimEnd(Chr(0))
            Case ID_PC_VERSION
                Text = Encoding.ASCII.GetString(buf, 1, BUF_SIZE).TrimEnd(Chr(0))
        End Select
    End Sub

    ''' <summary>
    ''' An A/D block (DataCommunication.ADDATA): 14 pairs of pressure and pulse from sample index
    ''' on. Index 0 starts a measurement: the display is cleared and startTime taken. Each sample
    ''' goes into revDataArray as one Integer, pressure in the low and pulse in the high 16 bits,
    ''' then from viewDataCount on into the display arrays, the live chart and the wave graph.
    ''' </summary>
    Private Sub ReceiveAD(ByVal buf() As Byte)
        adStructure = New DataCommunication.ADDATA(0)
        adStructure.BLOCK_ID = buf(0)
        adStructure.linN_smt = buf(1)
        adStructure.index = BitConverter.ToInt16(buf, 2)
        adStructure.hr = BitConverter.ToInt16(buf, 4)
        adStructure.errf = buf(6)
        adStructure.sense_ID = buf(7)
        Buffer.BlockCopy(buf, 8, adStructure.ad_data, 0, 56)
        If adStructure.index = 0 Then
            ClearDataReadFlag(m_Gid)
            ResetArray(hrArray, pressArray)
            startTime = Encoding.ASCII.GetBytes(Now.ToString("yy/MM/ddHH:mm:ss", CultureInfo.InvariantCulture))
        End If
        For i As Integer = 0 To 13
            If adStructure.index + i >= dataLength Then Exit For
            revDataArray(adStructure.index + i) = (CInt(adStructure.ad_data(2 * i + 1)) << 16) Or (adStructure.ad_data(2 * i) And &HFFFF)
            revDataCount = adStructure.index + i + 1
        Next

        Dim n As Integer = revDataCount - viewDataCount
        If n <= 0 Then Exit Sub
        Dim press(n - 1), hr(n - 1) As Integer
        For i As Integer = 0 To n - 1
            Dim k As Integer = viewDataCount + i
            press(i) = revDataArray(k) << 16 >> 16
            hr(i) = revDataArray(k) >> 16
            pressArray(k) = press(i)
            hrArray(k) = hr(i)
            Chart1.Series(0).Points.AddXY(k, press(i) >> 1)
            Chart1.Series(1).Points.AddXY(k, hr(i) >> 1)
        Next
        sftw_addData(m_Gid, 0, press(0), n)
        sftw_addData(m_Gid, 1, hr(0), n)
        viewDataCount = revDataCount
    End Sub

    ''' <summary>
    ''' The three result blocks as one ag_result: block 1 the values, the start time and the spare
    ''' bytes, block 2 the first 31 R points, block 3 the other 19.
    ''' </summary>
    Private Function ToResult(ByVal b() As Byte) As ag_result
        Dim r As New ag_result(0)
        Dim w(13) As Short
        Buffer.BlockCopy(b, 0, w, 0, 28)
        r.id1 = w(0) : r.Sbp = w(1) : r.Mbp = w(2) : r.Dbp = w(3) : r.hrtrt = w(4) : r.sk0 = w(5) : r.sk1 = w(6)
        r.rrz = w(7) : r.Smt = w(8) : r.bc = w(9) : r.autsta = w(10) : r.autcnt = w(11) : r.cnt = w(12) : r.Err = w(13)
        Array.Copy(b, 28, r.timedata, 0, 12)
        Array.Copy(b, 40, r.reservr, 0, 24)
        r.id2 = BitConverter.ToInt16(b, 64)
        Buffer.BlockCopy(b, 66, r.radd1, 0, 62)
        r.id3 = BitConverter.ToInt16(b, 128)
        Buffer.BlockCopy(b, 130, r.radd2, 0, 38)
        Return r
    End Function

    ''' <summary>
    ''' A finished measurement: its line in the result list, its recording file, then the read flag
    ''' cleared for the next one.
    ''' </summary>
    Private Sub ShowResult()
        Dim t As Date = Date.ParseExact(Encoding.ASCII.GetString(startTime), "yy/MM/ddHH:mm:ss", CultureInfo.InvariantCulture)
        resultNo += 1
        With resultStruct
            lst_result.Items.Add(String.Format(formatContentStle, resultNo, .Sbp >> 1, .Mbp >> 1, .Dbp >> 1, .hrtrt, t.ToString("MM/dd HH:mm", CultureInfo.InvariantCulture)))
        End With
        lst_result.TopIndex = lst_result.Items.Count - 1
        If Directory.Exists(saveFilePath) Then
            SaveRecording(t)
        End If
        ClearDataReadFlag(m_Gid)
    End Sub

    ''' <summary>
    ''' Writes the recording in the layout FileProcessing.Analysis reads: the 128 header bytes
    ''' (start time, animal info, SMT, sensor, bpmf from the menu's DBP, device type letter), the
    ''' 10 x 40 result table (row 0: SBP, DBP, MBP and the markers; rrz), 64 R points, then both
    ''' channels packed by pack8. Named from the study number and the start time.
    ''' </summary>
    Private Sub SaveRecording(ByVal t As Date)
        Dim fm(127) As Byte
        Array.Copy(startTime, fm, 16)
        Array.Copy(m_AnimalBuf, 1, fm, 16, 63)
        fm(96) = resultStruct.Smt
        fm(105) = adStructure.sense_ID
        fm(113) = If(menu_buf(4) <> 0, 1, 0)
        fm(120) = Asc("A") + dev_type_flag
        Dim al(9, 39) As Short
        al(0, 0) = resultStruct.Sbp
        al(0, 1) = resultStruct.Dbp
        al(0, 2) = resultStruct.Mbp
        al(0, 31) = resultStruct.sk0
        al(0, 32) = resultStruct.sk1
        al(9, 20) = resultStruct.rrz
        Dim radd(63) As Short
        Array.Copy(resultStruct.radd1, radd, 31)
        Array.Copy(resultStruct.radd2, 0, radd, 31, 19)

        Dim studyNo As String = Encoding.ASCII.GetString(m_AnimalBuf, 9, 8).Trim(Chr(0), " "c)
        Dim name As String = If(studyNo = "", "", studyNo & "_") & t.ToString("yyMMddHHmmss") & ".dat"
        Try
            Using bw As New BinaryWriter(New FileStream(Path.Combine(saveFilePath, name), FileMode.Create, FileAccess.Write))
                bw.Write(fm)
                For i As Integer = 0 To 9
                    For j As Integer = 0 To 39
                        bw.Write(al(i, j))
                    Next
                Next
                For Each r As Short In radd
                    bw.Write(r)
                Next
                For Each ch() As Short In {pressArray, hrArray}
                    Dim data(8000 - 1) As Byte
                    pack8(dataLength, data(0), ch)
                    bw.Write(data, 0, BitConverter.ToInt16(data, 0))
                Next
            End Using
        Catch ex As Exception
            MsgBox(name & " " & ex.Message)
        End Try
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

    ''' <summary>
    ''' Runs the time-mode schedule: when timeModeDate comes, the stage moves on once its cycles are
    ''' done (never for Loop), a measurement starts, and the next start is its interval later; after
    ''' the last stage the schedule ends. lb_timeMode shows the stage, the cycle and the time left.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        If Now >= timeModeDate Then
            If timenode = -1 OrElse timeCycle = timeCyclesArray(timenode) Then
                timenode += 1
                timeCycle = 0
                If timenode >= timeStageCount Then
                    Timer3.Enabled = False
                    timeModeFlag = False
                    lb_timeMode.Visible = False
                    Exit Sub
                End If
            End If
            timeCycle += 1
            cUsbDev.SendStart()
            timeModeDate = timeModeDate.AddMinutes(timeMinuteArray(timenode))
        End If
        If timenode < 0 Then Exit Sub
        lb_timeMode.Text = String.Format("Stage {0}/{1}   Cycle {2}/{3}   Next {4:mm\:ss}", timenode + 1, timeStageCount, timeCycle,
                                         If(timeCyclesArray(timenode) = -1, "Loop", CStr(timeCyclesArray(timenode))), timeModeDate - Now)
    End Sub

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
