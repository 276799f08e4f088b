Imports System.Reflection

''' <summary>
''' Drives the programs' forms as a user would: calls their handlers, answers the message boxes
''' and dialogs they open, and finds the tools they start.
''' </summary>
Public Module UI
    ''' <summary>Calls a handler or other member of a form by name, private ones included.</summary>
    Public Function [Call](target As Object, name As String, ParamArray args As Object()) As Object
        Dim m As MethodInfo = target.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).
            First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Try
            Return m.Invoke(target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>The texts of the message boxes that Answer closed.</summary>
    Public Messages As New List(Of String)

    ''' <summary>
    ''' Runs action while a timer closes each modal window that opens: a message box is answered
    ''' with the button whose text is reply (the first button when none matches) and its text
    ''' kept in Messages; any other window is handed to dialog.
    ''' </summary>
    Public Sub Answer(action As Action, Optional reply As String = "OK", Optional dialog As Action(Of Form) = Nothing)
        Dim seen As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                   If Not f.Modal OrElse Not f.Visible OrElse seen.Contains(f) Then Continue For
                                   seen.Add(f)
                                   If f.GetType().Name = "MessageBoxForm" Then
                                       Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                                       Dim buttons = AllControls(f).OfType(Of Button)().ToList()
                                       Dim b = If(buttons.FirstOrDefault(Function(x) x.Text.Replace("&", "") = reply), buttons.First())
                                       b.PerformClick()
                                   ElseIf dialog IsNot Nothing Then
                                       dialog(f)
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Stop()
            t.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' A dialog answer for Answer: types path into Mono's open or save file dialog (several quoted
    ''' paths for a multiple choice) or sets it in its folder dialog, and confirms, once the dialog
    ''' runs (message boxes it shows then get answered too).
    ''' </summary>
    Public Function Pick(path As String) As Action(Of Form)
        Return Sub(f) f.BeginInvoke(Sub()
                                        Dim owner = f.GetType().GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
                                        If TypeOf owner Is FolderBrowserDialog Then
                                            DirectCast(owner, FolderBrowserDialog).SelectedPath = path
                                        Else
                                            ' first into the file's folder: from a virtual folder (Desktop, where Mono starts when its last folder is gone) a typed path is not taken
                                            Dim view = GetType(FileDialog).GetField("mwfFileView", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner)
                                            view.GetType().GetMethod("ChangeDirectory", {GetType(Object), GetType(String)}).Invoke(view, {Nothing, IO.Path.GetDirectoryName(path.Split(""""c).First(Function(s) s.Trim() <> ""))})
                                            DirectCast(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(owner), ComboBox).Text = path
                                        End If
                                        AllControls(f).OfType(Of Button)().First(Function(b) {"OK", "Open", "Save"}.Contains(b.Text)).PerformClick()
                                    End Sub)
    End Function

    Public Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>Pumps the message loop for the given time.</summary>
    Public Sub Pump(milliseconds As Integer)
        Dim sw = Diagnostics.Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Pumps the message loop until condition holds (True) or the time is up (False).</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional milliseconds As Integer = 5000) As Boolean
        Dim sw = Diagnostics.Stopwatch.StartNew()
        While Not condition()
            If sw.ElapsedMilliseconds > milliseconds Then Return False
            Pump(20)
        End While
        Return True
    End Function

    ''' <summary>The running processes whose command line names exe (Mono runs each program as mono-sgen).</summary>
    Public Function Running(exe As String) As List(Of Process)
        Return Process.GetProcesses().Where(Function(p) CommandLine(p.Id).Contains(exe)).ToList()
    End Function

    Private Function CommandLine(pid As Integer) As String
        Try
            Return IO.File.ReadAllText("/proc/" & pid & "/cmdline")
        Catch ex As IO.IOException
            Return ""  ' the process has ended meanwhile
        End Try
    End Function
End Module
