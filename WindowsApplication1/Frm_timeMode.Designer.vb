<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_timeMode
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_timeMode))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.bt_add = New System.Windows.Forms.Button
        Me.cb_cycles = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cb_interval = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.listview_configuration = New System.Windows.Forms.ListView
        Me.col_sequ = New System.Windows.Forms.ColumnHeader
        Me.col_interval = New System.Windows.Forms.ColumnHeader
        Me.col_cycles = New System.Windows.Forms.ColumnHeader
        Me.Button1 = New System.Windows.Forms.Button
        Me.bt_clear = New System.Windows.Forms.Button
        Me.bt_import = New System.Windows.Forms.Button
        Me.bt_execute = New System.Windows.Forms.Button
        Me.bt_save = New System.Windows.Forms.Button
        Me.bt_cancle = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.bt_add)
        Me.GroupBox1.Controls.Add(Me.cb_cycles)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cb_interval)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(11, 15)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(453, 101)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Setting"
        '
        'bt_add
        '
        Me.bt_add.Location = New System.Drawing.Point(344, 19)
        Me.bt_add.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.bt_add.Name = "bt_add"
        Me.bt_add.Size = New System.Drawing.Size(100, 48)
        Me.bt_add.TabIndex = 3
        Me.bt_add.Text = "Add List"
        Me.bt_add.UseVisualStyleBackColor = True
        '
        'cb_cycles
        '
        Me.cb_cycles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_cycles.FormattingEnabled = True
        Me.cb_cycles.Items.AddRange(New Object() {"Loop", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "30", "60", "120", "150", "180", "210", "240"})
        Me.cb_cycles.Location = New System.Drawing.Point(160, 60)
        Me.cb_cycles.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cb_cycles.Name = "cb_cycles"
        Me.cb_cycles.Size = New System.Drawing.Size(88, 31)
        Me.cb_cycles.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 69)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 23)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Cycles :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(257, 30)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Min"
        '
        'cb_interval
        '
        Me.cb_interval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_interval.FormattingEnabled = True
        Me.cb_interval.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.cb_interval.Location = New System.Drawing.Point(160, 19)
        Me.cb_interval.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cb_interval.Name = "cb_interval"
        Me.cb_interval.Size = New System.Drawing.Size(88, 31)
        Me.cb_interval.TabIndex = 1
        Me.cb_interval.Tag = "1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 30)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(135, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Time Interval :"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.listview_configuration)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.bt_clear)
        Me.GroupBox2.Controls.Add(Me.bt_import)
        Me.GroupBox2.Controls.Add(Me.bt_execute)
        Me.GroupBox2.Controls.Add(Me.bt_save)
        Me.GroupBox2.Controls.Add(Me.bt_cancle)
        Me.GroupBox2.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(11, 124)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(453, 435)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Configuration"
        '
        'listview_configuration
        '
        Me.listview_configuration.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.listview_configuration.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.col_sequ, Me.col_interval, Me.col_cycles})
        Me.listview_configuration.FullRowSelect = True
        Me.listview_configuration.GridLines = True
        Me.listview_configuration.Location = New System.Drawing.Point(11, 22)
        Me.listview_configuration.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.listview_configuration.MultiSelect = False
        Me.listview_configuration.Name = "listview_configuration"
        Me.listview_configuration.Size = New System.Drawing.Size(324, 399)
        Me.listview_configuration.TabIndex = 10
        Me.listview_configuration.UseCompatibleStateImageBehavior = False
        Me.listview_configuration.View = System.Windows.Forms.View.Details
        '
        'col_sequ
        '
        Me.col_sequ.Text = "Stage"
        Me.col_sequ.Width = 62
        '
        'col_interval
        '
        Me.col_interval.Text = "Interval"
        Me.col_interval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.col_interval.Width = 80
        '
        'col_cycles
        '
        Me.col_cycles.Text = "Cycles"
        Me.col_cycles.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.col_cycles.Width = 80
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(344, 322)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 48)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Delete"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'bt_clear
        '
        Me.bt_clear.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_clear.Location = New System.Drawing.Point(345, 375)
        Me.bt_clear.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.bt_clear.Name = "bt_clear"
        Me.bt_clear.Size = New System.Drawing.Size(100, 48)
        Me.bt_clear.TabIndex = 8
        Me.bt_clear.Text = "Clear"
        Me.bt_clear.UseVisualStyleBackColor = True
        '
        'bt_import
        '
        Me.bt_import.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_import.Location = New System.Drawing.Point(344, 235)
        Me.bt_import.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.bt_import.Name = "bt_import"
        Me.bt_import.Size = New System.Drawing.Size(100, 48)
        Me.bt_import.TabIndex = 7
        Me.bt_import.Text = "Import"
        Me.bt_import.UseVisualStyleBackColor = True
        '
        'bt_execute
        '
        Me.bt_execute.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_execute.Location = New System.Drawing.Point(344, 22)
        Me.bt_execute.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.bt_execute.Name = "bt_execute"
        Me.bt_execute.Size = New System.Drawing.Size(100, 48)
        Me.bt_execute.TabIndex = 4
        Me.bt_execute.Text = "Execute"
        Me.bt_execute.UseVisualStyleBackColor = True
        '
        'bt_save
        '
        Me.bt_save.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_save.Location = New System.Drawing.Point(344, 180)
        Me.bt_save.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.bt_save.Name = "bt_save"
        Me.bt_save.Size = New System.Drawing.Size(100, 48)
        Me.bt_save.TabIndex = 6
        Me.bt_save.Text = "Save"
        Me.bt_save.UseVisualStyleBackColor = True
        '
        'bt_cancle
        '
        Me.bt_cancle.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_cancle.Location = New System.Drawing.Point(344, 78)
        Me.bt_cancle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.bt_cancle.Name = "bt_cancle"
        Me.bt_cancle.Size = New System.Drawing.Size(100, 48)
        Me.bt_cancle.TabIndex = 5
        Me.bt_cancle.Text = "Cancel"
        Me.bt_cancle.UseVisualStyleBackColor = True
        '
        'Frm_timeMode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(468, 555)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximumSize = New System.Drawing.Size(486, 602)
        Me.MinimumSize = New System.Drawing.Size(486, 602)
        Me.Name = "Frm_timeMode"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " "
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents bt_add As System.Windows.Forms.Button
    Friend WithEvents cb_cycles As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cb_interval As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents bt_execute As System.Windows.Forms.Button
    Friend WithEvents bt_cancle As System.Windows.Forms.Button
    Friend WithEvents bt_save As System.Windows.Forms.Button
    Friend WithEvents bt_import As System.Windows.Forms.Button
    Friend WithEvents bt_clear As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents listview_configuration As System.Windows.Forms.ListView
    Friend WithEvents col_sequ As System.Windows.Forms.ColumnHeader
    Friend WithEvents col_interval As System.Windows.Forms.ColumnHeader
    Friend WithEvents col_cycles As System.Windows.Forms.ColumnHeader
End Class
