Imports System.Runtime.InteropServices '- need this for API stuff

Public Class MouseControl
    ' window point structure
    Public Structure POINT
        ''' <summary>
        ''' Two 32-bit Integers match the layout of the Win32 POINT, which lets GetCursorPos fill
        ''' this structure through ByRef.
        ''' </summary>
        Dim X As Integer
        Dim Y As Integer
    End Structure

    ' set cursor position
    <DllImport("user32.dll")>
    Public Shared Function SetCursorPos(ByVal X As Integer, ByVal Y As Integer) As Boolean
    End Function

    ' get cursor position
    <DllImport("user32.dll")>
    Public Shared Function GetCursorPos(ByRef lpPoint As POINT) As Boolean
    End Function

End Class
