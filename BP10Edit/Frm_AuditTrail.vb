Imports System.Text
Imports System.IO

''' <summary>
''' Works on two paths: the open file's path, set on load, and a target file picked through Browse.
''' Browse first runs CompareFiles as a gate, then maps each differing header byte offset onto a
''' named row in m_lv_DataDiff. Export writes those rows out and Clear empties them.
''' </summary>
Public Class Frm_AuditTrail

    ''' <summary>
    ''' Compare the names and sizes of two files.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function CompareFiles(ByVal filePath1 As String, ByVal filePath2 As String) As ComparisonResult
        ' Both flags start False, so returning this unchanged reports both a name and a size
        ' mismatch.
        Dim result As New ComparisonResult()

        Dim fileExists1 As Boolean = File.Exists(filePath1)
        Dim fileExists2 As Boolean = File.Exists(filePath2)

        ' Check if both files exist.
        If Not fileExists1 OrElse Not fileExists2 Then
            ' If either file is missing, neither name nor size is checked, so Browse shows both
            ' warnings.
            result.NamesMatch = False
            result.SizesMatch = False
            Return result
        End If

        ' Compare file names
        Dim fileName1 As String = Path.GetFileNameWithoutExtension(filePath1)
        Dim fileName2 As String = Path.GetFileNameWithoutExtension(filePath2)
        ' Names match when either name without its extension contains the other, case-sensitively;
        ' for example, "Pump" and "Pump_copy" match, but "Pump" and "pump" do not.
        result.NamesMatch = fileName1.Contains(fileName2) OrElse fileName2.Contains(fileName1)

        ' Compare file sizes
        Dim fileInfo1 As New FileInfo(filePath1)
        Dim fileInfo2 As New FileInfo(filePath2)
        ' Only byte length is compared, not content. Equal length is what lets the header
        ' comparison index both arrays at the same offsets.
        result.SizesMatch = (fileInfo1.Length = fileInfo2.Length)

        Return result
    End Function


   
    Private Sub m_bt_Browse_Click(sender As Object, e As EventArgs) Handles m_bt_Browse.Click

        ' A cancelled dialog leaves the target and its rows as they are and compares nothing.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            m_tb_TargetFilePath.Text = ""
            m_lv_DataDiff.Items.Clear()

            ' The old target path and rows are cleared before the existence check, so a missing
            ' pick leaves the target side empty.
            If Not System.IO.File.Exists(OpenFileDialog1.FileName) Then
                MsgBox("File is not exit!")
                Return
            End If
            ' Only an existing file reaches this text box, and the box is disabled, so Browse is
            ' the only way to set it.
            m_tb_TargetFilePath.Text = OpenFileDialog1.FileName
        Else
            Return
        End If

        Dim result As ComparisonResult = CompareFiles(m_tb_CurrentFilePath.Text, m_tb_TargetFilePath.Text)
        ' A name mismatch only warns; the comparison still continues.
        If Not result.NamesMatch Then
            MsgBox("Two files may not originate from the same file!")
        End If

        ' A size mismatch clears the target path and skips the header comparison entirely.
        If Not result.SizesMatch Then
            MsgBox("The two files have different sizes and are not derived from the same file!")
            m_tb_TargetFilePath.Text = ""
        Else
            Dim array1 As Byte() = Nothing
            Dim array2 As Byte() = Nothing

            ' array1 and array2 go in empty. The indexing below relies on this call filling them
            ' with the two files' bytes and returning the offsets where they differ.
            Dim differences As Integer() = FileHeaderComparer.CompareFileHeaders(m_tb_CurrentFilePath.Text, m_tb_TargetFilePath.Text, array1, array2, 928)

            If differences IsNot Nothing Then
                If differences.Length = 0 Then
                    ' Identical headers add no rows, and this message goes to the console, not to
                    ' the user.
                    Console.WriteLine("There are no differences in the files!")
                Else
                    ' Each range test below covers one header field. ContainsItem keeps one row
                    ' per field, so if offsets 18, 19 and 20 all differ, the first field still
                    ' gets a single row.
                    For j As Integer = 0 To differences.Length - 1
                        If differences(j) >= 16 And differences(j) < 24 AndAlso ContainsItem(m_lv_DataDiff, diffStr(0)) = False Then
                            Dim lvitem1 As New ListViewItem(diffStr(0))
                            ' Eight bytes from offset 16 are decoded as ASCII, and bytes above 127
                            ' show as '?'.
                            lvitem1.SubItems.Add(Encoding.ASCII.GetString(array1, &H10, &H8))
                            lvitem1.SubItems.Add(Encoding.ASCII.GetString(array2, &H10, &H8))
                            m_lv_DataDiff.Items.Add(lvitem1)
                        End If

                        If differences(j) >= 24 And differences(j) < 32 AndAlso ContainsItem(m_lv_DataDiff, diffStr(1)) = False Then
                            Dim lvitem1 As New ListViewItem(diffStr(1))
                            lvitem1.SubItems.Add(Encoding.ASCII.GetString(array1, &H18, &H8))
                            lvitem1.SubItems.Add(Encoding.ASCII.GetString(array2, &H18, &H8))
                            m_lv_DataDiff.Items.Add(lvitem1)
                        End If

                        If differences(j) >= 32 And differences(j) < 40 AndAlso ContainsItem(m_lv_DataDiff, diffStr(2)) = False Then
                            Dim lvitem1 As New ListViewItem(diffStr(2))
                            lvitem1.SubItems.Add(Encoding.ASCII.GetString(array1, &H20, &H8))
                            lvitem1.SubItems.Add(Encoding.ASCII.GetString(array2, &H20, &H8))
                            m_lv_DataDiff.Items.Add(lvitem1)
                        End If

                        If differences(j) >= 40 And differences(j) < 48 AndAlso ContainsItem(m_lv_DataDiff, diffStr(3)) = False Then
                            Dim lvitem1 As New ListViewItem(diffStr(3))
                            lvitem1.SubItems.Add(Encoding.ASCII.GetString(array1, &H28, &H8))
                            lvitem1.SubItems.Add(Encoding.ASCII.GetString(array2, &H28, &H8))
                            m_lv_DataDiff.Items.Add(lvitem1)
                        End If

                        If differences(j) >= 48 And differences(j) < 80 AndAlso ContainsItem(m_lv_DataDiff, diffStr(4)) = False Then
                            Dim lvitem1 As New ListViewItem(diffStr(4))
                            ' This field spans 32 bytes, offsets 48 through 79.
                            lvitem1.SubItems.Add(Encoding.ASCII.GetString(array1, &H30, &H20))
                            lvitem1.SubItems.Add(Encoding.ASCII.GetString(array2, &H30, &H20))
                            m_lv_DataDiff.Items.Add(lvitem1)
                        End If

                        ' This is a single flag byte at offset 113: a value of 1 shows ON, and any
                        ' other value shows OFF.
                        If differences(j) = 113 AndAlso ContainsItem(m_lv_DataDiff, diffStr(5)) = False Then
                            Dim lvitem1 As New ListViewItem(diffStr(5))
                            If array1(&H71) = 1 Then
                                lvitem1.SubItems.Add("ON")
                            Else
                                lvitem1.SubItems.Add("OFF")
                            End If

                            If array2(&H71) = 1 Then
                                lvitem1.SubItems.Add("ON")
                            Else
                                lvitem1.SubItems.Add("OFF")
                            End If
                            m_lv_DataDiff.Items.Add(lvitem1)
                        End If

                        If differences(j) >= &H80 And differences(j) <= &H81 AndAlso ContainsItem(m_lv_DataDiff, diffStr(6)) = False Then
                            Dim lvitem1 As New ListViewItem(diffStr(6))
                            ' The two bytes at offsets 128 and 129 are read as one signed 16-bit
                            ' value in the machine's byte order, then passed to MD_dll.Hint for
                            ' display.
                            lvitem1.SubItems.Add(MD_dll.Hint(BitConverter.ToInt16(array1, &H80)))

                            lvitem1.SubItems.Add(MD_dll.Hint(BitConverter.ToInt16(array2, &H80)))
                            m_lv_DataDiff.Items.Add(lvitem1)
                        End If

                        ' Each 16-bit field is matched on either of its two byte offsets, so a
                        ' change in just the high byte still lists the field.
                        If differences(j) >= &H84 And differences(j) <= &H85 AndAlso ContainsItem(m_lv_DataDiff, diffStr(8)) = False Then
                            Dim lvitem1 As New ListViewItem(diffStr(8))
                            lvitem1.SubItems.Add(MD_dll.Hint(BitConverter.ToInt16(array1, &H84)))

                            lvitem1.SubItems.Add(MD_dll.Hint(BitConverter.ToInt16(array2, &H84)))
                            m_lv_DataDiff.Items.Add(lvitem1)
                        End If

                        If differences(j) >= &H82 And differences(j) <= &H83 AndAlso ContainsItem(m_lv_DataDiff, diffStr(7)) = False Then
                            Dim lvitem1 As New ListViewItem(diffStr(7))
                            lvitem1.SubItems.Add(MD_dll.Hint(BitConverter.ToInt16(array1, &H82)))

                            lvitem1.SubItems.Add(MD_dll.Hint(BitConverter.ToInt16(array2, &H82)))
                            m_lv_DataDiff.Items.Add(lvitem1)
                        End If

                        If differences(j) >= &HBE And differences(j) <= &HBF AndAlso ContainsItem(m_lv_DataDiff, diffStr(9)) = False Then
                            Dim lvitem1 As New ListViewItem(diffStr(9))
                            ' The raw 16-bit value is shown as a plain number, converted to text
                            ' for the sub-item.
                            lvitem1.SubItems.Add(BitConverter.ToInt16(array1, &HBE))

                            lvitem1.SubItems.Add(BitConverter.ToInt16(array2, &HBE))
                            m_lv_DataDiff.Items.Add(lvitem1)
                        End If

                        If differences(j) >= &HC0 And differences(j) <= &HC1 AndAlso ContainsItem(m_lv_DataDiff, diffStr(10)) = False Then
                            Dim lvitem1 As New ListViewItem(diffStr(10))
                            lvitem1.SubItems.Add(BitConverter.ToInt16(array1, &HC0))

                            lvitem1.SubItems.Add(BitConverter.ToInt16(array2, &HC0))
                            m_lv_DataDiff.Items.Add(lvitem1)
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    Private Sub Frm_AuditTrail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The source path comes from the editor's open file. Its text box is disabled, so the path
        ' is set only here.
        m_tb_CurrentFilePath.Text = frm_Edit.openFile._FilePath
        m_tb_TargetFilePath.Text = ""
        m_lv_DataDiff.Items.Clear()
    End Sub

    ''' <summary>
    ''' Holds the result of CompareFiles; both fields default to False.
    ''' </summary>
    Public Structure ComparisonResult
        Public NamesMatch As Boolean
        Public SizesMatch As Boolean
    End Structure

    ''' <summary>
    ''' Compare whether the item is in the list.
    ''' </summary>
    ''' <remarks></remarks>
    Function ContainsItem(listView As ListView, itemText As String) As Boolean
        ' A linear scan that compares only the first-column text, exactly and case-sensitively.
        For Each item As ListViewItem In listView.Items
            If item.Text = itemText Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Export to the csv file
    ''' </summary>
    ''' <remarks></remarks>
    Function ExportListViewToCSV(listView As ListView, filePath As String) As Boolean
        ' Any exception, such as a locked or read-only path, is caught and returned as False,
        ' which the Export button turns into a failure message.
        Try
            ' Check the number of columns in the ListView.
            If listView.Columns.Count = 0 Then
                ' The designer gives the list three columns, so this check fires only if those
                ' columns are removed. An empty item list still exports the header row.
                MessageBox.Show("ListView has no Item！", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' Create a StringBuilder to store the CSV content.
            Dim stringBuilder As New StringBuilder()

            ' Add the column header (column name).
            Dim columnHeaders As New List(Of String)()
            For Each column As ColumnHeader In listView.Columns
                ' Each field is wrapped in double quotes, so commas inside values do not split
                ' cells.
                columnHeaders.Add("""" & column.Text & """")
            Next
            stringBuilder.AppendLine(String.Join(",", columnHeaders.ToArray()))

            ' Add each row of data.
            For Each item As ListViewItem In listView.Items
                Dim rowData As New List(Of String)()
                rowData.Add("""" & item.Text & """") ' 第一个子项
                For i As Integer = 1 To listView.Columns.Count - 1
                    ' Rows with fewer sub-items than columns are padded with empty quoted cells,
                    ' which keeps every line at the full column count.
                    Dim subItemText As String = If(i < item.SubItems.Count, item.SubItems(i).Text, "")
                    rowData.Add("""" & subItemText.Replace("""", """""") & """")
                Next
                stringBuilder.AppendLine(String.Join(",", rowData.ToArray()))
            Next

            ' Save content to a file
            File.WriteAllText(filePath, stringBuilder.ToString(), Encoding.UTF8)

            ' An existing file at the path is overwritten, and the file is written as UTF-8 with a
            ' byte-order mark.
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function


    Private Sub m_bt_Exoprt_Click(sender As Object, e As EventArgs) Handles m_bt_Exoprt.Click
        ' The filter and default name are reset on every click, so a previously chosen name is not
        ' kept.
        SaveFileDialog1.Filter = "CSV File (*.csv)|*.csv"
        SaveFileDialog1.FileName = "AuditTrailFile.csv"
        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Export ListView to CSV file
            If ExportListViewToCSV(m_lv_DataDiff, SaveFileDialog1.FileName) Then
                MessageBox.Show("Export successful！", "prompt", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Export failed！", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Only the target side is reset; the source path set on load stays.
    ''' </summary>
    Private Sub m_bt_Clear_Click(sender As Object, e As EventArgs) Handles m_bt_Clear.Click
        m_tb_TargetFilePath.Text = ""
        m_lv_DataDiff.Items.Clear()
    End Sub

End Class
