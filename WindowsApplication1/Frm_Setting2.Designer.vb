<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Setting2
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Setting2))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.nud_press = New System.Windows.Forms.NumericUpDown()
        Me.nud_temp = New System.Windows.Forms.NumericUpDown()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cb_sense = New System.Windows.Forms.ComboBox()
        Me.cb_autos = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chb_autop = New System.Windows.Forms.CheckBox()
        Me.chb_usb = New System.Windows.Forms.CheckBox()
        Me.tb_press = New System.Windows.Forms.TrackBar()
        Me.tb_tem = New System.Windows.Forms.TrackBar()
        Me.chb_sound = New System.Windows.Forms.CheckBox()
        Me.chb_time = New System.Windows.Forms.CheckBox()
        Me.chb_print = New System.Windows.Forms.CheckBox()
        Me.chb_dbp = New System.Windows.Forms.CheckBox()
        Me.rb_sp3 = New System.Windows.Forms.RadioButton()
        Me.rb_sp1 = New System.Windows.Forms.RadioButton()
        Me.rb_sp2 = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rb_other = New System.Windows.Forms.RadioButton()
        Me.rb_mouse = New System.Windows.Forms.RadioButton()
        Me.rb_rat = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        CType(Me.nud_press, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nud_temp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.tb_press, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tb_tem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 19)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Heat Up  :"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(338, 296)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 28)
        Me.Button1.TabIndex = 18
        Me.Button1.Text = "Cancel"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(268, 296)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 28)
        Me.Button2.TabIndex = 17
        Me.Button2.Text = "OK"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 21)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(112, 19)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "Max Pressure :"
        '
        'tb_press
        '
        Me.tb_press.LargeChange = 10
        Me.tb_press.Location = New System.Drawing.Point(175, 15)
        Me.tb_press.Maximum = 350
        Me.tb_press.Minimum = 60
        Me.tb_press.Name = "tb_press"
        Me.tb_press.Size = New System.Drawing.Size(214, 45)
        Me.tb_press.SmallChange = 10
        Me.tb_press.TabIndex = 22
        Me.tb_press.TickFrequency = 10
        Me.tb_press.Value = 180
        '
        'tb_tem
        '
        Me.tb_tem.Location = New System.Drawing.Point(175, 65)
        Me.tb_tem.Maximum = 420
        Me.tb_tem.Minimum = 295
        Me.tb_tem.Name = "tb_tem"
        Me.tb_tem.Size = New System.Drawing.Size(212, 45)
        Me.tb_tem.SmallChange = 5
        Me.tb_tem.TabIndex = 23
        Me.tb_tem.TickFrequency = 10
        Me.tb_tem.Value = 295
        '
        'nud_press
        '
        Me.nud_press.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nud_press.Location = New System.Drawing.Point(120, 21)
        Me.nud_press.Maximum = New Decimal(New Integer() {350, 0, 0, 0})
        Me.nud_press.Minimum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nud_press.Name = "nud_press"
        Me.nud_press.ReadOnly = True
        Me.nud_press.Size = New System.Drawing.Size(51, 26)
        Me.nud_press.TabIndex = 1
        Me.nud_press.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'nud_temp
        '
        Me.nud_temp.DecimalPlaces = 1
        Me.nud_temp.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nud_temp.Location = New System.Drawing.Point(120, 72)
        Me.nud_temp.Maximum = New Decimal(New Integer() {425, 0, 0, 65536})
        Me.nud_temp.Minimum = New Decimal(New Integer() {295, 0, 0, 65536})
        Me.nud_temp.Name = "nud_temp"
        Me.nud_temp.ReadOnly = True
        Me.nud_temp.Size = New System.Drawing.Size(51, 26)
        Me.nud_temp.TabIndex = 2
        Me.nud_temp.Value = New Decimal(New Integer() {300, 0, 0, 65536})
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(5, 127)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(111, 19)
        Me.Label16.TabIndex = 8
        Me.Label16.Text = "Sensitivity       :"
        '
        'cb_sense
        '
        Me.cb_sense.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_sense.FormattingEnabled = True
        Me.cb_sense.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7"})
        Me.cb_sense.Location = New System.Drawing.Point(120, 127)
        Me.cb_sense.Name = "cb_sense"
        Me.cb_sense.Size = New System.Drawing.Size(53, 27)
        Me.cb_sense.TabIndex = 3
        '
        'cb_autos
        '
        Me.cb_autos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_autos.FormattingEnabled = True
        Me.cb_autos.Items.AddRange(New Object() {"OFF", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.cb_autos.Location = New System.Drawing.Point(120, 172)
        Me.cb_autos.Name = "cb_autos"
        Me.cb_autos.Size = New System.Drawing.Size(53, 27)
        Me.cb_autos.TabIndex = 4
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(5, 180)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(111, 19)
        Me.Label17.TabIndex = 8
        Me.Label17.Text = "Auto-S             :"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(7, 18)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(71, 19)
        Me.Label18.TabIndex = 17
        Me.Label18.Text = "Type   ："
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.chb_autop)
        Me.GroupBox1.Controls.Add(Me.chb_usb)
        Me.GroupBox1.Controls.Add(Me.tb_press)
        Me.GroupBox1.Controls.Add(Me.tb_tem)
        Me.GroupBox1.Controls.Add(Me.chb_sound)
        Me.GroupBox1.Controls.Add(Me.nud_press)
        Me.GroupBox1.Controls.Add(Me.chb_time)
        Me.GroupBox1.Controls.Add(Me.nud_temp)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.chb_print)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cb_autos)
        Me.GroupBox1.Controls.Add(Me.chb_dbp)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.cb_sense)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(6, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(396, 208)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(358, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 19)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "42°"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(171, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 19)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "30°"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(358, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 19)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "350"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(171, 41)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 19)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "60"
        '
        'chb_autop
        '
        Me.chb_autop.AutoSize = True
        Me.chb_autop.Location = New System.Drawing.Point(308, 123)
        Me.chb_autop.Name = "chb_autop"
        Me.chb_autop.Size = New System.Drawing.Size(75, 23)
        Me.chb_autop.TabIndex = 6
        Me.chb_autop.Text = "Auto-P"
        Me.chb_autop.UseVisualStyleBackColor = True
        '
        'chb_usb
        '
        Me.chb_usb.AutoSize = True
        Me.chb_usb.Enabled = False
        Me.chb_usb.Location = New System.Drawing.Point(308, 179)
        Me.chb_usb.Name = "chb_usb"
        Me.chb_usb.Size = New System.Drawing.Size(56, 23)
        Me.chb_usb.TabIndex = 10
        Me.chb_usb.Text = "USB"
        Me.chb_usb.UseVisualStyleBackColor = True
        '
        'chb_sound
        '
        Me.chb_sound.AutoSize = True
        Me.chb_sound.Location = New System.Drawing.Point(190, 121)
        Me.chb_sound.Name = "chb_sound"
        Me.chb_sound.Size = New System.Drawing.Size(78, 23)
        Me.chb_sound.TabIndex = 7
        Me.chb_sound.Text = "SOUND"
        Me.chb_sound.UseVisualStyleBackColor = True
        '
        'chb_time
        '
        Me.chb_time.AutoSize = True
        Me.chb_time.Enabled = False
        Me.chb_time.Location = New System.Drawing.Point(190, 179)
        Me.chb_time.Name = "chb_time"
        Me.chb_time.Size = New System.Drawing.Size(64, 23)
        Me.chb_time.TabIndex = 9
        Me.chb_time.Text = "TIME"
        Me.chb_time.UseVisualStyleBackColor = True
        '
        'chb_print
        '
        Me.chb_print.AutoSize = True
        Me.chb_print.Enabled = False
        Me.chb_print.Location = New System.Drawing.Point(308, 150)
        Me.chb_print.Name = "chb_print"
        Me.chb_print.Size = New System.Drawing.Size(72, 23)
        Me.chb_print.TabIndex = 8
        Me.chb_print.Text = "PRINT"
        Me.chb_print.UseVisualStyleBackColor = True
        '
        'chb_dbp
        '
        Me.chb_dbp.AutoSize = True
        Me.chb_dbp.Location = New System.Drawing.Point(190, 150)
        Me.chb_dbp.Name = "chb_dbp"
        Me.chb_dbp.Size = New System.Drawing.Size(58, 23)
        Me.chb_dbp.TabIndex = 5
        Me.chb_dbp.Text = "DBP"
        Me.chb_dbp.UseVisualStyleBackColor = True
        '
        'rb_sp3
        '
        Me.rb_sp3.AutoSize = True
        Me.rb_sp3.Location = New System.Drawing.Point(300, 13)
        Me.rb_sp3.Name = "rb_sp3"
        Me.rb_sp3.Size = New System.Drawing.Size(36, 23)
        Me.rb_sp3.TabIndex = 16
        Me.rb_sp3.TabStop = True
        Me.rb_sp3.Text = "3"
        Me.rb_sp3.UseVisualStyleBackColor = True
        '
        'rb_sp1
        '
        Me.rb_sp1.AutoSize = True
        Me.rb_sp1.Location = New System.Drawing.Point(98, 13)
        Me.rb_sp1.Name = "rb_sp1"
        Me.rb_sp1.Size = New System.Drawing.Size(36, 23)
        Me.rb_sp1.TabIndex = 14
        Me.rb_sp1.TabStop = True
        Me.rb_sp1.Text = "1"
        Me.rb_sp1.UseVisualStyleBackColor = True
        '
        'rb_sp2
        '
        Me.rb_sp2.AutoSize = True
        Me.rb_sp2.Location = New System.Drawing.Point(205, 13)
        Me.rb_sp2.Name = "rb_sp2"
        Me.rb_sp2.Size = New System.Drawing.Size(36, 23)
        Me.rb_sp2.TabIndex = 15
        Me.rb_sp2.TabStop = True
        Me.rb_sp2.Text = "2"
        Me.rb_sp2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 19)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Speed ："
        '
        'rb_other
        '
        Me.rb_other.AutoSize = True
        Me.rb_other.Location = New System.Drawing.Point(300, 14)
        Me.rb_other.Name = "rb_other"
        Me.rb_other.Size = New System.Drawing.Size(76, 23)
        Me.rb_other.TabIndex = 13
        Me.rb_other.TabStop = True
        Me.rb_other.Text = "OTHER"
        Me.rb_other.UseVisualStyleBackColor = True
        '
        'rb_mouse
        '
        Me.rb_mouse.AutoSize = True
        Me.rb_mouse.Location = New System.Drawing.Point(98, 16)
        Me.rb_mouse.Name = "rb_mouse"
        Me.rb_mouse.Size = New System.Drawing.Size(77, 23)
        Me.rb_mouse.TabIndex = 11
        Me.rb_mouse.TabStop = True
        Me.rb_mouse.Text = "MOUSE"
        Me.rb_mouse.UseVisualStyleBackColor = True
        '
        'rb_rat
        '
        Me.rb_rat.AutoSize = True
        Me.rb_rat.Location = New System.Drawing.Point(205, 16)
        Me.rb_rat.Name = "rb_rat"
        Me.rb_rat.Size = New System.Drawing.Size(55, 23)
        Me.rb_rat.TabIndex = 12
        Me.rb_rat.TabStop = True
        Me.rb_rat.Text = "RAT"
        Me.rb_rat.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rb_other)
        Me.GroupBox2.Controls.Add(Me.rb_mouse)
        Me.GroupBox2.Controls.Add(Me.rb_rat)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(6, 207)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(396, 42)
        Me.GroupBox2.TabIndex = 20
        Me.GroupBox2.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.rb_sp3)
        Me.GroupBox3.Controls.Add(Me.rb_sp1)
        Me.GroupBox3.Controls.Add(Me.rb_sp2)
        Me.GroupBox3.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(6, 249)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(396, 42)
        Me.GroupBox3.TabIndex = 22
        Me.GroupBox3.TabStop = False
        '
        'Frm_Setting2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(408, 332)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(424, 371)
        Me.MinimumSize = New System.Drawing.Size(424, 371)
        Me.Name = "Frm_Setting2"
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Menu                                          "
        CType(Me.nud_press, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nud_temp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.tb_press, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tb_tem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents nud_press As System.Windows.Forms.NumericUpDown
    Friend WithEvents nud_temp As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cb_sense As System.Windows.Forms.ComboBox
    Friend WithEvents cb_autos As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chb_usb As System.Windows.Forms.CheckBox
    Friend WithEvents chb_autop As System.Windows.Forms.CheckBox
    Friend WithEvents chb_sound As System.Windows.Forms.CheckBox
    Friend WithEvents chb_time As System.Windows.Forms.CheckBox
    Friend WithEvents chb_print As System.Windows.Forms.CheckBox
    Friend WithEvents chb_dbp As System.Windows.Forms.CheckBox
    Friend WithEvents rb_other As System.Windows.Forms.RadioButton
    Friend WithEvents rb_mouse As System.Windows.Forms.RadioButton
    Friend WithEvents rb_rat As System.Windows.Forms.RadioButton
    Friend WithEvents tb_tem As System.Windows.Forms.TrackBar
    Friend WithEvents tb_press As System.Windows.Forms.TrackBar
    Friend WithEvents rb_sp3 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_sp1 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_sp2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
