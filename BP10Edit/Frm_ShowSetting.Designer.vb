<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ShowSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_ShowSetting))
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cb_gridline = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cb_sk1_width = New System.Windows.Forms.ComboBox()
        Me.cb_sk1_color = New System.Windows.Forms.ComboBox()
        Me.cb_sk0_color = New System.Windows.Forms.ComboBox()
        Me.cb_sk0_width = New System.Windows.Forms.ComboBox()
        Me.cb_fitLine_width = New System.Windows.Forms.ComboBox()
        Me.cb_fitline_color = New System.Windows.Forms.ComboBox()
        Me.cb_single_color = New System.Windows.Forms.ComboBox()
        Me.cb_press_width = New System.Windows.Forms.ComboBox()
        Me.cb_single_width = New System.Windows.Forms.ComboBox()
        Me.cb_press_color = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(115, 295)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 27)
        Me.Button1.TabIndex = 23
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(215, 295)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 27)
        Me.Button2.TabIndex = 24
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(15, 295)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 27)
        Me.Button3.TabIndex = 26
        Me.Button3.Text = "Default"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cb_gridline)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cb_sk1_width)
        Me.GroupBox1.Controls.Add(Me.cb_sk1_color)
        Me.GroupBox1.Controls.Add(Me.cb_sk0_color)
        Me.GroupBox1.Controls.Add(Me.cb_sk0_width)
        Me.GroupBox1.Controls.Add(Me.cb_fitLine_width)
        Me.GroupBox1.Controls.Add(Me.cb_fitline_color)
        Me.GroupBox1.Controls.Add(Me.cb_single_color)
        Me.GroupBox1.Controls.Add(Me.cb_press_width)
        Me.GroupBox1.Controls.Add(Me.cb_single_width)
        Me.GroupBox1.Controls.Add(Me.cb_press_color)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(291, 282)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Setting"
        '
        'cb_gridline
        '
        Me.cb_gridline.AutoSize = True
        Me.cb_gridline.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_gridline.Location = New System.Drawing.Point(16, 242)
        Me.cb_gridline.Name = "cb_gridline"
        Me.cb_gridline.Size = New System.Drawing.Size(92, 23)
        Me.cb_gridline.TabIndex = 43
        Me.cb_gridline.Text = "Grid Line"
        Me.cb_gridline.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(207, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 19)
        Me.Label7.TabIndex = 42
        Me.Label7.Text = "Width"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(101, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 19)
        Me.Label6.TabIndex = 41
        Me.Label6.Text = "Color"
        '
        'cb_sk1_width
        '
        Me.cb_sk1_width.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_sk1_width.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_sk1_width.FormattingEnabled = True
        Me.cb_sk1_width.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.cb_sk1_width.Location = New System.Drawing.Point(216, 200)
        Me.cb_sk1_width.Name = "cb_sk1_width"
        Me.cb_sk1_width.Size = New System.Drawing.Size(56, 27)
        Me.cb_sk1_width.TabIndex = 40
        '
        'cb_sk1_color
        '
        Me.cb_sk1_color.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_sk1_color.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_sk1_color.FormattingEnabled = True
        Me.cb_sk1_color.Items.AddRange(New Object() {"Black", "DarkBlue", "Blue", "Aqua", "LightGray", "DarkGray", "Gray", "Olive", "Green", "DarkGreen", "Lime", "Fuchsia", "Maroon", "Navy", "Purple", "Red", "DarkRed", "Silver", "Teal", "Yellow"})
        Me.cb_sk1_color.Location = New System.Drawing.Point(87, 200)
        Me.cb_sk1_color.Name = "cb_sk1_color"
        Me.cb_sk1_color.Size = New System.Drawing.Size(106, 27)
        Me.cb_sk1_color.TabIndex = 39
        '
        'cb_sk0_color
        '
        Me.cb_sk0_color.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_sk0_color.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_sk0_color.FormattingEnabled = True
        Me.cb_sk0_color.Items.AddRange(New Object() {"Black", "DarkBlue", "Blue", "Aqua", "LightGray", "DarkGray", "Gray", "Olive", "Green", "DarkGreen", "Lime", "Fuchsia", "Maroon", "Navy", "Purple", "Red", "DarkRed", "Silver", "Teal", "Yellow"})
        Me.cb_sk0_color.Location = New System.Drawing.Point(87, 163)
        Me.cb_sk0_color.Name = "cb_sk0_color"
        Me.cb_sk0_color.Size = New System.Drawing.Size(106, 27)
        Me.cb_sk0_color.TabIndex = 35
        '
        'cb_sk0_width
        '
        Me.cb_sk0_width.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_sk0_width.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_sk0_width.FormattingEnabled = True
        Me.cb_sk0_width.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.cb_sk0_width.Location = New System.Drawing.Point(216, 163)
        Me.cb_sk0_width.Name = "cb_sk0_width"
        Me.cb_sk0_width.Size = New System.Drawing.Size(56, 27)
        Me.cb_sk0_width.TabIndex = 36
        '
        'cb_fitLine_width
        '
        Me.cb_fitLine_width.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_fitLine_width.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_fitLine_width.FormattingEnabled = True
        Me.cb_fitLine_width.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.cb_fitLine_width.Location = New System.Drawing.Point(216, 126)
        Me.cb_fitLine_width.Name = "cb_fitLine_width"
        Me.cb_fitLine_width.Size = New System.Drawing.Size(56, 27)
        Me.cb_fitLine_width.TabIndex = 38
        '
        'cb_fitline_color
        '
        Me.cb_fitline_color.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_fitline_color.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_fitline_color.FormattingEnabled = True
        Me.cb_fitline_color.Items.AddRange(New Object() {"Black", "DarkBlue", "Blue", "Aqua", "LightGray", "DarkGray", "Gray", "Olive", "Green", "DarkGreen", "Lime", "Fuchsia", "Maroon", "Navy", "Purple", "Red", "DarkRed", "Silver", "Teal", "Yellow"})
        Me.cb_fitline_color.Location = New System.Drawing.Point(87, 126)
        Me.cb_fitline_color.Name = "cb_fitline_color"
        Me.cb_fitline_color.Size = New System.Drawing.Size(106, 27)
        Me.cb_fitline_color.TabIndex = 37
        '
        'cb_single_color
        '
        Me.cb_single_color.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_single_color.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_single_color.FormattingEnabled = True
        Me.cb_single_color.Items.AddRange(New Object() {"Black", "DarkBlue", "Blue", "Aqua", "LightGray", "DarkGray", "Gray", "Olive", "Green", "DarkGreen", "Lime", "Fuchsia", "Maroon", "Navy", "Purple", "Red", "DarkRed", "Silver", "Teal", "Yellow"})
        Me.cb_single_color.Location = New System.Drawing.Point(87, 89)
        Me.cb_single_color.Name = "cb_single_color"
        Me.cb_single_color.Size = New System.Drawing.Size(106, 27)
        Me.cb_single_color.TabIndex = 31
        '
        'cb_press_width
        '
        Me.cb_press_width.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_press_width.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_press_width.FormattingEnabled = True
        Me.cb_press_width.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.cb_press_width.Location = New System.Drawing.Point(216, 52)
        Me.cb_press_width.Name = "cb_press_width"
        Me.cb_press_width.Size = New System.Drawing.Size(56, 27)
        Me.cb_press_width.TabIndex = 32
        '
        'cb_single_width
        '
        Me.cb_single_width.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_single_width.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_single_width.FormattingEnabled = True
        Me.cb_single_width.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.cb_single_width.Location = New System.Drawing.Point(216, 85)
        Me.cb_single_width.Name = "cb_single_width"
        Me.cb_single_width.Size = New System.Drawing.Size(56, 27)
        Me.cb_single_width.TabIndex = 34
        '
        'cb_press_color
        '
        Me.cb_press_color.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_press_color.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_press_color.FormattingEnabled = True
        Me.cb_press_color.Items.AddRange(New Object() {"Black", "DarkBlue", "Blue", "Aqua", "LightGray", "DarkGray", "Gray", "Olive", "Green", "DarkGreen", "Lime", "Fuchsia", "Maroon", "Navy", "Purple", "Red", "DarkRed", "Silver", "Teal", "Yellow"})
        Me.cb_press_color.Location = New System.Drawing.Point(87, 52)
        Me.cb_press_color.Name = "cb_press_color"
        Me.cb_press_color.Size = New System.Drawing.Size(106, 27)
        Me.cb_press_color.TabIndex = 33
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 200)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 19)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "MBP"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 163)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 19)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "SBP"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 126)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 19)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Fitline"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 89)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 19)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Wave"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 19)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Pressure"
        '
        'Frm_ShowSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(308, 333)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("Cambria", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(324, 372)
        Me.MinimumSize = New System.Drawing.Size(324, 372)
        Me.Name = "Frm_ShowSetting"
        Me.Text = "Setting"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cb_gridline As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cb_sk1_width As System.Windows.Forms.ComboBox
    Friend WithEvents cb_sk1_color As System.Windows.Forms.ComboBox
    Friend WithEvents cb_sk0_color As System.Windows.Forms.ComboBox
    Friend WithEvents cb_sk0_width As System.Windows.Forms.ComboBox
    Friend WithEvents cb_fitLine_width As System.Windows.Forms.ComboBox
    Friend WithEvents cb_fitline_color As System.Windows.Forms.ComboBox
    Friend WithEvents cb_single_color As System.Windows.Forms.ComboBox
    Friend WithEvents cb_press_width As System.Windows.Forms.ComboBox
    Friend WithEvents cb_single_width As System.Windows.Forms.ComboBox
    Friend WithEvents cb_press_color As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
