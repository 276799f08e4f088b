' Tests the launcher window Frm_main by clicking its buttons and tray menu items, or by calling
' its private handlers through [Call], and then checking window visibility, the tray icon, the
' window position and the tools it starts. The constructor runs before each test and shows a new
' form, and Dispose kills every BPTerm10.exe or BP10Edit.exe process it finds, so no tool started
' by one test is still running in the next. Process checks go through Running, which matches on
' the process command line, and Started polls it until a tool appears.
Imports BPLaunch
Imports Microsoft.Win32

''' <summary>The launcher's jobs, run on its own window.</summary>
Public Class LauncherTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new class instance for each test, so each test gets its own form.
    ''' </summary>
    Private ReadOnly form As New Frm_main()

    Public Sub New()
        ' The launcher runs from the folder that holds both tools.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        form.Show()
        ' Gives the form 200 ms to handle its load and show messages before a test acts on it.
        Pump(200)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p In Running("BPTerm10.exe").Concat(Running("BP10Edit.exe"))
            p.Kill()
        Next
        form.Dispose()
    End Sub

    Private Function Started(exe As String) As Boolean
        ' Starting a tool is asynchronous, so this polls for up to 10000 ms, which is longer than
        ' WaitFor's default of 5000 ms.
        Return WaitFor(Function() Running(exe).Count > 0, 10000)
    End Function

    <Fact>
    Public Sub TerminalButtonAndTrayItemStartTheTerminal()
        [Call](form, "Bt_term_Click_1", form.Bt_term, EventArgs.Empty)
        Assert.True(Started("BPTerm10.exe"))
        ' Kills the first terminal so the next check can only pass if the tray item starts a new
        ' one.
        Running("BPTerm10.exe").ForEach(Sub(p) p.Kill())
        form.ToolStripMenuItem1.PerformClick()
        Assert.True(Started("BPTerm10.exe"))
    End Sub

    <Fact>
    Public Sub EditorButtonAndTrayItemStartTheEditor()
        form.Bt_edit.PerformClick()
        Assert.True(Started("BP10Edit.exe"))
        Running("BP10Edit.exe").ForEach(Sub(p) p.Kill())
        form.ToolStripMenuItem2.PerformClick()
        Assert.True(Started("BP10Edit.exe"))
    End Sub

    <Fact>
    Public Sub CloseHidesToTrayAndTheTrayIconRestores()
        form.Bt_close.PerformClick()
        Assert.False(form.Visible)
        Assert.True(form.NotifyIcon1.Visible)
        ' A right click must leave the window hidden, and only the left click below brings it back
        ' and hides the tray icon again.
        [Call](form, "NotifyIcon1_MouseClick", form.NotifyIcon1, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
        Assert.False(form.Visible)
        [Call](form, "NotifyIcon1_MouseClick", form.NotifyIcon1, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Assert.True(form.Visible)
        Assert.False(form.NotifyIcon1.Visible)
        form.Bt_close.PerformClick()
        ' Double-clicking the tray icon also brings the window back, in the Normal window state.
        [Call](form, "NotifyIcon1_DoubleClick", form.NotifyIcon1, EventArgs.Empty)
        Assert.True(form.Visible)
        Assert.Equal(FormWindowState.Normal, form.WindowState)
    End Sub

    <Fact>
    Public Sub DraggingThePictureMovesTheWindowWithinTheScreen()
        form.Location = New Point(100, 100)
        ' MouseDown at (50,50) and a move to (70,40) shift the window by (+20,-10), so (100,100)
        ' becomes (120,90).
        [Call](form, "PictureBox1_MouseDown", form.PictureBox1, New MouseEventArgs(MouseButtons.Left, 1, 50, 50, 0))
        [Call](form, "PictureBox1_MouseMove", form.PictureBox1, New MouseEventArgs(MouseButtons.Left, 0, 70, 40, 0))
        Assert.Equal(New Point(120, 90), form.Location)
        ' A move far off screen is clamped: x becomes 0 and y becomes the lowest working-area
        ' bottom of all screens minus the form height.
        [Call](form, "PictureBox1_MouseMove", form.PictureBox1, New MouseEventArgs(MouseButtons.Left, 0, -5000, 5000, 0))
        Dim area = Screen.AllScreens.Max(Function(s) s.WorkingArea.Bottom)
        Assert.Equal(New Point(0, area - form.Height), form.Location)
        [Call](form, "PictureBox1_MouseUp", form.PictureBox1, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        ' Once MouseUp has run, a move with no button pressed must leave the window where it is.
        [Call](form, "PictureBox1_MouseMove", form.PictureBox1, New MouseEventArgs(MouseButtons.None, 0, 500, 500, 0))
        Assert.Equal(New Point(0, area - form.Height), form.Location)
    End Sub

    <Fact>
    Public Sub TrayExitClosesAndEndsBothTools()
        form.Bt_edit.PerformClick()
        Assert.True(Started("BP10Edit.exe"))
        form.ToolStripMenuItem5.PerformClick()
        ' Pumps long enough for the close to finish, then accepts either a disposed form or a
        ' hidden one.
        Pump(500)
        Assert.True(form.IsDisposed Or Not form.Visible)
        Assert.Empty(Running("BP10Edit.exe"))
    End Sub

    <Fact>
    Public Sub SecondStartMessageBringsTheWindowBack()
        form.Bt_close.PerformClick()
        ' Message &H401 goes to the form's handle while the form is hidden, and WndProc is
        ' protected, so it is reached through [Call].
        Dim m = Message.Create(form.Handle, &H401, IntPtr.Zero, IntPtr.Zero)
        [Call](form, "WndProc", m)
        Assert.True(form.Visible)
        Assert.True(form.NotifyIcon1.Visible)
    End Sub

    <Fact>
    Public Sub SetupEntryRunsTheInstallerUnlessTheRuntimeIsRegistered()
        Assert.False(form.Bt_setup.Visible)
        Dim installer = IO.Path.Combine(Application.StartupPath, "VC_redist.x86.exe")
        Messages.Clear()
        ' No installer file exists in the startup folder yet, so the handler shows a message box,
        ' which Answer closes and records.
        Answer(Sub() [Call](form, "Bt_setup_Click", form.Bt_setup, EventArgs.Empty))
        Assert.Equal("File is not Exists!", Messages.Last())
        ' A shell script that exits with 0 serves as the installer and is made executable with
        ' chmod; after it runs, Bt_term is enabled and Bt_setup is hidden again.
        IO.File.WriteAllText(installer, "#!/bin/sh" & vbLf & "exit 0" & vbLf)
        Try
            Process.Start("chmod", "+x " & installer).WaitForExit()
            form.Bt_term.Enabled = False
            form.Bt_setup.Visible = True
            [Call](form, "Bt_setup_Click", form.Bt_setup, EventArgs.Empty)
            Assert.True(form.Bt_term.Enabled)
            Assert.False(form.Bt_setup.Visible)
        Finally
            IO.File.Delete(installer)
        End Try
        Const runtimeKey = "SOFTWARE\Microsoft\VisualStudio\14.0\VC\Runtimes\x86"
        ' With the registry value Installed = 1, the handler reports the runtime as installed
        ' instead of starting anything, and the Finally block removes the key again.
        Registry.LocalMachine.CreateSubKey(runtimeKey).SetValue("Installed", 1)
        Try
            Answer(Sub() [Call](form, "Bt_setup_Click", form.Bt_setup, EventArgs.Empty))
            Assert.Equal("VC++runtime environment has been Installed！", Messages.Last())
        Finally
            Registry.LocalMachine.DeleteSubKeyTree(runtimeKey)
        End Try
    End Sub
End Class
