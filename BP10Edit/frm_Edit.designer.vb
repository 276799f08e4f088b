Partial Class frm_Edit
    Inherits System.Windows.Forms.Form

    'NOTE: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Edit))
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Legend3 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Legend4 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Legend5 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series4 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series5 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series6 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend6 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenDirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveADToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FittingCurveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditIDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AuditTrailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AuditTrailToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReproducedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Open_ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Save_ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.VzoominToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.HzoominToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.AnA_ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.DBPOFF_ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.Fitting_ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.Info_ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tls_time = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tss_md5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tss_Info = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tss_version = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lb_dbp_unit = New System.Windows.Forms.Label()
        Me.lb_mbp_unit = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lb_type = New System.Windows.Forms.Label()
        Me.lb_no = New System.Windows.Forms.Label()
        Me.lb_press = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lb_sense = New System.Windows.Forms.Label()
        Me.lb_devtype = New System.Windows.Forms.Label()
        Me.lb_sbp = New System.Windows.Forms.Label()
        Me.lb_mdp = New System.Windows.Forms.Label()
        Me.lb_dbp = New System.Windows.Forms.Label()
        Me.lb_hr = New System.Windows.Forms.Label()
        Me.lb_err = New System.Windows.Forms.Label()
        Me.lb_mes = New System.Windows.Forms.Label()
        Me.lb_ddp = New System.Windows.Forms.Label()
        Me.lb_mbp = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Chart2 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.FileListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetailedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveFromListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveToRecycleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectALLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chart2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.AuditTrailToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.OpenDirToolStripMenuItem, Me.SaveADToolStripMenuItem, Me.SaveToolStripMenuItem, Me.PrintToolStripMenuItem, Me.PrintToolStripMenuItem1, Me.SettingToolStripMenuItem, Me.ExitToolStripMenuItem1})
        resources.ApplyResources(Me.FileToolStripMenuItem, "FileToolStripMenuItem")
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        '
        'OpenToolStripMenuItem
        '
        resources.ApplyResources(Me.OpenToolStripMenuItem, "OpenToolStripMenuItem")
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        '
        'OpenDirToolStripMenuItem
        '
        Me.OpenDirToolStripMenuItem.Name = "OpenDirToolStripMenuItem"
        resources.ApplyResources(Me.OpenDirToolStripMenuItem, "OpenDirToolStripMenuItem")
        '
        'SaveADToolStripMenuItem
        '
        resources.ApplyResources(Me.SaveADToolStripMenuItem, "SaveADToolStripMenuItem")
        Me.SaveADToolStripMenuItem.Name = "SaveADToolStripMenuItem"
        '
        'SaveToolStripMenuItem
        '
        resources.ApplyResources(Me.SaveToolStripMenuItem, "SaveToolStripMenuItem")
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        '
        'PrintToolStripMenuItem
        '
        resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        '
        'PrintToolStripMenuItem1
        '
        resources.ApplyResources(Me.PrintToolStripMenuItem1, "PrintToolStripMenuItem1")
        Me.PrintToolStripMenuItem1.Name = "PrintToolStripMenuItem1"
        '
        'SettingToolStripMenuItem
        '
        resources.ApplyResources(Me.SettingToolStripMenuItem, "SettingToolStripMenuItem")
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        '
        'ExitToolStripMenuItem1
        '
        resources.ApplyResources(Me.ExitToolStripMenuItem1, "ExitToolStripMenuItem1")
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AnaToolStripMenuItem, Me.DBPToolStripMenuItem, Me.FittingCurveToolStripMenuItem, Me.EditIDToolStripMenuItem})
        resources.ApplyResources(Me.EditToolStripMenuItem, "EditToolStripMenuItem")
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        '
        'AnaToolStripMenuItem
        '
        resources.ApplyResources(Me.AnaToolStripMenuItem, "AnaToolStripMenuItem")
        Me.AnaToolStripMenuItem.Name = "AnaToolStripMenuItem"
        '
        'DBPToolStripMenuItem
        '
        resources.ApplyResources(Me.DBPToolStripMenuItem, "DBPToolStripMenuItem")
        Me.DBPToolStripMenuItem.Name = "DBPToolStripMenuItem"
        '
        'FittingCurveToolStripMenuItem
        '
        resources.ApplyResources(Me.FittingCurveToolStripMenuItem, "FittingCurveToolStripMenuItem")
        Me.FittingCurveToolStripMenuItem.Name = "FittingCurveToolStripMenuItem"
        '
        'EditIDToolStripMenuItem
        '
        resources.ApplyResources(Me.EditIDToolStripMenuItem, "EditIDToolStripMenuItem")
        Me.EditIDToolStripMenuItem.Name = "EditIDToolStripMenuItem"
        '
        'AuditTrailToolStripMenuItem
        '
        Me.AuditTrailToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AuditTrailToolStripMenuItem1, Me.ReproducedToolStripMenuItem})
        resources.ApplyResources(Me.AuditTrailToolStripMenuItem, "AuditTrailToolStripMenuItem")
        Me.AuditTrailToolStripMenuItem.Name = "AuditTrailToolStripMenuItem"
        '
        'AuditTrailToolStripMenuItem1
        '
        resources.ApplyResources(Me.AuditTrailToolStripMenuItem1, "AuditTrailToolStripMenuItem1")
        Me.AuditTrailToolStripMenuItem1.Name = "AuditTrailToolStripMenuItem1"
        '
        'ReproducedToolStripMenuItem
        '
        resources.ApplyResources(Me.ReproducedToolStripMenuItem, "ReproducedToolStripMenuItem")
        Me.ReproducedToolStripMenuItem.Name = "ReproducedToolStripMenuItem"
        '
        'AboutToolStripMenuItem
        '
        resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Open_ToolStripButton1, Me.ToolStripSeparator1, Me.Save_ToolStripButton2, Me.ToolStripSeparator2, Me.VzoominToolStripButton3, Me.ToolStripSeparator3, Me.HzoominToolStripButton6, Me.ToolStripSeparator6, Me.AnA_ToolStripButton5, Me.DBPOFF_ToolStripButton10, Me.ToolStripSeparator8, Me.Fitting_ToolStripButton9, Me.ToolStripSeparator5, Me.ToolStripSeparator9, Me.Info_ToolStripButton8})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'Open_ToolStripButton1
        '
        Me.Open_ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.Open_ToolStripButton1, "Open_ToolStripButton1")
        Me.Open_ToolStripButton1.Name = "Open_ToolStripButton1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'Save_ToolStripButton2
        '
        Me.Save_ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.Save_ToolStripButton2, "Save_ToolStripButton2")
        Me.Save_ToolStripButton2.Name = "Save_ToolStripButton2"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'VzoominToolStripButton3
        '
        Me.VzoominToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.VzoominToolStripButton3, "VzoominToolStripButton3")
        Me.VzoominToolStripButton3.Name = "VzoominToolStripButton3"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'HzoominToolStripButton6
        '
        Me.HzoominToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.HzoominToolStripButton6, "HzoominToolStripButton6")
        Me.HzoominToolStripButton6.Name = "HzoominToolStripButton6"
        Me.HzoominToolStripButton6.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'AnA_ToolStripButton5
        '
        Me.AnA_ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.AnA_ToolStripButton5, "AnA_ToolStripButton5")
        Me.AnA_ToolStripButton5.Name = "AnA_ToolStripButton5"
        '
        'DBPOFF_ToolStripButton10
        '
        Me.DBPOFF_ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.DBPOFF_ToolStripButton10, "DBPOFF_ToolStripButton10")
        Me.DBPOFF_ToolStripButton10.Name = "DBPOFF_ToolStripButton10"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'Fitting_ToolStripButton9
        '
        Me.Fitting_ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.Fitting_ToolStripButton9, "Fitting_ToolStripButton9")
        Me.Fitting_ToolStripButton9.Name = "Fitting_ToolStripButton9"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'Info_ToolStripButton8
        '
        Me.Info_ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.Info_ToolStripButton8, "Info_ToolStripButton8")
        Me.Info_ToolStripButton8.Name = "Info_ToolStripButton8"
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tls_time, Me.ToolStripStatusLabel3, Me.tss_md5, Me.ToolStripStatusLabel1, Me.tss_Info, Me.ToolStripStatusLabel2, Me.tss_version})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'tls_time
        '
        resources.ApplyResources(Me.tls_time, "tls_time")
        Me.tls_time.Name = "tls_time"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        resources.ApplyResources(Me.ToolStripStatusLabel3, "ToolStripStatusLabel3")
        '
        'tss_md5
        '
        resources.ApplyResources(Me.tss_md5, "tss_md5")
        Me.tss_md5.Name = "tss_md5"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        '
        'tss_Info
        '
        resources.ApplyResources(Me.tss_Info, "tss_Info")
        Me.tss_Info.Name = "tss_Info"
        Me.tss_Info.Spring = True
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        resources.ApplyResources(Me.ToolStripStatusLabel2, "ToolStripStatusLabel2")
        '
        'tss_version
        '
        resources.ApplyResources(Me.tss_version, "tss_version")
        Me.tss_version.Name = "tss_version"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lb_dbp_unit)
        Me.Panel1.Controls.Add(Me.lb_mbp_unit)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.lb_type)
        Me.Panel1.Controls.Add(Me.lb_no)
        Me.Panel1.Controls.Add(Me.lb_press)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.lb_sense)
        Me.Panel1.Controls.Add(Me.lb_devtype)
        Me.Panel1.Controls.Add(Me.lb_sbp)
        Me.Panel1.Controls.Add(Me.lb_mdp)
        Me.Panel1.Controls.Add(Me.lb_dbp)
        Me.Panel1.Controls.Add(Me.lb_hr)
        Me.Panel1.Controls.Add(Me.lb_err)
        Me.Panel1.Controls.Add(Me.lb_mes)
        Me.Panel1.Controls.Add(Me.lb_ddp)
        Me.Panel1.Controls.Add(Me.lb_mbp)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Name = "Panel1"
        '
        'lb_dbp_unit
        '
        resources.ApplyResources(Me.lb_dbp_unit, "lb_dbp_unit")
        Me.lb_dbp_unit.ForeColor = System.Drawing.SystemColors.WindowFrame
        Me.lb_dbp_unit.Name = "lb_dbp_unit"
        '
        'lb_mbp_unit
        '
        resources.ApplyResources(Me.lb_mbp_unit, "lb_mbp_unit")
        Me.lb_mbp_unit.ForeColor = System.Drawing.SystemColors.WindowFrame
        Me.lb_mbp_unit.Name = "lb_mbp_unit"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.SystemColors.WindowFrame
        Me.Label3.Name = "Label3"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.ForeColor = System.Drawing.SystemColors.WindowFrame
        Me.Label13.Name = "Label13"
        '
        'lb_type
        '
        Me.lb_type.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lb_type, "lb_type")
        Me.lb_type.Name = "lb_type"
        '
        'lb_no
        '
        Me.lb_no.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lb_no, "lb_no")
        Me.lb_no.Name = "lb_no"
        '
        'lb_press
        '
        Me.lb_press.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lb_press, "lb_press")
        Me.lb_press.Name = "lb_press"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'lb_sense
        '
        Me.lb_sense.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lb_sense, "lb_sense")
        Me.lb_sense.Name = "lb_sense"
        '
        'lb_devtype
        '
        resources.ApplyResources(Me.lb_devtype, "lb_devtype")
        Me.lb_devtype.Name = "lb_devtype"
        '
        'lb_sbp
        '
        Me.lb_sbp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lb_sbp, "lb_sbp")
        Me.lb_sbp.Name = "lb_sbp"
        '
        'lb_mdp
        '
        Me.lb_mdp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lb_mdp, "lb_mdp")
        Me.lb_mdp.Name = "lb_mdp"
        '
        'lb_dbp
        '
        Me.lb_dbp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lb_dbp, "lb_dbp")
        Me.lb_dbp.Name = "lb_dbp"
        '
        'lb_hr
        '
        Me.lb_hr.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.lb_hr, "lb_hr")
        Me.lb_hr.Name = "lb_hr"
        '
        'lb_err
        '
        resources.ApplyResources(Me.lb_err, "lb_err")
        Me.lb_err.ForeColor = System.Drawing.Color.Red
        Me.lb_err.Name = "lb_err"
        '
        'lb_mes
        '
        resources.ApplyResources(Me.lb_mes, "lb_mes")
        Me.lb_mes.Name = "lb_mes"
        '
        'lb_ddp
        '
        resources.ApplyResources(Me.lb_ddp, "lb_ddp")
        Me.lb_ddp.Name = "lb_ddp"
        '
        'lb_mbp
        '
        resources.ApplyResources(Me.lb_mbp, "lb_mbp")
        Me.lb_mbp.Name = "lb_mbp"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Chart1)
        Me.Panel2.Controls.Add(Me.Chart2)
        Me.Panel2.Name = "Panel2"
        '
        'Chart1
        '
        resources.ApplyResources(Me.Chart1, "Chart1")
        ChartArea1.AxisX.Crossing = -1.7976931348623157E+308R
        ChartArea1.AxisX.LabelStyle.Font = New System.Drawing.Font("Cambria", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ChartArea1.AxisX.LabelStyle.Interval = 2000.0R
        ChartArea1.AxisX.MajorGrid.Interval = 2000.0R
        ChartArea1.AxisX.MajorGrid.LineColor = System.Drawing.Color.Gainsboro
        ChartArea1.AxisX.MajorTickMark.Enabled = False
        ChartArea1.AxisX.MajorTickMark.Interval = 2000.0R
        ChartArea1.AxisX.MajorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartArea1.AxisX.Maximum = 8000.0R
        ChartArea1.AxisX.Minimum = 0.0R
        ChartArea1.AxisX.ScrollBar.BackColor = System.Drawing.SystemColors.Control
        ChartArea1.AxisX.TitleFont = New System.Drawing.Font("Cambria", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ChartArea1.AxisX2.Enabled = System.Windows.Forms.DataVisualization.Charting.AxisEnabled.[False]
        ChartArea1.AxisX2.LabelStyle.Enabled = False
        ChartArea1.AxisX2.LineWidth = 0
        ChartArea1.AxisX2.MajorGrid.Enabled = False
        ChartArea1.AxisX2.MajorTickMark.Enabled = False
        ChartArea1.AxisX2.Maximum = 16000.0R
        ChartArea1.AxisX2.Minimum = 0.0R
        ChartArea1.AxisX2.ScaleBreakStyle.Enabled = True
        ChartArea1.AxisX2.ScrollBar.BackColor = System.Drawing.Color.Red
        ChartArea1.AxisX2.ScrollBar.ButtonColor = System.Drawing.Color.Red
        ChartArea1.AxisX2.TitleForeColor = System.Drawing.Color.Empty
        ChartArea1.AxisY.IsLabelAutoFit = False
        ChartArea1.AxisY.LabelStyle.Font = New System.Drawing.Font("Cambria", 8.25!)
        ChartArea1.AxisY.LabelStyle.Interval = 100.0R
        ChartArea1.AxisY.MajorGrid.Interval = 100.0R
        ChartArea1.AxisY.MajorGrid.LineColor = System.Drawing.Color.Gainsboro
        ChartArea1.AxisY.MajorTickMark.Enabled = False
        ChartArea1.AxisY.MajorTickMark.Interval = 100.0R
        ChartArea1.AxisY.MajorTickMark.TickMarkStyle = System.Windows.Forms.DataVisualization.Charting.TickMarkStyle.AcrossAxis
        ChartArea1.AxisY.Maximum = 400.0R
        ChartArea1.AxisY.Minimum = -300.0R
        ChartArea1.AxisY.MinorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartArea1.AxisY2.LabelStyle.Enabled = False
        ChartArea1.AxisY2.LineWidth = 0
        ChartArea1.AxisY2.MajorGrid.Enabled = False
        ChartArea1.AxisY2.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.DashDot
        ChartArea1.AxisY2.MajorTickMark.Enabled = False
        ChartArea1.AxisY2.Maximum = 800.0R
        ChartArea1.AxisY2.Minimum = -200.0R
        ChartArea1.InnerPlotPosition.Auto = False
        ChartArea1.InnerPlotPosition.Height = 90.0!
        ChartArea1.InnerPlotPosition.Width = 92.0!
        ChartArea1.InnerPlotPosition.X = 5.0!
        ChartArea1.InnerPlotPosition.Y = 2.0!
        ChartArea1.Name = "ChartArea1"
        ChartArea1.Position.Auto = False
        ChartArea1.Position.Height = 95.0!
        ChartArea1.Position.Width = 100.0!
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.DockedToChartArea = "ChartArea1"
        Legend1.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend1.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend1.IsTextAutoFit = False
        Legend1.Name = "Legend1"
        Legend1.Position.Auto = False
        Legend1.Position.Height = 5.0!
        Legend1.Position.Width = 30.0!
        Legend1.Position.X = 3.0!
        Legend1.Position.Y = 95.0!
        Legend1.TitleBackColor = System.Drawing.Color.White
        Legend2.DockedToChartArea = "ChartArea1"
        Legend2.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend2.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend2.IsTextAutoFit = False
        Legend2.Name = "Legend2"
        Legend2.Position.Auto = False
        Legend2.Position.Height = 5.0!
        Legend2.Position.Width = 20.0!
        Legend2.Position.X = 30.0!
        Legend2.Position.Y = 95.0!
        Legend3.DockedToChartArea = "ChartArea1"
        Legend3.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend3.Enabled = False
        Legend3.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend3.IsTextAutoFit = False
        Legend3.Name = "Legend3"
        Legend3.Position.Auto = False
        Legend3.Position.Height = 5.0!
        Legend3.Position.Width = 20.0!
        Legend3.Position.X = 50.0!
        Legend3.Position.Y = 95.0!
        Legend4.DockedToChartArea = "ChartArea1"
        Legend4.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend4.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend4.IsTextAutoFit = False
        Legend4.Name = "Legend4"
        Legend4.Position.Auto = False
        Legend4.Position.Height = 5.0!
        Legend4.Position.Width = 20.0!
        Legend4.Position.X = 60.0!
        Legend4.Position.Y = 95.0!
        Legend5.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend5.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend5.IsTextAutoFit = False
        Legend5.Name = "Legend5"
        Legend5.Position.Auto = False
        Legend5.Position.Height = 5.0!
        Legend5.Position.Width = 15.0!
        Legend5.Position.X = 85.0!
        Legend5.Position.Y = 95.0!
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Legends.Add(Legend2)
        Me.Chart1.Legends.Add(Legend3)
        Me.Chart1.Legends.Add(Legend4)
        Me.Chart1.Legends.Add(Legend5)
        Me.Chart1.Name = "Chart1"
        Series1.BorderWidth = 0
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
        Series1.Color = System.Drawing.Color.Red
        Series1.Font = New System.Drawing.Font("Cambria", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Series1.LabelBorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot
        Series1.Legend = "Legend1"
        Series1.LegendText = "Pressure(mmHg)"
        Series1.Name = "Pressure"
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
        Series2.Color = System.Drawing.Color.Blue
        Series2.Legend = "Legend2"
        Series2.LegendText = "Wave(ms)"
        Series2.Name = "HR"
        Series2.YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Secondary
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
        Series3.Color = System.Drawing.Color.Brown
        Series3.Legend = "Legend3"
        Series3.Name = "FitLine"
        Series3.YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Secondary
        Series4.ChartArea = "ChartArea1"
        Series4.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
        Series4.Color = System.Drawing.Color.Blue
        Series4.Legend = "Legend4"
        Series4.LegendText = "SBP"
        Series4.Name = "Sk0"
        Series4.YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Secondary
        Series5.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        Series5.ChartArea = "ChartArea1"
        Series5.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
        Series5.Color = System.Drawing.Color.Red
        Series5.Legend = "Legend5"
        Series5.LegendText = "MBP"
        Series5.Name = "Sk1"
        Series5.YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Secondary
        Series6.ChartArea = "ChartArea1"
        Series6.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
        Series6.Color = System.Drawing.Color.Black
        Series6.IsVisibleInLegend = False
        Series6.Legend = "Legend1"
        Series6.Name = "VerticalLine"
        Series6.YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Secondary
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Series.Add(Series3)
        Me.Chart1.Series.Add(Series4)
        Me.Chart1.Series.Add(Series5)
        Me.Chart1.Series.Add(Series6)
        '
        'Chart2
        '
        resources.ApplyResources(Me.Chart2, "Chart2")
        ChartArea2.AxisX.Crossing = -1.7976931348623157E+308R
        ChartArea2.AxisX.LabelStyle.Enabled = False
        ChartArea2.AxisX.LineWidth = 0
        ChartArea2.AxisX.MajorGrid.Enabled = False
        ChartArea2.AxisX.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.DashDot
        ChartArea2.AxisX.MajorTickMark.Enabled = False
        ChartArea2.AxisX.Maximum = 16000.0R
        ChartArea2.AxisX.Minimum = 0.0R
        ChartArea2.AxisX2.MajorGrid.Enabled = False
        ChartArea2.AxisX2.MajorTickMark.Enabled = False
        ChartArea2.AxisY.LabelStyle.Enabled = False
        ChartArea2.AxisY.LineWidth = 0
        ChartArea2.AxisY.MajorGrid.Enabled = False
        ChartArea2.AxisY.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash
        ChartArea2.AxisY.MajorTickMark.Enabled = False
        ChartArea2.AxisY.Maximum = 500.0R
        ChartArea2.AxisY.Minimum = -300.0R
        ChartArea2.AxisY2.MajorGrid.Enabled = False
        ChartArea2.AxisY2.MajorTickMark.Enabled = False
        ChartArea2.InnerPlotPosition.Auto = False
        ChartArea2.InnerPlotPosition.Height = 90.0!
        ChartArea2.InnerPlotPosition.Width = 92.0!
        ChartArea2.InnerPlotPosition.X = 5.0!
        ChartArea2.InnerPlotPosition.Y = 2.0!
        ChartArea2.Name = "ChartArea1"
        ChartArea2.Position.Auto = False
        ChartArea2.Position.Height = 95.0!
        ChartArea2.Position.Width = 100.0!
        Me.Chart2.ChartAreas.Add(ChartArea2)
        Legend6.Name = "Legend1"
        Me.Chart2.Legends.Add(Legend6)
        Me.Chart2.Name = "Chart2"
        '
        'FileListView
        '
        resources.ApplyResources(Me.FileListView, "FileListView")
        Me.FileListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.FileListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.FileListView.Name = "FileListView"
        Me.FileListView.UseCompatibleStateImageBehavior = False
        Me.FileListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "*"
        Me.OpenFileDialog1.Multiselect = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToolStripMenuItem, Me.DeleteToolStripMenuItem1, Me.SelectALLToolStripMenuItem, Me.ClearToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DetailedToolStripMenuItem, Me.MeanToolStripMenuItem})
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        resources.ApplyResources(Me.ExportToolStripMenuItem, "ExportToolStripMenuItem")
        '
        'DetailedToolStripMenuItem
        '
        Me.DetailedToolStripMenuItem.Name = "DetailedToolStripMenuItem"
        resources.ApplyResources(Me.DetailedToolStripMenuItem, "DetailedToolStripMenuItem")
        '
        'MeanToolStripMenuItem
        '
        Me.MeanToolStripMenuItem.Name = "MeanToolStripMenuItem"
        resources.ApplyResources(Me.MeanToolStripMenuItem, "MeanToolStripMenuItem")
        '
        'DeleteToolStripMenuItem1
        '
        Me.DeleteToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RemoveFromListToolStripMenuItem, Me.MoveToRecycleToolStripMenuItem})
        Me.DeleteToolStripMenuItem1.Name = "DeleteToolStripMenuItem1"
        resources.ApplyResources(Me.DeleteToolStripMenuItem1, "DeleteToolStripMenuItem1")
        '
        'RemoveFromListToolStripMenuItem
        '
        Me.RemoveFromListToolStripMenuItem.Name = "RemoveFromListToolStripMenuItem"
        resources.ApplyResources(Me.RemoveFromListToolStripMenuItem, "RemoveFromListToolStripMenuItem")
        '
        'MoveToRecycleToolStripMenuItem
        '
        Me.MoveToRecycleToolStripMenuItem.Name = "MoveToRecycleToolStripMenuItem"
        resources.ApplyResources(Me.MoveToRecycleToolStripMenuItem, "MoveToRecycleToolStripMenuItem")
        '
        'SelectALLToolStripMenuItem
        '
        Me.SelectALLToolStripMenuItem.Name = "SelectALLToolStripMenuItem"
        resources.ApplyResources(Me.SelectALLToolStripMenuItem, "SelectALLToolStripMenuItem")
        '
        'ClearToolStripMenuItem
        '
        Me.ClearToolStripMenuItem.Name = "ClearToolStripMenuItem"
        resources.ApplyResources(Me.ClearToolStripMenuItem, "ClearToolStripMenuItem")
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintPreviewDialog1
        '
        resources.ApplyResources(Me.PrintPreviewDialog1, "PrintPreviewDialog1")
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.ShowIcon = False
        '
        'frm_Edit
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FileListView)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frm_Edit"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Chart2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
