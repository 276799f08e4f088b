Imports System.IO

Public Class FileHeaderComparer
    ' Compares file headers and returns the count and positions (line numbers) of different bytes
    Public Shared Function CompareFileHeaders(filePath1 As String, filePath2 As String, ByRef bytes1() As Byte, ByRef bytes2() As Byte, Optional compareSize As Integer = 928) As Integer()
        Dim differentBytesPositions As New List(Of Integer)()

        Try
            ' Ensure both files exist
            If Not File.Exists(filePath1) OrElse Not File.Exists(filePath2) Then
                Throw New FileNotFoundException("Error! File is not Exists!")
            End If

            ' Get file information to check size
            Dim fileInfo1 As New FileInfo(filePath1)
            Dim fileInfo2 As New FileInfo(filePath2)

            ' If the files are of different lengths, directly return different positions
            If fileInfo1.Length <> fileInfo2.Length Then
                For i As Integer = 0 To Math.Min(compareSize - 1, Math.Min(fileInfo1.Length, fileInfo2.Length) - 1)
                    differentBytesPositions.Add(i)
                Next

                Dim maxLength As Integer = Math.Max(fileInfo1.Length, fileInfo2.Length)
                For i As Integer = Math.Min(compareSize, Math.Min(fileInfo1.Length, fileInfo2.Length)) To compareSize - 1
                    If i < maxLength Then differentBytesPositions.Add(i)
                Next

                Return differentBytesPositions.ToArray()
            Else
                ' Load 'compareSize' bytes from both files for the comparison if they are of the same length
                bytes1 = ReadFileBytes(filePath1, compareSize)
                bytes2 = ReadFileBytes(filePath2, compareSize)

                ' Compare byte arrays
                For i As Integer = 0 To bytes1.Length - 1
                    If bytes1(i) <> bytes2(i) Then
                        differentBytesPositions.Add(i)
                    End If
                Next
            End If

        Catch ex As Exception
            ' Handle any errors (e.g., file access issues)
            Console.WriteLine("Error: " & ex.Message)
            Return Nothing
        End Try

        ' Return the array of positions of different bytes
        Return differentBytesPositions.ToArray()
    End Function

    ' Helper function to read up to 'maxBytes' from a file
    Private Shared Function ReadFileBytes(ByVal filePath As String, ByVal maxBytes As Integer) As Byte()
        Dim bytesRead As Integer
        Dim buffer As Byte() = New Byte(maxBytes - 1) {}

        Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read)
            bytesRead = fs.Read(buffer, 0, maxBytes)
            If bytesRead < maxBytes Then
                Dim result(bytesRead - 1) As Byte
                Array.Copy(buffer, result, bytesRead)
                Return result
            End If
        End Using

        Return buffer
    End Function
End Class
