Imports System.Text

Public Class Frm_timeMode
    ''' <summary>
    ''' Stage counter shared by the handlers. The add handler sets it to the current row count
    ''' before adding a row, the clear handler resets it to 0, and an import leaves it at the stage
    ''' number of the last imported row.
    ''' </summary>
    Public sequIndex As Integer = 0

    Private Sub bt_add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_add.Click
        Dim itemCount = listview_configuration.Items.Count
        ' The schedule holds at most 16 stages, so a 17th add is refused with a message.
        If itemCount >= 16 Then
            MsgBox("Canot Add List,Remove the last List!")
        Else
            ' The new row's stage number equals its zero-based row position. With two rows already
            ' listed, the new row is labelled 2.
            sequIndex = itemCount
            If itemCount = 0 Then
                ' Cycles index 0 is the "Loop" entry, passed as round 0, which FillListView shows
                ' as "Loop". Any other entry is converted with CInt, so a choice of "30" becomes
                ' 30.
                FillListView(sequIndex, Me.cb_interval.Text, If(Me.cb_cycles.SelectedIndex = 0, 0, CInt(Me.cb_cycles.Text)))
                sequIndex = sequIndex + 1
            ElseIf listview_configuration.Items(itemCount - 1).SubItems(2).Text = "Loop" Then
                MsgBox("Canot Add List,Remove the last List!")
            Else
                FillListView(sequIndex, Me.cb_interval.Text, If(Me.cb_cycles.SelectedIndex = 0, 0, CInt(Me.cb_cycles.Text)))
            End If

        End If
       
    End Sub
    ''' <summary>
    ''' Builds one three-column row: stage, interval in minutes, then either "Loop" when round is 0
    ''' or the cycle count. The caller's combo text reaches the Integer interval parameter through
    ''' implicit conversion.
    ''' </summary>
    Private Sub FillListView(ByVal sequ As Integer, ByVal interval As Integer, ByVal round As Integer)
        Dim item As ListViewItem = New ListViewItem(sequ)
        If round = 0 Then
            item.SubItems.Add(interval)
            item.SubItems.Add("Loop")
        Else
            item.SubItems.Add(interval)
            item.SubItems.Add(round)
        End If
        listview_configuration.Items.Add(item)
    End Sub

    Private Sub Frm_timeMode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Selecting the first entries gives both combos non-empty text before any add. This means
        ' CInt and the Integer conversion of the interval never see an empty string. The defaults
        ' are Loop and 1 minute.
        Me.cb_cycles.SelectedIndex = 0
        Me.cb_interval.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Button1 is created with Visible set to False, so this delete handler is not reachable from
    ''' the dialog as laid out.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If listview_configuration.SelectedItems.Count > 0 Then
            Dim intIndex As Integer = Me.listview_configuration.SelectedItems(0).Index
            Dim intTimeInterval As Integer = CInt(Me.listview_configuration.SelectedItems(0).SubItems(1).Text)
            Dim intRound As Integer
            If Me.listview_configuration.SelectedItems(0).SubItems(2).Text = "Loop" Then intRound = 0 Else intRound = CInt(Me.listview_configuration.SelectedItems(0).SubItems(2).Text)
            If intRound = 0 Then
            Else
                sequIndex = sequIndex - intTimeInterval * intRound
            End If

            Me.listview_configuration.Items.Remove(Me.listview_configuration.SelectedItems(0))
            If listview_configuration.Items.Count >= intIndex + 1 Then
                For i As Integer = intIndex + 1 To listview_configuration.Items.Count
                    Dim lv_item As ListViewItem = Me.listview_configuration.Items(i - 1)
                    lv_item.Text = CStr(CDbl(lv_item.Text) - (intTimeInterval * intRound))
                Next
            End If

        Else
            MsgBox("Please select the item to delete!")
        End If
    End Sub

    Private Sub listview_configuration_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub listview_configuration_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim p As Point = e.Location

        Dim item As ListViewItem = Me.listview_configuration.GetItemAt(p.X, p.Y)
        If Not (item Is Nothing) Then item.Checked = True
    End Sub

    Private Sub bt_clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_clear.Click
        ' The stage counter is reset together with the rows, so the next added stage starts at 0
        ' again.
        If listview_configuration.Items.Count > 0 Then listview_configuration.Items.Clear() : sequIndex = 0
    End Sub

    Private Sub bt_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_save.Click
        Save_Setting()
    End Sub
    ''' <summary>
    ''' Serialises every row as "stage,interval,cycles;" and persists it in application settings.
    ''' For example, rows (0,1,5) and (1,2,Loop) become "0,1,5;1,2,Loop;".
    ''' </summary>
    Private Sub Save_Setting()
        Dim builder As StringBuilder = New StringBuilder()
        If listview_configuration.Items.Count > 0 Then
            For i As Integer = 0 To Me.listview_configuration.Items.Count - 1
                builder.Append(Me.listview_configuration.Items(i).SubItems(0).Text & "," & Me.listview_configuration.Items(i).SubItems(1).Text & "," & Me.listview_configuration.Items(i).SubItems(2).Text & ";")
            Next

        Else
            ' With an empty list, the previously saved configuration is left unchanged.
            MsgBox("Please configure the file first!")
            Return
        End If

        My.Settings.CONFIGURATION = builder.ToString()
        ' The assignment alone only changes the in-memory setting; Save writes it to the user
        ' settings store.
        My.Settings.Save()
    End Sub
    Private Sub SaveIni(ByVal str_path As String)
        Dim inif As IniFile
        inif = New IniFile(str_path)

        Dim builder As StringBuilder = New StringBuilder()
        If listview_configuration.Items.Count > 0 Then
            For i As Integer = 0 To Me.listview_configuration.Items.Count - 1
                builder.Append(Me.listview_configuration.Items(i).SubItems(0).Text & "," & Me.listview_configuration.Items(i).SubItems(1).Text & "," & Me.listview_configuration.Items(i).SubItems(2).Text & ";")
            Next

        Else
            MsgBox("Please configure the file first!")
            Return
        End If

        inif.WriteIniValue("OPTION", "CONFIGURATION", builder.ToString())

        inif = Nothing
    End Sub
    Private Sub bt_import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_import.Click
        Read_Setting()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the string written by Save_Setting. The list is cleared first, so an
    ''' empty stored value leaves the list empty after the message.
    ''' </summary>
    Private Sub Read_Setting()
        listview_configuration.Items.Clear()
        Dim str_result As String = My.Settings.CONFIGURATION
        If str_result = "" Then
            MsgBox("Configuration not Exist!")
            Return
        End If
        Dim total = str_result.Split(";").Length
        ' Every entry ends with ";", so splitting yields one trailing empty element; the loop
        ' stops before it. For "0,1,5;1,2,Loop;" the split has 3 parts, giving rows 0 and 1.
        For i As Integer = 0 To total - 2
            Dim lvItem As New ListViewItem(str_result.Split(";")(i).Split(",")(0))
            lvItem.SubItems.Add(str_result.Split(";")(i).Split(",")(1))
            lvItem.SubItems.Add(str_result.Split(";")(i).Split(",")(2))
            listview_configuration.Items.Add(lvItem)
            ' Each pass overwrites the counter, so it ends at the last row's stage number.
            sequIndex = str_result.Split(";")(i).Split(",")(0)
        Next
    End Sub

    Private Sub ReadIni(ByVal str_path As String)
        Dim inif As IniFile
        inif = New IniFile(str_path)
        Dim str_result As String = inif.ReadIniValue("OPTION", "CONFIGURATION")
        If str_result = "" Then
            MsgBox("Load Error!")
            Return
        Else
            listview_configuration.Items.Clear()
            Dim total = str_result.Split(";").Length
            For i As Integer = 0 To total - 2
                Dim lvItem As New ListViewItem(str_result.Split(";")(i).Split(",")(0))
                lvItem.SubItems.Add(str_result.Split(";")(i).Split(",")(1))
                lvItem.SubItems.Add(str_result.Split(";")(i).Split(",")(2))
                listview_configuration.Items.Add(lvItem)
                sequIndex = str_result.Split(";")(i).Split(",")(0)
            Next
        End If
    End Sub

    Private Sub bt_cancle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancle.Click
        Me.Close()
    End Sub

    Private Sub bt_execute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_execute.Click
        ' The schedule starts only while USBInit is true and the main window is not already
        ' running a timed schedule. Otherwise the click returns silently and the dialog stays
        ' open.
        If USBInit And frmMain.timeModeFlag = False Then
            If listview_configuration.Items.Count > 0 Then
                Dim arrLevel(10) As Integer
                Dim listArray As New StringBuilder


                If listview_configuration.Items.Count > 0 Then
                    For i As Integer = 0 To Me.listview_configuration.Items.Count - 1
                        ' The same "stage,interval,cycles;" text as the saved format is built
                        ' here, then parsed back into numeric arrays.
                        listArray.Append(Me.listview_configuration.Items(i).SubItems(0).Text & "," & Me.listview_configuration.Items(i).SubItems(1).Text & "," & Me.listview_configuration.Items(i).SubItems(2).Text & ";")
                    Next
                Else
                    MsgBox("Please configure the file first!")
                    Return
                End If
                ' ReDim takes an upper bound, so each array gets Count + 1 slots; GetTimeModeArray
                ' fills indices 0 to Count - 1.
                ReDim frmMain.timeMinuteArray(listview_configuration.Items.Count)
                ReDim frmMain.timeCyclesArray(listview_configuration.Items.Count)
                GetTimeModeArray(frmMain.timeMinuteArray, frmMain.timeCyclesArray, listArray.ToString())
                frmMain.timeStageCount = listview_configuration.Items.Count
                ' The schedule is handed to the main window: stage arrays and count, a start time,
                ' Timer3 enabled and the running flag set. The stage node begins at -1, before the
                ' first stage.
                frmMain.timeModeDate = Now()
                frmMain.Timer3.Enabled = True
                frmMain.timeModeFlag = True
                frmMain.lb_timeMode.Text = ""
                frmMain.lb_timeMode.Visible = True
                frmMain.timenode = -1
            Else
                MsgBox("Error!")
                Return
            End If
        Else
            Return
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Converts the serialised schedule into parallel arrays of minutes and cycles, one index per
    ''' stage. A Loop stage is stored as -1 cycles.
    ''' </summary>
    Private Sub GetTimeModeArray(ByRef arrMinute() As Integer, ByRef arrCycles() As Integer, ByVal arrayStr As String)
        Dim spliteString() As String = arrayStr.Split(";")
        Dim spliteString1() As String
        Dim str As String
        Dim i, j, UB1, UB2 As Integer
        UB1 = UBound(spliteString)
        ' The trailing ";" makes UB1 equal the stage count, so 0 to UB1 - 1 covers each stage
        ' once. For "0,1,Loop;", UB1 is 1, giving arrMinute(0) = 1 and arrCycles(0) = -1.
        For i = 0 To UB1 - 1
            spliteString1 = spliteString(i).Split(",")
            UB2 = UBound(spliteString1)
            str = ""
            For j = 0 To UB2
                str = str & spliteString1(j) & " "
            Next
            arrMinute(i) = spliteString1(1)
            ' Field 2 is either "Loop" or a cycle count; a count such as "5" is converted to the
            ' Integer 5 on assignment.
            arrCycles(i) = IIf(spliteString1(2) = "Loop", -1, spliteString1(2))
        Next
    End Sub

End Class
