Imports System.Security.Principal
Imports System.Runtime.InteropServices
''' <summary>
''' Borderless launcher form. The picture box handlers drag it around the screen, the buttons and
''' tray menu start the two tools or run the runtime installer, and hiding to the tray swaps the
''' window for the tray icon until a click or message restores it.
''' </summary>
Public Class Frm_main

#Region "define"

    Public netFrameworkFlag As Boolean = False
    ''' <summary>
    ''' Load reads this to choose between the terminal button being enabled with the setup entries
    ''' hidden, or the reverse.
    ''' </summary>
    Public VCRedistFlag As Boolean = False
    Private termProcess As Process = Nothing
    ''' <summary>
    ''' Set by a left press on the picture box and cleared on any release; MouseMove moves the form
    ''' only while it is True.
    ''' </summary>
    Private isDragging As Boolean = False
    Private startMousePosition As Point
    ''' <summary>
    ''' Picture box coordinates of the press. The picture box sits at (0,0) and moves with the form,
    ''' so the cursor's offset from this point on each move is exactly how far the form must follow.
    ''' </summary>
    Private dragStartPoint As Point

#End Region

#Region "VBlanks"
#End Region

#Region "Application interface processing"
    ' Dealing with MB messages sent by other processes
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' &H401 is WM_USER + 1, a private message id above the range reserved for system messages.
        If m.Msg = &H401 Then
            ' Handle messages that have been sent
            ShowAndActivateForm()
        End If
        ' The original message processing procedure continues to be called
        MyBase.WndProc(m)
    End Sub
    ' Display and activate the form
    Public Sub ShowAndActivateForm()
        ' WndProc already runs on the UI thread, but this method is Public, so a caller on another
        ' thread is marshalled synchronously through Invoke and the body runs only once, on the UI
        ' thread.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(AddressOf ShowAndActivateForm))
            Return
        End If
        ' Note that these operations are performed in the UI thread
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If

        If Not Me.Visible Then
            Me.Show()
        End If

        ' Raise the window to the front
        Me.BringToFront()

        ' Use Activate but wrap it with Topmost to handle the case where another window has focus
        Me.Activate()

        ' Remember whether the window is already topmost
        Dim wasTopMost As Boolean = Me.TopMost
        ' Turning TopMost on and back off pushes the window above others even while another
        ' application holds the foreground; a form that was already topmost is left topmost.
        If Not wasTopMost Then
            ' If the window is not topmost, temporarily set Topmost to ensure the window is visible
            Me.TopMost = True
        End If

        ' Set the input focus to ensure that the window gets the latest input
        Me.Focus()

        ' If Topmost was temporarily turned on before, turn it off again
        If Not wasTopMost Then
            Me.TopMost = False
        End If

        ' Make sure that the tray icon is displayed
        If NotifyIcon1 IsNot Nothing Then
            ' Unlike RestoreWindow, this path leaves the tray icon showing.
            NotifyIcon1.Visible = True
        End If
    End Sub


#End Region

#Region "HANDLE"


#End Region

    ''' <summary>
    ''' GetProcessesByName matches by name without ".exe", so every running copy of the tools is
    ''' killed, including ones not started by this launcher.
    ''' </summary>
    Private Sub Frm_main_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Kill the child processes
        For Each term In System.Diagnostics.Process.GetProcessesByName("BPTerm10")
            term.Kill()
        Next
        For Each editer In System.Diagnostics.Process.GetProcessesByName("BP10Edit")
            editer.Kill()
        Next
        ' Mono gives every program it runs the runtime's name, so there the command line names the tool.
        For Each tool In System.Diagnostics.Process.GetProcesses()
            Try
                If System.Text.RegularExpressions.Regex.IsMatch(System.IO.File.ReadAllText("/proc/" & tool.Id & "/cmdline"), "(BPTerm10|BP10Edit)\.exe") Then tool.Kill()
            Catch ex As System.IO.IOException
                ' No /proc (Windows), or the process has ended meanwhile.
            End Try
        Next
    End Sub

    Private Sub Frm_main_Load(sender As Object, e As EventArgs) Handles Me.Load
        VCRedistFlag = True

        If Me.VCRedistFlag Then
            Me.Bt_term.Enabled = True
            Me.Bt_setup.Visible = False
            Me.ToolStripMenuItem3.Visible = False
        Else
            Me.Bt_term.Enabled = False
            Me.Bt_setup.Visible = True
            Me.ToolStripMenuItem3.Visible = True
        End If

        Me.StartPosition = FormStartPosition.Manual
    End Sub

    ''' <summary>
    ''' Has no Handles clause; it is reached only from tray menu item 1. The on-form button runs
    ''' Bt_term_Click_1, which has the same body, so change both together.
    ''' </summary>
    Private Sub Bt_term_Click(sender As Object, e As EventArgs)

        Try
            Dim StartInfo As New ProcessStartInfo
            Dim P As New Process

            ' A bare file name is resolved by the shell from the working directory and search
            ' path, not from Application.StartupPath as Installer does; if it is not found, the
            ' exception is shown in a message box.
            StartInfo.FileName = "BPTerm10.exe"
            StartInfo.Arguments = ""
            P.StartInfo = StartInfo
            P.Start()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reached only from tray menu item 2; the on-form button runs Bt_edit_Click_1, which has the
    ''' same body.
    ''' </summary>
    Private Sub Bt_edit_Click(sender As Object, e As EventArgs)
        Try
            Dim StartInfo As New ProcessStartInfo
            Dim P As New Process

            StartInfo.FileName = "BP10Edit.exe"
            StartInfo.Arguments = ""
            P.StartInfo = StartInfo
            P.Start()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Bt_close_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown
        If e.Button = MouseButtons.Left Then
            isDragging = True
            dragStartPoint = e.Location
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        If isDragging Then

            Dim currentPosition As Point = e.Location
            ' Example: a press at (100,50) followed by a move to (110,45) gives a delta of
            ' (10,-5), so the form moves 10 right and 5 up and the cursor is again near (100,50)
            ' relative to the picture box.
            Dim delta As Point = currentPosition - CType(dragStartPoint, Size)
            Dim newFormLocation As Point = New Point(Me.Location.X + delta.X, Me.Location.Y + delta.Y)

            ' Checking Form Location is not out of Screen area
            Dim screenWidth As Integer = Screen.AllScreens.Max(Function(s) s.WorkingArea.Right)
            Dim screenHeight As Integer = Screen.AllScreens.Max(Function(s) s.WorkingArea.Bottom)
            newFormLocation.X = Math.Max(newFormLocation.X, 0)
            newFormLocation.Y = Math.Max(newFormLocation.Y, 0)
            newFormLocation.X = Math.Min(newFormLocation.X, screenWidth - Me.Width)
            newFormLocation.Y = Math.Min(newFormLocation.Y, screenHeight - Me.Height)
            Me.Location = newFormLocation
        End If
    End Sub

    ''' <summary>
    ''' Runs for any button, so a release always ends the drag and restores the cursor.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseUp
        isDragging = False
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Bt_term_Click_1(sender As Object, e As EventArgs) Handles Bt_term.Click
        Try
            Dim StartInfo As New ProcessStartInfo
            Dim P As New Process

            StartInfo.FileName = "BPTerm10.exe"
            StartInfo.Arguments = ""
            P.StartInfo = StartInfo
            P.Start()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Bt_edit_Click_1(sender As Object, e As EventArgs) Handles Bt_edit.Click
        Try
            Dim StartInfo As New ProcessStartInfo
            Dim P As New Process

            StartInfo.FileName = "BP10Edit.exe"
            StartInfo.Arguments = ""
            P.StartInfo = StartInfo
            P.Start()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The Close button only hides to the tray; the real exit is the tray Exit item, which goes
    ''' through FormClosing.
    ''' </summary>
    Private Sub Bt_close_Click_1(sender As Object, e As EventArgs) Handles Bt_close.Click
        Minimizetotray()
    End Sub




    Private Sub RestoreWindow()
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.NotifyIcon1.Visible = False
    End Sub

    ''' <summary>
    ''' A hidden form has no taskbar entry, so the tray icon is made visible as the only way back.
    ''' </summary>
    Private Sub Minimizetotray()
        Me.Hide()
        Me.WindowState = FormWindowState.Minimized
        Me.NotifyIcon1.Visible = True
    End Sub

    ''' <summary>
    ''' Runs an installer that sits beside the launcher's executable and blocks the UI thread until
    ''' it exits. Returns its exit code, or -1 if the file is missing or the launch throws; codes 0
    ''' and 3010 (success, restart required) enable the terminal button.
    ''' </summary>
    Private Function Installer(appName As String) As Integer

        Try

            Dim installFilePath As String = Application.StartupPath + "\" + appName
            If Not System.IO.File.Exists(installFilePath) Then
                MessageBox.Show("File is not Exists!")
                Return -1
            End If

            Dim psi = New ProcessStartInfo()
            psi.FileName = installFilePath
            psi.UseShellExecute = True
            psi.WindowStyle = ProcessWindowStyle.Normal

            Dim proc = Process.Start(psi)
            proc.WaitForExit()

            If proc.ExitCode = 0 Then
                Bt_term.Enabled = True

            ElseIf proc.ExitCode = 3010 Then
                Bt_term.Enabled = True

            End If
            Return proc.ExitCode
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return -1
        End Try


    End Function

    Private Sub TransparentGroupBox1_Enter(sender As Object, e As EventArgs)

    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs)

    End Sub

    Private Sub GroupBox1_Paint(sender As Object, e As PaintEventArgs)

    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

    End Sub

    ''' <summary>
    ''' A double click also raises MouseClick, so RestoreWindow can run twice; the repeated call
    ''' changes nothing more.
    ''' </summary>
    Private Sub NotifyIcon1_DoubleClick(sender As Object, e As EventArgs) Handles NotifyIcon1.DoubleClick
        RestoreWindow()
    End Sub

    Private Sub NotifyIcon1_MouseClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseClick
        ' Right clicks are left to the icon's context menu.
        If e.Button = MouseButtons.Left Then
            RestoreWindow()
        End If
    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        ' The sender is passed as Nothing; the handler does not read it.
        Bt_term_Click(Nothing, EventArgs.Empty)
    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Bt_edit_Click(Nothing, EventArgs.Empty)
    End Sub

    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        Bt_setup_Click(Nothing, EventArgs.Empty)
    End Sub

    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        Bt_contact_Click(Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Me.Close raises FormClosing, which kills the tools.
    ''' </summary>
    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        Me.Close()
    End Sub

    Private Sub Bt_contact_Click(sender As Object, e As EventArgs) Handles Bt_contact.Click
        Try

            ' With shell execute the string is handed to whichever handler the shell has
            ' registered for it.
            Dim psi As New ProcessStartInfo("www.vendor.example")
            psi.UseShellExecute = True
            Process.Start(psi)

        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    Private Sub Bt_setup_Click(sender As Object, e As EventArgs) Handles Bt_setup.Click
        ' If the check reports the runtime present, the installer is skipped and the setup entries
        ' stay as they are.
        If VCRedistCheck.IsVCRedistInstalled(2015) Then
            MsgBox("VC++runtime environment has been Installed！")
            Return
        End If

        Dim result = Installer("VC_redist.x86.exe")
        ' Any result other than -1 means the installer actually ran, whatever its exit code, so
        ' both setup entries are hidden even when the exit code is neither 0 nor 3010.
        If result <> -1 Then
            Bt_setup.Visible = False
            ToolStripMenuItem3.Visible = False
        End If
    End Sub
End Class
