Public Class frm_driver

    ''' <summary>
    ''' The download link works only while Frm_main.VCRedistFlag is False, so it stays disabled once
    ''' that flag is set.
    ''' </summary>
    Private Sub frm_driver_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If (Frm_main.VCRedistFlag) Then
            Me.LinkLabel1.Enabled = False
        Else
            Me.LinkLabel1.Enabled = True
        End If
        Me.StartPosition = FormStartPosition.Manual
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            ' With UseShellExecute set, the shell opens the address in the default browser; any
            ' failure shows the full exception text instead of propagating.
            Dim psi As New ProcessStartInfo("https://learn.microsoft.com/zh-cn/cpp/windows/latest-supported-vc-redist?view=msvc-170") With {.UseShellExecute = True}
            Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Try
            Dim psi As New ProcessStartInfo("https://www.microsoft.com/zh-cn/download/details.aspx?id=17718") With {.UseShellExecute = True}
            Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Despite its Offline Setup caption, this button only closes the warning window.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
