''' <summary>
''' Dialog that loads the device's menu settings (and, for type 0, the heater setting) into paired
''' controls, keeps each TrackBar and NumericUpDown pair in step, and on OK packs the controls back
''' into a byte buffer and sends it. isAdjusting stops the Scroll handlers from re-entering while
''' they write values.
''' </summary>
Public Class Frm_Setting2
    Dim isAdjusting As Boolean = False
    ''' <summary>
    ''' Clears the data-read flag for m_Gid once the window has closed.
    ''' </summary>
    Private Sub Frm_Setting2_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        mbUSBDLL.ClearDataReadFlag(mbUSBDLL.m_Gid) '清除資料讀取旗標
    End Sub

    ''' <summary>
    ''' Runs on every close, so the view command is also sent when the window's close box is used.
    ''' The buttons already call SendView before closing.
    ''' </summary>
    Private Sub Frm_Setting2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        cUsbDev.SendView()
    End Sub

    ''' <summary>
    ''' The order matters: the layout is set by device type, menu_buf and temp are read from the
    ''' device, and only then does RenewLabel copy them into the controls.
    ''' </summary>
    Private Sub Frm_Setting2_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim sc As Screen, myLocation As Point
        Me.StartPosition = FormStartPosition.Manual

        myLocation = New Point()
        sc = Screen.PrimaryScreen
        ' Centres the window on the primary screen's working area. A Right of 1920 and a width of
        ' 424 gives X = 748.
        myLocation.X = (sc.WorkingArea.Right - Me.Width) / 2 '設定位置
        myLocation.Y = (sc.WorkingArea.Bottom - Me.Height) / 2
        Me.Location = myLocation
        frmMain.ResetArray(frmMain.hrArray, frmMain.pressArray)
        RefreshInterface(dev_type_flag)
        '初始資料顯示
        mbUSBDLL.cUsbDev.GetMenuSetting(mbUSBDLL.menu_buf) '查詢設定
        ' The ValueChanged handlers are detached while RenewLabel fills in the device values, then
        ' attached again after it.
        RemoveHandler nud_press.ValueChanged, AddressOf nud_press_ValueChanged '關閉自動重繪行程
        RemoveHandler nud_temp.ValueChanged, AddressOf nud_temp_ValueChanged '關閉自動重繪行程
        If dev_type_flag = 0 Then '是寵物型要額外設定此感視窗的資料
            cUsbDev.GetCurrentTemp(temp)
        End If
        RenewLabel()
        AddHandler nud_press.ValueChanged, AddressOf nud_press_ValueChanged '設定自動重繪行程
        AddHandler nud_temp.ValueChanged, AddressOf nud_temp_ValueChanged '設定自動重繪行程

    End Sub
    '重新繪製interface
    Private Sub RefreshInterface(flag As Byte)
        ' Type 0 shows the heater row and hides the speed group. Other types hide the heater row,
        ' show speed, and rename the first two type buttons. Index 0 or 1 in menu_buf(9) then
        ' stands for RABBIT/MONKEY or DOG.
        If flag = 0 Then '寵物型
            Label2.Visible = True
            GroupBox3.Visible = False
            nud_temp.Visible = True
            tb_tem.Visible = True
            Label5.Visible = True
            Label6.Visible = True
            rb_mouse.Text = "MOUSE"
            rb_rat.Text = "RAT"
        Else
            Label5.Visible = False
            Label6.Visible = False
            Label2.Visible = False
            GroupBox3.Visible = True
            nud_temp.Visible = False
            tb_tem.Visible = False
            rb_mouse.Text = "RABBIT/MONKEY"
            rb_rat.Text = "DOG"
        End If
    End Sub
    ''' <summary>
    ''' Decodes menu_buf into the controls. Index 0 is pressure, 1 sensitivity, 2 Auto-S, 3 Auto-P,
    ''' 4 DBP, 5 USB, 6 PRINT, 7 SOUND, 8 speed, 9 type and 11 TIME. Any nonzero flag checks its
    ''' box.
    ''' </summary>
    Private Sub RenewLabel()
        '設定數值顯示
        Dim presref As Int16
        Dim presnum_nega As SByte
        ' Pressure is stored in steps of 10 around 100. A value of 8 gives 180. A value of 252
        ' becomes -4 and gives 60. The result is then clamped to the 60–350 range of the controls.
        If menu_buf(0) >= 0 And menu_buf(0) < 127 Then
            presref = (menu_buf(0) * 10) + 100 '設定大於等於100的數字
        Else
            presnum_nega = CType(menu_buf(0) - 256, SByte)
            presref = (presnum_nega * 10) + 100 '設定負數
        End If
        If presref > 350 Then presref = 350 '限制為350
        If presref < 60 Then presref = 60 '限制為60
        nud_press.Value = presref
        tb_press.Value = Convert.ToInt32(nud_press.Value)
        ' Sensitivity is clamped into the 0–7 items of cb_sense.
        If menu_buf(1) >= 0 And menu_buf(1) < 8 Then
            cb_sense.Text = menu_buf(1)
        ElseIf menu_buf(1) >= 8 Then '若大於7，直接顯示7
            cb_sense.Text = 7
        ElseIf menu_buf(1) < 0 Then '若小於0，直接顯示0
            cb_sense.Text = 0
        End If
        ' Auto-S shows "OFF" both for 0 and for anything outside 0–10.
        If menu_buf(2) >= 0 And menu_buf(2) <= 10 Then
            If menu_buf(2) = 0 Then
                cb_autos.Text = "OFF"
            Else
                cb_autos.Text = menu_buf(2)
            End If
        Else
            cb_autos.Text = "OFF"
        End If
        If menu_buf(3) = 0 Then
            chb_autop.Checked = False
        Else
            chb_autop.Checked = True
        End If
        If menu_buf(11) = 0 Then
            chb_time.Checked = False
        Else
            chb_time.Checked = True
        End If
        If menu_buf(4) = 0 Then
            chb_dbp.Checked = False
        Else
            chb_dbp.Checked = True
        End If

        If menu_buf(6) = 0 Then
            chb_print.Checked = False
        Else
            chb_print.Checked = True
        End If
        If menu_buf(7) = 0 Then
            chb_sound.Checked = False
        Else
            chb_sound.Checked = True
        End If
        If menu_buf(5) = 0 Then
            chb_usb.Checked = False
        Else
            chb_usb.Checked = True
        End If

        Dim shownum As Double
        ' temp_setting is in tenths of a degree, so 375 shows as 37.5. Values under 300 disable
        ' the numeric box and park the trackbar at 295.
        If dev_type_flag = 0 Then '是寵物型寵物才有設定一般屬性
            shownum = temp.temp_setting
            If shownum > 420 Then shownum = 420
            If shownum < 300 Then
                nud_temp.Enabled = False
                tb_tem.Enabled = True
                tb_tem.Value = 295
                nud_temp.Value = shownum / 10
            Else
                nud_temp.Enabled = True
                tb_tem.Enabled = True
                nud_temp.Value = shownum / 10
                tb_tem.Value = shownum
            End If
        Else '其他型號比對速度
            ' A speed or type code outside 0–2 leaves the radio buttons as they were.
            Select Case menu_buf(8)
                Case 0
                    rb_sp1.Checked = True
                Case 1
                    rb_sp2.Checked = True
                Case 2
                    rb_sp3.Checked = True
            End Select
        End If
        Select Case menu_buf(9)
            Case 0
                rb_mouse.Checked = True
            Case 1
                rb_rat.Checked = True
            Case 2
                rb_other.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Builds the 12-byte menu buffer that RenewLabel reads. Index 10 is never set and is sent as
    ''' 0.
    ''' </summary>
    Private Sub RenewSetting()
        Dim sendbuf(11) As Byte

        ' This is the reverse of the RenewLabel encoding. 60 gives (60-100)/10 = -4, which is
        ' stored as 252. 180 gives 8.
        If nud_press.Value < 100 Then
            Dim presnum As SByte = Convert.ToSByte((nud_press.Value - 100) / 10)
            sendbuf(0) = CType(presnum + 256, Byte)
        Else
            sendbuf(0) = Convert.ToByte((nud_press.Value - 100) / 10)
        End If
        ' cb_sense items are the digits "0" to "7", so the text converts to the number. For
        ' cb_autos, SelectedIndex equals the shown number because "OFF" is item 0.
        sendbuf(1) = cb_sense.Text
        sendbuf(2) = cb_autos.SelectedIndex
        sendbuf(3) = IIf(chb_autop.Checked, 1, 0)
        sendbuf(11) = 1 'time is a default function
        sendbuf(4) = IIf(chb_dbp.Checked, 1, 0)
        sendbuf(6) = IIf(chb_print.Checked, 1, 0)
        sendbuf(7) = IIf(chb_sound.Checked, 1, 0)
        sendbuf(5) = IIf(chb_usb.Checked, 1, 0)

        ' For type 0, the heater setting is sent on its own before the menu buffer. 37.5 becomes
        ' 375. A disabled box sends 295.
        If dev_type_flag = 0 Then '判斷寵物型，傳送溫度設定
            If nud_temp.Enabled = True Then
                temp.temp_setting = Convert.ToInt16(nud_temp.Value * 10) '設定寵物溫度
                temp.disable = True
            Else
                temp.temp_setting = 295
            End If
            cUsbDev.SendTEMPConfig(temp) '傳送溫度設定
        Else '其他機型再處理速度設定
            ' If no speed button is checked, sendbuf(8) keeps its default of 0. The same holds for
            ' the type buttons and sendbuf(9).
            If rb_sp1.Checked = True Then
                sendbuf(8) = 0
            End If
            If rb_sp2.Checked = True Then
                sendbuf(8) = 1
            End If
            If rb_sp3.Checked = True Then
                sendbuf(8) = 2
            End If
        End If

        If rb_mouse.Checked = True Then
            sendbuf(9) = 0
        End If
        If rb_rat.Checked = True Then
            sendbuf(9) = 1
        End If
        If rb_other.Checked = True Then
            sendbuf(9) = 2
        End If
        ' The view command is sent only if the menu buffer was accepted. On failure the user is
        ' told, but Button2 still updates the status bar and closes the window.
        If mbUSBDLL.cUsbDev.SendMenuSetting(sendbuf) Then
            mbUSBDLL.cUsbDev.SendView()
        Else
            MsgBox("Setting was unsuccessful, please confirm again!")
        End If
    End Sub

    ''' <summary>
    ''' Lets through backspace (code 8) and digits, and marks every other key as handled.
    ''' </summary>
    Private Sub tb_press_KeyPress(sender As Object, e As KeyPressEventArgs)
        If Not Asc(e.KeyChar) = 8 Then
            If Not Char.IsDigit(e.KeyChar) Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub tb_temp_KeyPress(sender As Object, e As KeyPressEventArgs)
        If Not Asc(e.KeyChar) = 8 Then
            If Not Char.IsDigit(e.KeyChar) Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        cUsbDev.SendView()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sends the settings, then mirrors Auto-S, Auto-P and the type into the main window's status
    ''' bar. The type text depends on dev_type_flag, in the same way as the labels set by
    ''' RefreshInterface.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        RenewSetting()
        '宣告主視窗狀態列顯示同步
        If cb_autos.SelectedIndex = 0 Then
            frmMain.tss_autos.Text = "OFF"
        Else
            frmMain.tss_autos.Text = cb_autos.SelectedIndex
        End If
        If chb_autop.Checked Then
            frmMain.tss_autop.Text = "ON"
        Else
            frmMain.tss_autop.Text = "OFF"
        End If
        If dev_type_flag = 0 Then
            If rb_mouse.Checked Then
                frmMain.tss_type.Text = "MOUSE"
            End If
            If rb_rat.Checked Then
                frmMain.tss_type.Text = "RAT"
            End If
            If rb_other.Checked Then
                frmMain.tss_type.Text = "OTHER"
            End If
        Else
            If rb_mouse.Checked Then
                frmMain.tss_type.Text = "RABBIT/MONKEY"
            End If
            If rb_rat.Checked Then
                frmMain.tss_type.Text = "DOG"
            End If
            If rb_other.Checked Then
                frmMain.tss_type.Text = "OTHER"
            End If
        End If
        Me.Close()
    End Sub

    Private Sub tb_press_Scroll(sender As Object, e As EventArgs) Handles tb_press.Scroll
        If isAdjusting Then Return
        isAdjusting = True

        ' 將當前值調整到最接近的10的倍數
        Dim adjustedValue As Integer = Math.Round(tb_press.Value / 10) * 10
        adjustedValue = Math.Max(tb_press.Minimum, Math.Min(adjustedValue, tb_press.Maximum))

        ' 更新TrackBar的值
        tb_press.Value = adjustedValue
        ' Setting nud_press raises its ValueChanged, which writes the same value back to tb_press.
        nud_press.Value = tb_press.Value

        isAdjusting = False
    End Sub

    Private Sub tb_tem_Scroll(sender As Object, e As EventArgs) Handles tb_tem.Scroll
        If isAdjusting Then Return
        isAdjusting = True

        ' 將當前值調整到最接近的5的倍數
        Dim adjustedValue As Integer = Math.Round(tb_tem.Value / 5) * 5
        adjustedValue = Math.Max(tb_tem.Minimum, Math.Min(adjustedValue, tb_tem.Maximum))

        ' 更新TrackBar的值
        tb_tem.Value = adjustedValue
        ' Only 300 tenths (30.0) and above enable the numeric box. Below that, the box is greyed
        ' out but still shows the value.
        If tb_tem.Value >= 300 Then
            nud_temp.Enabled = True
            nud_temp.Value = tb_tem.Value / 10
        Else
            nud_temp.Enabled = False
            nud_temp.Value = tb_tem.Value / 10
        End If

        isAdjusting = False
    End Sub

    Private Sub nud_press_ValueChanged(sender As Object, e As EventArgs) Handles nud_press.ValueChanged
        ' Both controls share the 60–350 range, so the value carries over unchanged.
        tb_press.Value = Convert.ToInt32(nud_press.Value)
    End Sub

    ''' <summary>
    ''' Copies the degree value to the trackbar in tenths, so 36.5 becomes 365, and sets ReadOnly on
    ''' the box.
    ''' </summary>
    Private Sub nud_temp_ValueChanged(sender As Object, e As EventArgs) Handles nud_temp.ValueChanged
        If tb_tem.Value > 30 Then
            tb_tem.Value = Convert.ToInt32(nud_temp.Value * 10)
            nud_temp.ReadOnly = True
        Else
            tb_tem.Value = Convert.ToInt32(nud_temp.Value * 10)
            nud_temp.ReadOnly = False
        End If
    End Sub

End Class
