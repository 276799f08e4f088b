Imports Microsoft.Win32

''' <summary>
''' Tells whether a Visual C++ runtime is registered, from the key its x86 setup writes.
''' </summary>
Public Class VCRedistCheck

    ''' <summary>
    ''' 2015 to 2022 share version 14.0; the 32-bit key lies under WOW6432Node on a 64-bit system.
    ''' </summary>
    Public Shared Function IsVCRedistInstalled(ByVal year As Integer) As Boolean
        If year < 2015 Or year > 2022 Then
            Return False
        End If
        For Each keyPath As String In {"SOFTWARE\WOW6432Node\Microsoft\VisualStudio\14.0\VC\Runtimes\x86", "SOFTWARE\Microsoft\VisualStudio\14.0\VC\Runtimes\x86"}
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(keyPath)
                If key IsNot Nothing AndAlso CInt(key.GetValue("Installed", 0)) = 1 Then
                    Return True
                End If
            End Using
        Next
        Return False
    End Function
End Class
