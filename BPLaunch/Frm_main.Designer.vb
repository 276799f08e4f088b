<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_main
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_main))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Bt_contact = New System.Windows.Forms.Button()
        Me.Bt_term = New System.Windows.Forms.Button()
        Me.Bt_edit = New System.Windows.Forms.Button()
        Me.Bt_setup = New System.Windows.Forms.Button()
        Me.Bt_close = New System.Windows.Forms.Button()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.MaximumSize = New System.Drawing.Size(600, 272)
        Me.PictureBox1.MinimumSize = New System.Drawing.Size(600, 272)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(600, 272)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Bt_contact
        '
        Me.Bt_contact.BackColor = System.Drawing.Color.Transparent
        Me.Bt_contact.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_contact.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_contact.Location = New System.Drawing.Point(485, 122)
        Me.Bt_contact.Name = "Bt_contact"
        Me.Bt_contact.Size = New System.Drawing.Size(88, 30)
        Me.Bt_contact.TabIndex = 10
        Me.Bt_contact.Text = "Contact"
        Me.Bt_contact.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Bt_contact.UseVisualStyleBackColor = False
        Me.Bt_contact.Visible = False
        '
        'Bt_term
        '
        Me.Bt_term.BackColor = System.Drawing.Color.Transparent
        Me.Bt_term.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_term.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_term.Location = New System.Drawing.Point(485, 30)
        Me.Bt_term.Name = "Bt_term"
        Me.Bt_term.Size = New System.Drawing.Size(88, 30)
        Me.Bt_term.TabIndex = 6
        Me.Bt_term.Text = "BPTerm"
        Me.Bt_term.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Bt_term.UseVisualStyleBackColor = False
        '
        'Bt_edit
        '
        Me.Bt_edit.BackColor = System.Drawing.Color.Transparent
        Me.Bt_edit.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_edit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_edit.Location = New System.Drawing.Point(485, 76)
        Me.Bt_edit.Name = "Bt_edit"
        Me.Bt_edit.Size = New System.Drawing.Size(88, 30)
        Me.Bt_edit.TabIndex = 7
        Me.Bt_edit.Text = "BPEditor"
        Me.Bt_edit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Bt_edit.UseVisualStyleBackColor = False
        '
        'Bt_setup
        '
        Me.Bt_setup.BackColor = System.Drawing.Color.Transparent
        Me.Bt_setup.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_setup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_setup.Location = New System.Drawing.Point(360, 212)
        Me.Bt_setup.Name = "Bt_setup"
        Me.Bt_setup.Size = New System.Drawing.Size(213, 30)
        Me.Bt_setup.TabIndex = 8
        Me.Bt_setup.Text = "Setup VC++ 2015-2022 x86"
        Me.Bt_setup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Bt_setup.UseVisualStyleBackColor = False
        Me.Bt_setup.Visible = False
        '
        'Bt_close
        '
        Me.Bt_close.BackColor = System.Drawing.Color.Transparent
        Me.Bt_close.Font = New System.Drawing.Font("Cambria", 12.0!)
        Me.Bt_close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_close.Location = New System.Drawing.Point(485, 168)
        Me.Bt_close.Name = "Bt_close"
        Me.Bt_close.Size = New System.Drawing.Size(88, 30)
        Me.Bt_close.TabIndex = 9
        Me.Bt_close.Text = "Close"
        Me.Bt_close.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Bt_close.UseVisualStyleBackColor = False
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "BP Series"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Font = New System.Drawing.Font("Cambria", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(145, 114)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem1.Text = "BPTerm"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Image = CType(resources.GetObject("ToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem2.Text = "BPEditor"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Image = CType(resources.GetObject("ToolStripMenuItem3.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem3.Text = "Setup"
        Me.ToolStripMenuItem3.Visible = False
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Image = CType(resources.GetObject("ToolStripMenuItem4.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem4.Text = "Contact me"
        Me.ToolStripMenuItem4.Visible = False
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Image = CType(resources.GetObject("ToolStripMenuItem5.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(144, 22)
        Me.ToolStripMenuItem5.Text = "Exit"
        '
        'Frm_main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 272)
        Me.Controls.Add(Me.Bt_edit)
        Me.Controls.Add(Me.Bt_contact)
        Me.Controls.Add(Me.Bt_close)
        Me.Controls.Add(Me.Bt_term)
        Me.Controls.Add(Me.Bt_setup)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Frm_main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BP Series"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Bt_contact As Button
    Friend WithEvents Bt_term As Button
    Friend WithEvents Bt_edit As Button
    Friend WithEvents Bt_setup As Button
    Friend WithEvents Bt_close As Button
    Friend WithEvents NotifyIcon1 As NotifyIcon
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As ToolStripMenuItem
End Class
