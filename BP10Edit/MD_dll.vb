Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices


''' <summary>
''' Module members are shared, so the public colour, scale and version fields below are single
''' mutable copies that every form reads and writes.
''' </summary>
Module MD_dll
    'ni tsuide no  def
    Public Const GAP As Short = 100
    Public Const MINY As Short = 500
    Public Const MAXY As Short = 1200
    Public Const MINX As Short = 500
    Public Const MAXX As Short = 4000

    Public Const Chart1YMIN As Short = -200
    Public Const Chart1YMAX As Short = 800

    Public Const CHART1SKL As Short = -100
    Public Const CHART1SKH As Short = 50


    Public Const COPYRIGHT = "BP-2010 Copyright 2010-2025 Milevan Biotechnology Co. Ltd."

    ''' <summary>
    ''' Groups one record's header text, the three pressures and an MD5 text so they can be passed
    ''' around as one value.
    ''' </summary>
    Public Structure PrintMessage
        Dim expDate As String
        Dim expTime As String
        Dim hr As Short
        Dim animalNo As String
        Dim studyNo As String
        Dim weight As String
        Dim sexag As String
        Dim sbp As Short
        Dim dbp As Short
        Dim mbp As Short
        Dim comment As String
        Dim sampling As String
        Dim devType As String
        Dim md5 As String
        ''' <summary>
        ''' This is a Boolean, while fillBpmf takes a Short, so it has to be converted before being
        ''' passed to the library.
        ''' </summary>
        Dim bpmf As Boolean
    End Structure

    ''' <summary>
    ''' These defaults hold until code elsewhere assigns new values, and any change is seen by every
    ''' caller at once.
    ''' </summary>
    Public backgroundColor As System.Drawing.Color = System.Drawing.Color.White
    Public abackgroundColor As System.Drawing.Color = System.Drawing.Color.LightGray
    Public scaleFactor As Double = 1
    Public Version As String = "2.0.0_250801"

    '---------------------------------------------------------------------------------------------

    Public diffStr() As String = {"Animal No.", "Study No.", "Weight", "Sex/Age", "Comment", "DBP ON/OFF", "SBP", "DBP", "MBP", "Sk0", "Sk1"}

    ''' <summary>
    ''' Field order and string marshalling mirror the Win32 SHFILEOPSTRUCT layout, because
    ''' SHFileOperation reads this structure through a pointer.
    ''' </summary>
    Private Structure SHFILEOPSTRUCT
        Public hWnd As IntPtr
        Public wFunc As UInteger
        <System.Runtime.InteropServices.MarshalAs(
           System.Runtime.InteropServices.UnmanagedType.LPWStr)>
        Public pFrom As String
        <System.Runtime.InteropServices.MarshalAs(
           System.Runtime.InteropServices.UnmanagedType.LPWStr)>
        Public pTo As String
        Public fFlags As UShort
        Public fAnyOperationsAborted As Boolean
        Public hNameMappings As IntPtr
        <System.Runtime.InteropServices.MarshalAs(
           System.Runtime.InteropServices.UnmanagedType.LPWStr)>
        Public lParam As String
    End Structure
    Private Const FO_DELETE As UInteger = &H3
    Private Const FOF_ALLOWUNDO As UShort = &H40
    Private Const FOF_NOCONFIRMATION As UShort = &H10
    Private Const FOF_SILENT As UShort = &H4
    <System.Runtime.InteropServices.DllImport(
       "shell32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
    Private Function SHFileOperation(
          ByRef lpFileOp As SHFILEOPSTRUCT) As Integer
    End Function

    Public Sub DeleteFileToRecycleBin(ByVal filePath As String)
        ' hWnd stays zero, so the Shell operation has no owner window.
        Dim fs As New SHFILEOPSTRUCT()
        fs.hWnd = IntPtr.Zero
        fs.wFunc = FO_DELETE
        ' pFrom is a list ended by two nulls: this adds one, and marshalling as LPWStr appends the
        ' second, so exactly one path is deleted.
        fs.pFrom = filePath + ControlChars.NullChar
        ' FOF_ALLOWUNDO is what sends the file to the Recycle Bin instead of deleting it outright.
        fs.fFlags = FOF_ALLOWUNDO Or FOF_NOCONFIRMATION Or FOF_SILENT
        Dim res As Integer = SHFileOperation(fs)
        ' SHFileOperation returns zero on success; any other value is turned into an exception
        ' that carries the code, so callers must catch it.
        If res <> 0 Then
            Throw New Exception(
                "Unable to move files to the Recycle Bin. " &
                    "Error code: " & res)
        End If
    End Sub

    '-----------------------fitting-------------------------------------------
    '---------------------------------------------------------------------
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub fillRaddArray(ByVal src() As Int16, ByVal size As Integer)
    End Sub
    ''' <summary>
    ''' The size argument goes with the array, so des must already hold at least size elements.
    ''' </summary>
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub getRadd(ByVal des() As Int16, size As Integer)
    End Sub
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Function bbb_() As Int16
    End Function


    ''' <summary>
    ''' No length is passed with adbf, so the array must already be as long as the library reads.
    ''' SetLastError lets Marshal.GetLastWin32Error be read right after this call.
    ''' </summary>
    <DllImport("CpranaLibrary.DLL", ExactSpelling:=True, CharSet:=CharSet.Auto, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub fillAdbufArray(ByVal adbf() As Int16, ByVal index As Int16)
    End Sub


    ''' <summary>
    ''' sbp, mbp and dbp are passed by reference and come back written in place.
    ''' </summary>
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub processData(ByRef sbp As Int16, ByRef mbp As Int16, ByRef dbp As Int16, ByRef fittingVals() As Int16, size As Integer)
    End Sub

    ''' <summary>
    ''' These calls take no arguments and return nothing, so they can only act on data already
    ''' handed to the library by the fill calls, with results read back through the get calls.
    ''' </summary>
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub adgust()
    End Sub
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub pana()
    End Sub
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub bpa1()
    End Sub
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub calcFitting()
    End Sub

    ''' <summary>
    ''' The E-suffixed entries have the same shape as their unsuffixed counterparts and are called
    ''' the same way.
    ''' </summary>
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub panaE()
    End Sub
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub bpa1E()
    End Sub
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub calcFittingE()
    End Sub


    ''' <summary>
    ''' Like the calls above, these have no arguments and work only on data held inside the library.
    ''' </summary>
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub CalcCureFitA()
    End Sub
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub CalcCureFitE()
    End Sub

    ''' <summary>
    ''' a must hold at least Size Short elements.
    ''' </summary>
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub getFittingArray(ByVal a() As Short, Size As Integer)
    End Sub

    ''' <summary>
    ''' Both values are passed by value. smt is also the second argument of exhrtrt.
    ''' </summary>
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub fillBcAndsmt(bc As Short, smt As Short)
    End Sub
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub fillBpmf(bpmf As Short)
    End Sub


    ''' <summary>
    ''' buf is passed by reference, so passing the first element of a byte array hands the native
    ''' code the address of the whole run of bytes.
    ''' </summary>
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub pack8(n As Int16, ByRef buf As Byte, src() As Int16)
    End Sub

    ''' <summary>
    ''' dest follows the same pattern with the first element of an Int16 array. srcStart is an
    ''' Int16, so offsets past 32767 cannot be expressed.
    ''' </summary>
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Function upack8x(ByRef dest As Int16, src As Byte(), continue_f As Int16, srcStart As Int16) As Int16
    End Function
    ''' <summary>
    ''' These take no input and return an Int16, so they report state left behind by earlier library
    ''' calls.
    ''' </summary>
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Function getErr() As Int16
    End Function
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Function getTestErr1() As Int16
    End Function
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Function getTestErr2() As Int16
    End Function
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Function getTestErr3() As Int16
    End Function
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Function getTestErr4() As Int16
    End Function
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Function getTestErr5() As Int16
    End Function
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Function getTestErr6() As Int16
    End Function

    ''' <summary>
    ''' Like fillAdbufArray, no size is passed, so adbf0 must be preallocated to the length the
    ''' library writes.
    ''' </summary>
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub getAdbuf0(ByVal adbf0() As Int16)
    End Sub


    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Function setCondition() As Int16
    End Function
    ''' <summary>
    ''' Takes an Int16 code and returns an Int16.
    ''' </summary>
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Function EEr_check(err As Int16) As Int16
    End Function

    '---------------------new 20093-------------------------------
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Sub getSMD(ByRef sk0 As Short, ByRef sk1 As Short, ByRef rrz As Short)
    End Sub

    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Function Hint(x As Int16) As Int16
    End Function
    'max
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Function exmn4(a As Int16, b As Int16, c As Int16, d As Int16) As Int16
    End Function
    ''' <summary>
    ''' The radd array is an Int16 array like those passed to fillRaddArray and getRadd. gethrtrt
    ''' below takes no input and returns an Int16.
    ''' </summary>
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Function exhrtrt(radd() As Int16, smt As Int16) As Int16
    End Function
    <DllImport("CpranaLibrary.dll", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)>
    Public Function gethrtrt() As Int16
    End Function
    '------------------------------------------------------------------------------


    Public Sub copy_strTobytes(ByVal str As String, ByRef b() As Byte, b_start_pos As Integer, lim_len As Integer)

        Dim b2() As Byte
        b2 = System.Text.Encoding.ASCII.GetBytes(str)

        Dim slen As Integer
        slen = b2.Length
        ' Writes exactly lim_len bytes starting at b_start_pos. Longer strings are cut off and
        ' shorter ones are padded with zeros: for example, "AB" with lim_len 4 gives 41 42 00 00.
        ' b must have at least b_start_pos + lim_len elements. ASCII encoding yields one byte per
        ' character, but one for a surrogate pair, so slen is the length of b2.
        For i As Integer = 0 To lim_len - 1

            If i < slen Then
                b(b_start_pos + i) = b2(i)
            Else
                b(b_start_pos + i) = 0
            End If

        Next

    End Sub


    ''' <summary>
    ''' Returns the MD5 of the bytes as 32 lowercase hex characters. If the input is Nothing, it
    ''' shows a message box and returns the text "Error!" instead.
    ''' </summary>
    Public Function ComputeFileMD5Hash(fileBytes As Byte()) As String
        Dim hashString As String

        ' Using disposes the hash object on every path, including the early Return.
        Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()

            If IsNothing(fileBytes) Then
                MsgBox("Error!")
                Return "Error!"
            End If

            Dim HashByte As Byte() = md5.ComputeHash(fileBytes)

            'MD5HashからHexを取り出す
            Dim result As New System.Text.StringBuilder

            For Each b As Byte In HashByte
                ' "x2" gives two lowercase digits per byte, so a byte of 10 becomes "0a", and 16
                ' bytes give 32 characters.
                result.Append(b.ToString("x2"))
            Next
            hashString = result.ToString()
        End Using
        Return hashString
    End Function

End Module
