''' <summary>
''' The combo boxes and the check box are the dialog's only state. Load fills them from My.Settings,
''' Default overwrites them, and only OK copies them to frm_Edit.Chart1 and saves them. Cancel
''' therefore discards every change, including one made by Default.
''' </summary>
Public Class Frm_ShowSetting

    Private Sub Form_ShowSetting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Manual start position makes the form use the Location assigned below instead of the
        ' default placement.
        StartPosition = FormStartPosition.Manual
        Dim mousepoint As New Point
        Dim s As Screen
        s = Screen.PrimaryScreen
        ' For a working area whose right edge is 1920 and a form 324 wide, X is (1920 - 324) / 2 =
        ' 798.
        mousepoint.X = (s.WorkingArea.Right - Width) / 2
        mousepoint.Y = (s.WorkingArea.Bottom - Height) / 2
        Location = mousepoint
        ' The settings are read after the form is positioned, on every Load, so reopening the
        ' dialog always shows the last saved values.
        LoadSetting()
    End Sub
    
    Private Sub LoadSetting()  '載入設定
        cb_press_color.Text = My.Settings.PressColor
        cb_single_color.Text = My.Settings.SingleColor
        cb_fitline_color.Text = My.Settings.FitLineColor
        cb_sk0_color.Text = My.Settings.SBPColor
        cb_sk1_color.Text = My.Settings.MBPColor

        cb_press_width.Text = My.Settings.PressWidth
        cb_single_width.Text = My.Settings.SingleWidth
        cb_fitLine_width.Text = My.Settings.FitLineWidth
        cb_sk0_width.Text = My.Settings.SBPWidth
        cb_sk1_width.Text = My.Settings.MBPWidth
        cb_gridline.Checked = My.Settings.GridLineShow

    End Sub

    
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click  '設定按鈕
        
        '立即套用設定
        frm_Edit.Chart1.Series("Pressure").Color = Color.FromName(cb_press_color.Text)
        ' The Wave row drives series "HR", the SBP row drives "Sk0" and the MBP row drives "Sk1".
        ' Renaming a chart series means changing these names too.
        frm_Edit.Chart1.Series("HR").Color = Color.FromName(cb_single_color.Text)
        frm_Edit.Chart1.Series("FitLine").Color = Color.FromName(cb_fitline_color.Text)
        frm_Edit.Chart1.Series("Sk0").Color = Color.FromName(cb_sk0_color.Text)
        frm_Edit.Chart1.Series("Sk1").Color = Color.FromName(cb_sk1_color.Text)

        ' The width text is converted implicitly to BorderWidth's integer, so the item "3" draws a
        ' three-pixel line.
        frm_Edit.Chart1.Series("Pressure").BorderWidth = cb_press_width.Text
        frm_Edit.Chart1.Series("HR").BorderWidth = cb_single_width.Text
        frm_Edit.Chart1.Series("FitLine").BorderWidth = cb_fitLine_width.Text
        frm_Edit.Chart1.Series("Sk0").BorderWidth = cb_sk0_width.Text
        frm_Edit.Chart1.Series("Sk1").BorderWidth = cb_sk1_width.Text

        ' One check box controls the major grid on both axes of ChartArea1.
        If cb_gridline.Checked = True Then
            frm_Edit.Chart1.ChartAreas("ChartArea1").AxisX.MajorGrid.Enabled = True
            frm_Edit.Chart1.ChartAreas("ChartArea1").AxisY.MajorGrid.Enabled = True
        Else
            frm_Edit.Chart1.ChartAreas("ChartArea1").AxisX.MajorGrid.Enabled = False
            frm_Edit.Chart1.ChartAreas("ChartArea1").AxisY.MajorGrid.Enabled = False
        End If

       '寫入設定檔
        My.Settings.PressColor = cb_press_color.Text
        My.Settings.SingleColor = cb_single_color.Text
        My.Settings.FitLineColor = cb_fitline_color.Text
        My.Settings.SBPColor = cb_sk0_color.Text
        My.Settings.MBPColor = cb_sk1_color.Text

        My.Settings.PressWidth = cb_press_width.Text
        My.Settings.SingleWidth = cb_single_width.Text
        My.Settings.FitLineWidth = cb_fitLine_width.Text
        My.Settings.SBPWidth = cb_sk0_width.Text
        My.Settings.MBPWidth = cb_sk1_width.Text
        My.Settings.GridLineShow = cb_gridline.Checked
        ' Saving after the chart is updated lets the next LoadSetting show the values just
        ' applied.
        My.Settings.Save()
        Me.Close()
    End Sub

    
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click  '取消按鈕
        Me.Close()
    End Sub

    
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click  '預設按鈕
        ' Each Color.Name gives text such as "Black" that matches an item in the drop-down list,
        ' so the default is selected there.
        cb_press_color.Text = Color.Black.Name
        cb_single_color.Text = Color.Blue.Name
        cb_fitline_color.Text = Color.Blue.Name
        cb_sk0_color.Text = Color.Red.Name
        cb_sk1_color.Text = Color.Purple.Name
        cb_press_width.Text = CStr(1)
        cb_single_width.Text = CStr(1)
        cb_fitLine_width.Text = CStr(1)
        cb_sk0_width.Text = CStr(2)
        cb_sk1_width.Text = CStr(2)
        cb_gridline.Checked = True
    End Sub
End Class
