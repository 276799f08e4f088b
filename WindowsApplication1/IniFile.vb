Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' A thin wrapper over the Win32 private-profile API, bound to the one INI path given to the
''' constructor. Every read and write goes straight to the file, with no caching in between.
''' </summary>
Public Class IniFile
    <DllImport("kernel32")> _
    Private Shared Function WritePrivateProfileString(ByVal section As String, _
                                                ByVal key As String, ByVal val As String, ByVal filePath As String) As Long
    End Function
    <DllImport("kernel32")> _
    Private Shared Function GetPrivateProfileString(ByVal section As String, _
                                                ByVal key As String, ByVal def As String, ByVal retVal As StringBuilder, _
                                                ByVal size As Integer, ByVal filePath As String) As Integer
    End Function
    Public filePath As String
    Public Sub New(ByVal iniPath As String)
        filePath = iniPath
    End Sub
    ''' <summary>
    ''' Win32 writes the value under [Section]. A Nothing value removes the key, and a Nothing Key
    ''' removes the whole section.
    ''' </summary>
    Public Sub [WriteIniValue](ByVal Section As String, ByVal Key As String, ByVal value As String)
        WritePrivateProfileString(Section, Key, value, filePath)
    End Sub
    ''' <summary>
    ''' The buffer holds 255 characters including the terminator, so at most 254 come back and
    ''' longer values are cut short. A missing file, section or key gives the default "". The count
    ''' returned into i is not used.
    ''' </summary>
    Public Function ReadIniValue(ByVal Section As String, ByVal Key As String) As String
        Dim temp As StringBuilder
        Dim i As Integer
        temp = New StringBuilder(255)
        i = GetPrivateProfileString(Section, Key, "", temp, 255, filePath)
        Return temp.ToString()
    End Function
End Class
