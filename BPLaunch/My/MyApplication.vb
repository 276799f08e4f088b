Namespace My
    Partial Friend Class MyApplication

        ''' <summary>
        ''' Because IsSingleInstance is set, a second launch raises this in the running instance,
        ''' which then brings its main window back.
        ''' </summary>
        Private Sub MyApplication_StartupNextInstance(sender As Object,
       e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            If MainForm IsNot Nothing Then
                ' 如果主窗口已最小化，将其恢复
                If MainForm.WindowState = FormWindowState.Minimized Then
                    ' Restoring before Show and Activate keeps the window from staying minimized
                    ' on the taskbar.
                    MainForm.WindowState = FormWindowState.Normal
                End If
                ' 显示并激活主窗口
                MainForm.Show()
                MainForm.BringToFront()
                MainForm.Activate()
                ' 确保窗口可见
                If Not MainForm.Visible Then
                    MainForm.Visible = True
                End If
                ' Only a main form of type Frm_main also gets ShowAndActivateForm, after the
                ' generic steps above.
                If TypeOf MainForm Is Frm_main Then
                    CType(MainForm, Frm_main).ShowAndActivateForm()  ' 使用统一的方法显示和激活窗体
                End If
            End If
        End Sub
    End Class

End Namespace
