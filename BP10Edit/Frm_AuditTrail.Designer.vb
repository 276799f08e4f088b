<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_AuditTrail
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_AuditTrail))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.m_bt_Clear = New System.Windows.Forms.Button()
        Me.m_bt_Browse = New System.Windows.Forms.Button()
        Me.m_tb_TargetFilePath = New System.Windows.Forms.TextBox()
        Me.m_tb_CurrentFilePath = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.m_bt_Exoprt = New System.Windows.Forms.Button()
        Me.m_lv_DataDiff = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.m_bt_Clear)
        Me.GroupBox1.Controls.Add(Me.m_bt_Browse)
        Me.GroupBox1.Controls.Add(Me.m_tb_TargetFilePath)
        Me.GroupBox1.Controls.Add(Me.m_tb_CurrentFilePath)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Cambria", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(464, 119)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "File Names"
        '
        'm_bt_Clear
        '
        Me.m_bt_Clear.Location = New System.Drawing.Point(302, 79)
        Me.m_bt_Clear.Name = "m_bt_Clear"
        Me.m_bt_Clear.Size = New System.Drawing.Size(75, 23)
        Me.m_bt_Clear.TabIndex = 5
        Me.m_bt_Clear.Text = "Clear"
        Me.m_bt_Clear.UseVisualStyleBackColor = True
        '
        'm_bt_Browse
        '
        Me.m_bt_Browse.Location = New System.Drawing.Point(383, 79)
        Me.m_bt_Browse.Name = "m_bt_Browse"
        Me.m_bt_Browse.Size = New System.Drawing.Size(75, 23)
        Me.m_bt_Browse.TabIndex = 4
        Me.m_bt_Browse.Text = "Browse"
        Me.m_bt_Browse.UseVisualStyleBackColor = True
        '
        'm_tb_TargetFilePath
        '
        Me.m_tb_TargetFilePath.Enabled = False
        Me.m_tb_TargetFilePath.Location = New System.Drawing.Point(100, 51)
        Me.m_tb_TargetFilePath.Name = "m_tb_TargetFilePath"
        Me.m_tb_TargetFilePath.Size = New System.Drawing.Size(358, 24)
        Me.m_tb_TargetFilePath.TabIndex = 3
        '
        'm_tb_CurrentFilePath
        '
        Me.m_tb_CurrentFilePath.Enabled = False
        Me.m_tb_CurrentFilePath.Location = New System.Drawing.Point(100, 21)
        Me.m_tb_CurrentFilePath.Name = "m_tb_CurrentFilePath"
        Me.m_tb_CurrentFilePath.Size = New System.Drawing.Size(358, 24)
        Me.m_tb_CurrentFilePath.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Target File :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Souce File :"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.m_bt_Exoprt)
        Me.GroupBox2.Controls.Add(Me.m_lv_DataDiff)
        Me.GroupBox2.Font = New System.Drawing.Font("Cambria", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(13, 139)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(463, 273)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Data differences"
        '
        'm_bt_Exoprt
        '
        Me.m_bt_Exoprt.Location = New System.Drawing.Point(382, 242)
        Me.m_bt_Exoprt.Name = "m_bt_Exoprt"
        Me.m_bt_Exoprt.Size = New System.Drawing.Size(75, 23)
        Me.m_bt_Exoprt.TabIndex = 5
        Me.m_bt_Exoprt.Text = "Export"
        Me.m_bt_Exoprt.UseVisualStyleBackColor = True
        '
        'm_lv_DataDiff
        '
        Me.m_lv_DataDiff.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.m_lv_DataDiff.Font = New System.Drawing.Font("Cambria", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_lv_DataDiff.Location = New System.Drawing.Point(6, 21)
        Me.m_lv_DataDiff.Name = "m_lv_DataDiff"
        Me.m_lv_DataDiff.Size = New System.Drawing.Size(451, 215)
        Me.m_lv_DataDiff.TabIndex = 0
        Me.m_lv_DataDiff.UseCompatibleStateImageBehavior = False
        Me.m_lv_DataDiff.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Detail"
        Me.ColumnHeader1.Width = 149
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Souce File"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader2.Width = 149
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Target File"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader3.Width = 149
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Frm_AuditTrail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(488, 424)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(504, 463)
        Me.MinimumSize = New System.Drawing.Size(504, 463)
        Me.Name = "Frm_AuditTrail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AuditTrail"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents m_bt_Browse As System.Windows.Forms.Button
    Friend WithEvents m_tb_TargetFilePath As System.Windows.Forms.TextBox
    Friend WithEvents m_tb_CurrentFilePath As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents m_lv_DataDiff As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents m_bt_Clear As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents m_bt_Exoprt As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
