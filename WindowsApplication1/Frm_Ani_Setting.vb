Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Management
Imports System.IO
''' <summary>
''' Shares its state with the rest of the program: m_AnimalBuf is a 64-byte record holding animal
''' number at 1, study number at 9, weight at 17 and sex/age at 25 (8 bytes each), then the comment
''' at 33 (31 bytes). saveFilePath is a folder path read and written by Load, the buttons and
''' FormClosed.
''' </summary>
Public Class Frm_Ani_Setting
    ''' <summary>
    ''' Becomes True only after Load has finished filling the fields and the main window's status
    ''' bar.
    ''' </summary>
    Dim loaded As Boolean = False

    ''' <summary>
    ''' Runs on every close, including after OK and Cancel, so on those paths SendView is called a
    ''' second time here.
    ''' </summary>
    Private Sub Frm_Ani_Setting_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' If the form is closed without a valid folder (for example with the window's close box),
        ' the path falls back to C:\ and is saved through SavePath before the device is released.
        If Not Directory.Exists(saveFilePath) Then
            saveFilePath = "C:\"
            SavePath(gStr_IniPath)
        End If

        cUsbDev.SendView()
        ClearDataReadFlag(m_Gid)
        frmMain.ToolStrip1.Enabled = True
    End Sub

    Private Sub Frm_Ani_Setting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim loc As New Point
        ' Centres the dialog in the primary working area: with a right edge of 1920 and a width of
        ' 430, X = (1920 - 430) / 2 = 745.
        StartPosition = FormStartPosition.Manual
        With Screen.PrimaryScreen
            loc.X = CInt((.WorkingArea.Right - Width) / 2)
            loc.Y = CInt((.WorkingArea.Bottom - Height) / 2)
        End With
        Location = loc

        ' The flag is cleared before the request, so only a reply arriving after this call ends
        ' the wait below; nothing in this form sets it back to True.
        aniReady = False
        cUsbDev.GetAnimalInfo()

        Dim cnt As Integer = 0
        ' Polls every 100 ms while DoEvents keeps the UI pumping; when cnt reaches 16, about 1.6
        ' seconds without a reply, the form closes and Load ends here.
        While True
            Application.DoEvents()
            Threading.Thread.Sleep(100)
            cnt = cnt + 1
            If aniReady Then
                Exit While
            ElseIf cnt > 15 Then
                Me.Close()
                Return
            End If
        End While

        ' Each field is decoded at its fixed offset and width; the widths match the MaxLength of
        ' the matching text boxes.
        tb_animalNo.Text = System.Text.Encoding.ASCII.GetString(m_AnimalBuf, &H1, 8)
        tb_studyNo.Text = System.Text.Encoding.ASCII.GetString(m_AnimalBuf, 9, 8)
        tb_weight.Text = System.Text.Encoding.ASCII.GetString(m_AnimalBuf, 17, 8)
        tb_sexage.Text = System.Text.Encoding.ASCII.GetString(m_AnimalBuf, 25, 8)
        tb_comment.Text = System.Text.Encoding.ASCII.GetString(m_AnimalBuf, 33, 31)
        ' A stored path that no longer exists is shown as empty, which makes OK and Cancel refuse
        ' to close until a folder is chosen.
        saveFilePath = My.Settings.SAVEPATH
        If Not Directory.Exists(saveFilePath) Then
            saveFilePath = ""
        End If
        rtb_savedirectory.Text = saveFilePath

        frmMain.tss_studyNo.Text = System.Text.Encoding.ASCII.GetString(m_AnimalBuf, &H1, 8)
        frmMain.tss_savedataPath.Text = saveFilePath

        ' A zero in menu_buf(2) shows OFF; any other value is shown as its number.
        If menu_buf(2) = 0 Then
            frmMain.tss_autos.Text = "OFF"
        Else
            frmMain.tss_autos.Text = CStr(menu_buf(2))
        End If

        If menu_buf(3) = 1 Then
            frmMain.tss_autop.Text = "ON"
        Else
            frmMain.tss_autop.Text = "OFF"
        End If

        ' dev_type_flag picks which set of three names the same menu_buf(9) codes 0 to 2 map to;
        ' any other code leaves tss_type unchanged.
        If dev_type_flag = 0 Then
            Select Case menu_buf(9)
                Case 0
                    frmMain.tss_type.Text = "MOUSE"
                Case 1
                    frmMain.tss_type.Text = "RAT"
                Case 2
                    frmMain.tss_type.Text = "OTHER"
            End Select
        Else
            Select Case menu_buf(9)
                Case 0
                    frmMain.tss_type.Text = "RABBIT/MONKEY"
                Case 1
                    frmMain.tss_type.Text = "DOG"
                Case 2
                    frmMain.tss_type.Text = "OTHER"
            End Select
        End If

        loaded = True
        frmMain.SyncTime()
    End Sub

    Private Sub tb_animalNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tb_animalNo.KeyPress
        ' The pattern is tested against one typed character, so it passes only letters, digits and
        ' control characters. Rejected keys are marked Handled so the box never receives them.
        Dim pass = "^[a-zA-Z0-9\b\t\n\r\f\v]+$"
        If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar.ToString, pass) Then
            If e.KeyChar <> ChrW(Keys.Back) Then
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub tb_comment_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tb_comment.KeyPress
        Dim pass = "^[a-zA-Z0-9\b\t\n\r\f\v]+$"
        If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar.ToString, pass) Then
            If e.KeyChar <> ChrW(Keys.Back) Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub tb_sexage_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tb_sexage.KeyPress
        ' Sex/age and weight also accept '.', '-', '/', '?' and space.
        Dim pass = "^[a-zA-Z0-9\b\t\n\r\f\v\.\-/\? ]+$"
        If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar.ToString, pass) Then
            If e.KeyChar <> ChrW(Keys.Back) Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub tb_studyNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tb_studyNo.KeyPress
        Dim pass = "^[a-zA-Z0-9\b\t\n\r\f\v]+$"
        If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar.ToString, pass) Then
            If e.KeyChar <> ChrW(Keys.Back) Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub tb_weight_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tb_weight.KeyPress
        Dim pass = "^[a-zA-Z0-9\b\t\n\r\f\v\.\-/\? ]+$"
        If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar.ToString, pass) Then
            If e.KeyChar <> ChrW(Keys.Back) Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim buf() As Byte
        Dim animalNo As String = ""

        ' The whole 64-byte record is zeroed first, so unused bytes in each field are sent as zero
        ' padding. Byte 0 is then set to &H6.
        Array.Clear(m_AnimalBuf, 0, constBUF_SIZE)
        m_AnimalBuf(0) = ANIMAL_BLOCK

        animalNo = tb_animalNo.Text
        buf = System.Text.Encoding.ASCII.GetBytes(animalNo)
        ' ASCII gives one byte per character (one for a surrogate pair), and MaxLength keeps each
        ' text within its field width, so the copy of the bytes stays inside the field.
        Array.Copy(buf, 0, m_AnimalBuf, 1, buf.Length)

        buf = System.Text.Encoding.ASCII.GetBytes(tb_studyNo.Text)
        Array.Copy(buf, 0, m_AnimalBuf, &H9, buf.Length)

        buf = System.Text.Encoding.ASCII.GetBytes(tb_weight.Text)
        Array.Copy(buf, 0, m_AnimalBuf, &H11, buf.Length)

        buf = System.Text.Encoding.ASCII.GetBytes(tb_sexage.Text)
        Array.Copy(buf, 0, m_AnimalBuf, &H19, buf.Length)

        buf = System.Text.Encoding.ASCII.GetBytes(tb_comment.Text)
        Array.Copy(buf, 0, m_AnimalBuf, 33, buf.Length)

        ' The record is written to the device before the folder is checked, so a failed device
        ' write leaves the settings and the form unchanged.
        If cUsbDev.SendAnimalInfo(m_AnimalBuf) Then
            cUsbDev.SendView()
        Else
            MsgBox("Setting was unsuccessful, please confirm again!")
            Exit Sub
        End If

        saveFilePath = rtb_savedirectory.Text
        If Not Directory.Exists(saveFilePath) Then
            MsgBox("Save Directory Can't be empty!! ")
            Exit Sub
        End If
        ' Persists the folder so the next Load starts from it.
        My.Settings.SAVEPATH = saveFilePath
        My.Settings.Save()

        frmMain.tss_studyNo.Text = animalNo
        frmMain.tss_savedataPath.Text = saveFilePath
        frmMain.ToolStrip1.Enabled = True
        Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Cancel closes only when saveFilePath already names an existing folder, whether it came
        ' from Load or from the Directory button.
        If Not Directory.Exists(saveFilePath) Then
            MsgBox("Save Directory Can't be empty!! ")
            Exit Sub
        End If

        cUsbDev.SendView()
        frmMain.ToolStrip1.Enabled = True
        Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim dir As New FolderBrowserDialog
        dir.Description = "请选择一个文件夹"

        ' On cancel, both the shown path and saveFilePath keep their previous values.
        If dir.ShowDialog() = Windows.Forms.DialogResult.OK Then
            rtb_savedirectory.Text = dir.SelectedPath
            saveFilePath = dir.SelectedPath
        End If
        dir.Dispose()
    End Sub
End Class
