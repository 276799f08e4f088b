<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Ani_Setting
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Ani_Setting))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tb_animalNo = New System.Windows.Forms.TextBox()
        Me.tb_studyNo = New System.Windows.Forms.TextBox()
        Me.tb_weight = New System.Windows.Forms.TextBox()
        Me.tb_sexage = New System.Windows.Forms.TextBox()
        Me.tb_comment = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.rtb_savedirectory = New System.Windows.Forms.RichTextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 19)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Animal No. :"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 19)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Study No.   :"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 89)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 19)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Weight       :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 119)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(91, 19)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Sex/Age     :"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(11, 149)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(91, 19)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Comment   :"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 174)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(119, 19)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Save Directory :"
        '
        'tb_animalNo
        '
        Me.tb_animalNo.Location = New System.Drawing.Point(108, 22)
        Me.tb_animalNo.MaxLength = 8
        Me.tb_animalNo.Name = "tb_animalNo"
        Me.tb_animalNo.Size = New System.Drawing.Size(89, 26)
        Me.tb_animalNo.TabIndex = 1
        '
        'tb_studyNo
        '
        Me.tb_studyNo.Location = New System.Drawing.Point(108, 52)
        Me.tb_studyNo.MaxLength = 8
        Me.tb_studyNo.Name = "tb_studyNo"
        Me.tb_studyNo.Size = New System.Drawing.Size(89, 26)
        Me.tb_studyNo.TabIndex = 2
        '
        'tb_weight
        '
        Me.tb_weight.Location = New System.Drawing.Point(108, 82)
        Me.tb_weight.MaxLength = 8
        Me.tb_weight.Name = "tb_weight"
        Me.tb_weight.Size = New System.Drawing.Size(89, 26)
        Me.tb_weight.TabIndex = 3
        '
        'tb_sexage
        '
        Me.tb_sexage.Location = New System.Drawing.Point(108, 112)
        Me.tb_sexage.MaxLength = 8
        Me.tb_sexage.Name = "tb_sexage"
        Me.tb_sexage.Size = New System.Drawing.Size(89, 26)
        Me.tb_sexage.TabIndex = 4
        '
        'tb_comment
        '
        Me.tb_comment.Location = New System.Drawing.Point(108, 144)
        Me.tb_comment.MaxLength = 31
        Me.tb_comment.Name = "tb_comment"
        Me.tb_comment.Size = New System.Drawing.Size(274, 26)
        Me.tb_comment.TabIndex = 5
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Cambria", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(268, 250)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 24)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Cambria", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(338, 250)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(64, 24)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(298, 198)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(84, 28)
        Me.Button3.TabIndex = 6
        Me.Button3.Text = "Directory"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'rtb_savedirectory
        '
        Me.rtb_savedirectory.Enabled = False
        Me.rtb_savedirectory.Location = New System.Drawing.Point(14, 201)
        Me.rtb_savedirectory.Multiline = False
        Me.rtb_savedirectory.Name = "rtb_savedirectory"
        Me.rtb_savedirectory.Size = New System.Drawing.Size(280, 24)
        Me.rtb_savedirectory.TabIndex = 16
        Me.rtb_savedirectory.Text = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tb_comment)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.rtb_savedirectory)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.tb_animalNo)
        Me.GroupBox1.Controls.Add(Me.tb_studyNo)
        Me.GroupBox1.Controls.Add(Me.tb_weight)
        Me.GroupBox1.Controls.Add(Me.tb_sexage)
        Me.GroupBox1.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(390, 238)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Animal Information"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Frm_Ani_Setting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 281)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(430, 320)
        Me.MinimumSize = New System.Drawing.Size(430, 320)
        Me.Name = "Frm_Ani_Setting"
        Me.Text = "Information"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tb_animalNo As System.Windows.Forms.TextBox
    Friend WithEvents tb_studyNo As System.Windows.Forms.TextBox
    Friend WithEvents tb_weight As System.Windows.Forms.TextBox
    Friend WithEvents tb_sexage As System.Windows.Forms.TextBox
    Friend WithEvents tb_comment As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents rtb_savedirectory As System.Windows.Forms.RichTextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
