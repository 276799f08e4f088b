''' <summary>
''' Shows and edits animal details held in the header byte array frm_Edit.openFile.fm, which is
''' changed in place. Load decodes four 8-byte ASCII fields at offsets 16, 24, 32 and 40 and a
''' 32-byte field at 48 into the text boxes. OK trims each box and writes it back through
''' copy_strTobytes, then copies the animal number into frm_Edit.lb_no. Pressing Ctrl+Alt+Shift
''' reveals a time picker and button. That button writes a 16-character timestamp into bytes 0–15
''' and refreshes frm_Edit's time display.
''' </summary>
Public Class Frm_Ani_Setting
    Private Sub Frm_Ani_Setting_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The designer sets KeyPreview to True, so the form sees this chord even when a text box
        ' has focus.
        If (e.Control AndAlso e.Alt AndAlso e.Shift) Then
            Button3.Visible = True
            DateTimePicker1.Visible = True
        End If
    End Sub

    Private Sub Frm_Ani_Setting_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Dim pt As Point
        StartPosition = FormStartPosition.Manual
        pt = New Point()
        With Screen.PrimaryScreen
            ' Right and Bottom minus the form size, halved, centres the form only when the working
            ' area starts at the origin. The "/" gives a Double, which is rounded back to Integer.
            pt.X = (.WorkingArea.Right - Me.Width) / 2
            pt.Y = (.WorkingArea.Bottom - Me.Height) / 2
        End With
        Me.Location = pt


        tb_animalNo.Text = System.Text.Encoding.ASCII.GetString(frm_Edit.openFile.fm, 16, 8)
        tb_studyNo.Text = System.Text.Encoding.ASCII.GetString(frm_Edit.openFile.fm, 24, 8)
        tb_weight.Text = System.Text.Encoding.ASCII.GetString(frm_Edit.openFile.fm, 32, 8)
        tb_sexage.Text = System.Text.Encoding.ASCII.GetString(frm_Edit.openFile.fm, 40, 8)
        tb_comment.Text = System.Text.Encoding.ASCII.GetString(frm_Edit.openFile.fm, 48, 32)


        DateTimePicker1.Format = DateTimePickerFormat.Custom
        DateTimePicker1.CustomFormat = "yyyy-MM-dd HH:mm:ss"
        DateTimePicker1.ShowUpDown = True

        ' Cancel gets first focus, so pressing Enter at once closes without saving.
        bt_cancel.Select()

    End Sub


    Private Sub tb_animalNo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tb_animalNo.KeyPress
        ' Only codes 0–127 get through, and Backspace (8) is among them. This keeps one byte per
        ' character, which copy_strTobytes relies on when it indexes bytes by string length.
        If Asc(e.KeyChar) < 0 Or Asc(e.KeyChar) > 127 Then
            e.Handled = True
        End If
    End Sub

    Private Sub tb_comment_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tb_comment.KeyPress
        If Asc(e.KeyChar) < 0 Or Asc(e.KeyChar) > 127 Then
            e.Handled = True
        End If
    End Sub

    Private Sub tb_sexage_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tb_sexage.KeyPress
        If Asc(e.KeyChar) < 0 Or Asc(e.KeyChar) > 127 Then
            e.Handled = True
        End If

    End Sub

    Private Sub tb_studyNo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tb_studyNo.KeyPress
        If Asc(e.KeyChar) < 0 Or Asc(e.KeyChar) > 127 Then
            e.Handled = True
        End If
    End Sub

    Private Sub tb_weight_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tb_weight.KeyPress
        If Asc(e.KeyChar) < 0 Or Asc(e.KeyChar) > 127 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Writes exactly lim_len bytes from b_start_pos, so neighbouring fields are never touched.
    ''' Longer text is cut off and shorter text is zero-padded. For example, "A12" with start 16 and
    ''' length 8 fills bytes 16–18 and zeroes bytes 19–23.
    ''' </summary>
    Sub copy_strTobytes(ByVal str As String, ByRef b As Byte(), ByVal b_start_pos As Integer, ByVal lim_len As Integer)
        Dim bytes() As Byte
        Dim str_len As Integer
        bytes = System.Text.Encoding.ASCII.GetBytes(str)
        str_len = bytes.Length

        For i As Integer = 0 To lim_len - 1
            If (i < str_len) Then
                b(b_start_pos + i) = bytes(i)
            Else
                b(b_start_pos + i) = 0
            End If

        Next

    End Sub

    Private Sub bt_Save_Click(sender As System.Object, e As System.EventArgs) Handles bt_Save.Click
        Dim strTmp As String

        strTmp = Me.tb_animalNo.Text.Trim
        ' Trimming before writing means leading and trailing spaces are never stored in the
        ' header.
        copy_strTobytes(strTmp, frm_Edit.openFile.fm, 16, 8)
        frm_Edit.lb_no.Text = strTmp


        copy_strTobytes(Me.tb_studyNo.Text.Trim, frm_Edit.openFile.fm, 24, 8)

        copy_strTobytes(Me.tb_weight.Text.Trim, frm_Edit.openFile.fm, 32, 8)

        copy_strTobytes(Me.tb_sexage.Text.Trim, frm_Edit.openFile.fm, 40, 8)

        ' The comment box allows 31 characters, so the last byte of this 32-byte field always ends
        ' up zero.
        copy_strTobytes(Me.tb_comment.Text.Trim, frm_Edit.openFile.fm, 48, 32)


        Me.Close()

    End Sub

    Private Sub bt_cancel_Click(sender As System.Object, e As System.EventArgs) Handles bt_cancel.Click
        Me.Close()

    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim timeText As String
        ' "yy/MM/dd" and "HH:mm:ss" are 8 characters each, giving exactly the 16 bytes copied
        ' below. The invariant culture keeps "/" and ":" literal.
        timeText = DateTimePicker1.Value.ToString("yy/MM/ddHH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
        Dim byteStr As Byte()
        Dim resetTimeMsgBox As DialogResult
        resetTimeMsgBox = MessageBox.Show("Do you want to Reset experiment time?", "Reset Time", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If (resetTimeMsgBox = System.Windows.Forms.DialogResult.Yes) Then
            byteStr = System.Text.Encoding.ASCII.GetBytes(timeText)

            ' Overwrites header bytes 0–15, then passes the same bytes to openFile so that its
            ' EXPTIME can be shown in frm_Edit.tls_time.
            Array.ConstrainedCopy(byteStr, 0, frm_Edit.openFile.fm, 0, 16)
            frm_Edit.openFile.GetExpTime(byteStr)
            frm_Edit.tls_time.Text = frm_Edit.openFile.EXPTIME
            Button3.Visible = False
            DateTimePicker1.Visible = False
        Else
            ' Either answer hides the hidden controls again, so the key chord has to be pressed
            ' again before the next reset.
            Button3.Visible = False
            DateTimePicker1.Visible = False
        End If

        Me.Close()


    End Sub
End Class
