Imports System.Threading.Thread
Imports System.Runtime.InteropServices
Imports System.IO
Imports WindowsApplication1.cls_graphic

Module mbUSBDLL
    ''' <summary>
    ''' Built from the folder holding the executable. The INI routines below take their path as a
    ''' parameter instead of reading this field directly.
    ''' </summary>
    Public gStr_IniPath As String = Application.StartupPath + "\options.ini"
    ''' <summary>
    ''' These are composite format strings for String.Format, with fields right-aligned to widths of
    ''' 3 and 13. Each needs at least six arguments, or formatting throws FormatException. The title
    ''' form ends with one extra space.
    ''' </summary>
    Public formatTitleStle As String = "{0,3} {1,3} {2,3} {3,3} {4,3} {5,13} "
    Public formatContentStle As String = "{0,3} {1,3} {2,3} {3,3} {4,3} {5,13}"

    ''' <summary>
    ''' The mask values are distinct powers of two (1, 2, 4, 8, then &amp;H10), so they can be
    ''' combined with Or without losing any of them.
    ''' </summary>
    Public Const UU_MASK_NO = 0
    Public Const UU_MASK_CLASS = 1
    Public Const UU_MASK_SUBCLASS = 2
    Public Const UU_MASK_VENDOR = 4
    Public Const UU_MASK_PRODUCT = 8
    Public Const UU_MASK_BCDDEVICE As Integer = &H10
    Public Const UU_CHECK_OK = 0
    Public Const UU_CHECK_NOTOPEN = 1
    Public Const UU_CHECK_NODEVICE = 2


    ''' <summary>
    ''' These match the recipient field values of the USB standard request type: device 0, interface
    ''' 1, endpoint 2, other 3. Uusbd_VendorRequest takes one of them through its recipient Byte.
    ''' </summary>
    Public Const UU_RECIPIENT_DEVICE = &H0
    Public Const UU_RECIPIENT_INTERFACE = &H1
    Public Const UU_RECIPIENT_ENDPOINT = &H2
    Public Const UU_RECIPIENT_OTHER = &H3
    ''' <summary>
    ''' Equal to &amp;H0F, so an And with MASK keeps only the low four bits of a byte.
    ''' </summary>
    Public Const MASK As Byte = 15

    Public Const COMMAND_SS = 1
    Public Const COMMAND_UP = 2
    Public Const COMMAND_DOWN = 3
    Public Const COMMAND_MENU_GET = 4
    Public Const COMMAND_MENU_SET = 5
    Public Const COMMAND_END = 6
    Public Const COMMAND_CONTROL = 7
    Public Const COMMAND_ID_SET = 8

    ''' <summary>
    ''' These are public variables rather than Const, so any code can change them at run time.
    ''' </summary>
    Public VE_GET_TIME As Integer = 3
    Public VE_GET_MENU As Integer = 4
    Public VE_GET_STATE As Integer = 5
    Public VE_PUT_TIME As Integer = 6
    Public VE_PCVERSION As Integer = 8
    Public VE_TRANS_MENU As Integer = 10
    Public VE_TRANS_WAIT As Integer = 11
    Public VE_GET_ANIMAL As Integer = 12
    Public VE_GET_VER As Integer = 14
    Public VE_GET_TEMP As Integer = 15
    Public VE_SET_TEMP As Integer = 16

    '保存文件模式
    Public saveMode As Byte = 0
    ''' <summary>
    ''' An empty string means no usable folder is known. Load_Ini_File sets it to "" whenever the
    ''' stored folder does not exist, and SavePath writes it back out as it is.
    ''' </summary>
    Public saveFilePath As String = ""

    ''' <summary>
    ''' SaveDEVType stores this under OPTION/DEVTYPE as its decimal text, for example 0 becomes "0".
    ''' </summary>
    Public dev_type_flag As Byte = 0

    Public CR_MENU_USB As Integer = 910
    Public CR_TIME_USB As Integer = 911
    Public CR_WAIT_USB As Integer = 912
    Public CR_VIEW As Integer = 913
    Public CR_IDLE As Integer = 914
    Public CR_RESTARTVIEW As Integer = 915
    ''' <summary>
    ''' Matches the 4000 elements of revDataArray and fittingVal, because a VB array declared with
    ''' upper bound 3999 has 4000 slots.
    ''' </summary>
    Public dataLength As Integer = 4000

    '　命令定義
    Public SS_CODE As Integer = 4
    Public SS_CNT_CODE As Integer = 3
    Public DOWN_CODE As Integer = 2
    Public DOWN_CNT_CODE As Integer = 34
    Public UP_CODE As Integer = 1
    Public UP_CNT_CODE As Integer = 33
    Public COMMAND_RESET As Integer = &HFE
    Public COMMAND_TIME_GET As Integer = 10
    Public COMMAND_TIME_SET As Integer = 11
    Public COMMAND_VIEW As Integer = 48
    Public COMMAND_IDLE As Integer = 49
    Public COMMAND_ROMWRITE As Integer = &HFF

    ''' <summary>
    ''' BUF_SIZE is 63 while constBUF_SIZE is 64. The 64-byte buffers below are declared with upper
    ''' bound 63, which is the last index and not the length.
    ''' </summary>
    Public Const BUF_SIZE = 63
    Public Const LENGTH = 1023
    ''' <summary>
    ''' These are the ASCII codes of '/', ':' and a space.
    ''' </summary>
    Public Const slashByte As Byte = 47
    Public Const colonByte As Byte = 58
    Public Const spaceByte As Byte = 32

    'チェック数
    Public Const ID_AD = 4
    Public Const ID_MENU = 1
    Public Const ANIMAL_BLOCK = 6
    Public Const ID_RESULT1 = 2
    Public Const ID_RESULT2 = 3
    Public Const ID_RESULT3 = 5
    Public Const ID_FIRMWARE = 7
    Public Const ID_PC_VERSION = 8

    '連続測定　基線測定結果
    Public Const P_baseLine = 100 '基線結果

    ''' <summary>
    ''' Holds 64 bytes (indexes 0 to 63), which equals constBUF_SIZE. m_AnimalBuf has the same size.
    ''' </summary>
    Public m_ADBuf(63) As Byte

    Public Const constBUF_SIZE = 64
    Public m_AnimalBuf(63) As Byte
    ''' <summary>
    ''' 192 is three blocks of 64 bytes, and m_resultBuf(191) gives exactly 192 elements.
    ''' </summary>
    Public Const RESULT_BUF_SIZE = 192
    Public m_resultBuf(191) As Byte

    '  システム情報
    Public USBInit As Boolean = False
    Public aniReady As Boolean = False
    Public gTimeReady As Boolean = False
    Public dataReadyFlag As Boolean = False

    ''' <summary>
    ''' ClearDataReadFlag sets revDataCount and viewDataCount back to 0 and clears dataReadyFlag,
    ''' but it leaves the contents of these arrays as they are.
    ''' </summary>
    Public revDataArray(3999) As Integer
    Public revDataCount As Integer
    Public viewDataCount As Integer
    Public viewIndex As Integer
    Public temp As DataCommunication.TempInfo
    ''' <summary>
    ''' Sized 16, 4000 and 13 elements, because each declared bound is the last index.
    ''' </summary>
    Public startTime(15) As Byte
    Public fittingVal(3999) As Short
    Public menu_buf(12) As Byte

    ''' <summary>
    ''' This is declared without New, so its array fields stay Nothing until a value built with
    ''' ag_result.New is assigned.
    ''' </summary>
    Public resultStruct As ag_result
    ''' <summary>
    ''' Graph id 1. graphic_release and ClearData take a parameter with the same name that hides
    ''' this field, so callers must pass the id explicitly.
    ''' </summary>
    Public m_Gid As Integer = 1

    ''' <summary>
    ''' The Win32 sentinel value -1, as an IntPtr so it can be compared with handles returned by the
    ''' native calls.
    ''' </summary>
    Public INVALID_HANDLE_VALUE As IntPtr = CType(-1, IntPtr)
    Public Const runningTime As Byte = 3
    Public Td As System.Threading.Thread

    ''' <summary>
    ''' Scales the graph show count in ClearData: 2000 times speedMode. A Byte multiplied by an
    ''' Integer literal gives an Integer, so 2 yields 4000.
    ''' </summary>
    Public speedMode As Byte = 1
    Public copyPosion As Integer = 0

    Public PCVersion As String = "BPTerm10AE 2.0.0"

    ''' <summary>
    ''' Win32 WriteFile and ReadFile return nonzero on success. The byte count actually moved is
    ''' written to the ByRef count argument.
    ''' </summary>
    Public Declare Auto Function WriteFile Lib "kernel32.dll" (ByVal hFile As Integer, ByVal Buffer As Byte(), ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByRef lpOverlapped As IntPtr) As Integer
    Public Declare Auto Function ReadFile Lib "kernel32.dll" (ByVal hFile As Integer, ByVal Buffer As Byte(), ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByRef lpOverlapped As IntPtr) As Integer
    Public Declare Auto Function GetOverlappedResult Lib "kernel32.dll" (ByVal hFile As IntPtr, ByRef lpOverlapped As IntPtr, ByRef lpNumberOfBytesTransferred As UInteger, ByVal bWait As Boolean) As Boolean
    Public Declare Auto Function GetLastError Lib "kernel32.dll" () As Integer
    ''' <summary>
    ''' lpStat is filled into the COMSTAT structure declared at the end of this module.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="ClearCommError", SetLastError:=True)> _
    Public Function ClearCommError(ByVal hFile As IntPtr, ByRef lpErrors As UInt32, ByRef lpStat As COMSTAT) As Boolean
    End Function
    <DllImport("kernel32.dll", EntryPoint:="PurgeComm", SetLastError:=True)> _
    Public Function PurgeComm(ByVal hFile As IntPtr, ByVal dwFlags As UInt32) As Boolean
    End Function
    ''' <summary>
    ''' lpName is an IntPtr, so passing IntPtr.Zero creates an unnamed event.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="CreateEvent", SetLastError:=True)> _
    Public Function CreateEvent(ByVal lpEventAttributes As IntPtr, ByVal bManualReset As Boolean, ByVal bInitialState As Boolean, ByVal lpName As IntPtr) As IntPtr
    End Function
    <DllImport("kernel32.dll", EntryPoint:="CloseHandle", SetLastError:=True)> _
    Public Function CloseHandle(ByVal hObject As IntPtr) As Boolean
    End Function
    <DllImport("kernel32.dll", EntryPoint:="SetEvent", SetLastError:=True)> _
    Public Function SetEvent(ByVal hEvent As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' By Win32 convention, 0 means the object was signalled and &amp;H102 means the wait timed
    ''' out.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="WaitForSingleObject", SetLastError:=True)> _
    Public Function WaitForSingleObject(ByVal hHandle As IntPtr, ByVal dwMilliseconds As Integer) As Integer
    End Function

    ''' <summary>
    ''' SizeParamIndex 6 is the zero-based position of wLength, so the marshaller sizes data from
    ''' wLength. A Byte array is blittable and is pinned, which makes bytes the native side writes
    ''' for an IN request visible in the caller's array.
    ''' </summary>
    <DllImport("uusbsft.dll", EntryPoint:="Uusbd_VendorRequest", CharSet:=CharSet.Auto)> _
    Public Function Uusbd_VendorRequest(ByVal husb As IntPtr, ByVal dir_in As Boolean, ByVal recipient As Byte, ByVal bRequest As Byte, ByVal wValue As UShort, ByVal wIndex As UShort, ByVal wLength As UShort, <MarshalAs(UnmanagedType.LPArray, SizeParamIndex:=6)> ByVal data As Byte()) As Boolean
    End Function
    ''' <summary>
    ''' The flag argument is a UInteger, so UU_MASK values combined with Or fit in it directly.
    ''' </summary>
    <DllImport("uusbsft.dll", EntryPoint:="Uusbd_Open_mask")> _
    Public Function Uusbd_Open_mask(ByVal flag As UInteger, ByVal Cla As Byte, ByVal SubClass As Byte, ByVal Vendor As UInt16, ByVal Product As UInt16, ByVal bcdDevice As Byte) As IntPtr
    End Function
    <DllImport("uusbsft.dll", EntryPoint:="Uusbd_Open")> _
    Public Function Uusbd_Open() As IntPtr
    End Function
    <DllImport("uusbsft.dll", EntryPoint:="Uusbd_Close")> _
    Public Sub Uusbd_Close(ByVal husb As IntPtr)
    End Sub
    <DllImport("uusbsft.dll", EntryPoint:="Uusbd_OpenPipe")> _
    Public Function Uusbd_OpenPipe(ByVal husb As IntPtr, ByVal interface_num As Byte, ByVal pipe_num As Byte) As IntPtr
    End Function
    <DllImport("uusbsft.dll", EntryPoint:="Uusbd_OpenPipe_Overlapped")> _
    Public Function Uusbd_OpenPipe_Overlapped(ByVal husb As IntPtr, ByVal interface_num As Byte, ByVal pipi_num As Byte) As IntPtr
    End Function
    <DllImport("uusbsft.dll", EntryPoint:="Uusbd_Check", CharSet:=CharSet.Auto)> _
    Public Function Uusbd_Check(ByVal husb As IntPtr) As UInteger
    End Function
    <DllImport("uusbsft.dll", EntryPoint:="Uusbd_AbortPipe")> _
    Public Function Uusbd_AbortPipe(ByVal handle As IntPtr) As Boolean
    End Function
    <DllImport("uusbsft.dll", EntryPoint:="Uusbd_ResetPipe")> _
    Public Function Uusbd_ResetPipe(ByVal handle As IntPtr) As Boolean
    End Function
    <DllImport("uusbsft.dll", EntryPoint:="Uusbd_ResetDevice", CharSet:=CharSet.Auto)> _
    Public Function Uusbd_ResetDevice(ByVal husb As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Short arrays are blittable and are passed pinned. This lets exports such as getRadd and
    ''' getFittingArray write straight into the caller's array, up to size elements.
    ''' </summary>
    <DllImport("CpranaLibrary.dll", EntryPoint:="fillRaddArray", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub fillRaddArray(ByVal src() As Short, ByVal size As Integer)
    End Sub
    <DllImport("CpranaLibrary.dll", EntryPoint:="fillBcAndsmt", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub fillBcAndsmt(ByVal bc As Short, ByVal smt As Short)
    End Sub
    <DllImport("CpranaLibrary.dll", EntryPoint:="getRadd", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub getRadd(ByVal des() As Short, ByVal size As Integer)
    End Sub
    <DllImport("CpranaLibrary.DLL", EntryPoint:="fillAdbufArray", ExactSpelling:=True, CharSet:=CharSet.Auto, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub fillAdbufArray(ByVal adbf() As Short, ByVal index As Short)
    End Sub
    <DllImport("CpranaLibrary.dll", EntryPoint:="processData", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub processData(ByRef sbp As Short, ByRef mbp As Short, ByRef dbp As Short, ByVal fittingVals() As Short, ByVal size As Integer)
    End Sub
    ''' <summary>
    ''' These routines take no arguments and return nothing. Whatever they compute can only be read
    ''' back through other exports such as getRadd, getFittingArray or getErr.
    ''' </summary>
    <DllImport("CpranaLibrary.dll", EntryPoint:="adgust", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub adgust()
    End Sub
    <DllImport("CpranaLibrary.dll", EntryPoint:="pana", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub pana()
    End Sub
    <DllImport("CpranaLibrary.dll", EntryPoint:="bpa1", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub bpa1()
    End Sub
    <DllImport("CpranaLibrary.dll", EntryPoint:="calcFitting", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub calcFitting()
    End Sub
    <DllImport("CpranaLibrary.dll", EntryPoint:="panaE", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub panaE()
    End Sub
    <DllImport("CpranaLibrary.dll", EntryPoint:="bpa1E", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub bpa1E()
    End Sub
    <DllImport("CpranaLibrary.dll", EntryPoint:="calcFittingE", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub calcFittingE()
    End Sub
    <DllImport("CpranaLibrary.dll", EntryPoint:="CalcCureFitA", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub CalcCureFitA()
    End Sub
    <DllImport("CpranaLibrary.dll", EntryPoint:="CalcCureFitE", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub CalcCureFitE()
    End Sub
    <DllImport("CpranaLibrary.dll", EntryPoint:="getFittingArray", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub getFittingArray(ByVal a() As Short, ByVal size As Integer)
    End Sub
    ''' <summary>
    ''' buf is ByRef Byte, so the native side gets the address of that one byte. Passing an array
    ''' element therefore hands over the position of that element.
    ''' </summary>
    <DllImport("CpranaLibrary.dll", EntryPoint:="pack8", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub pack8(ByVal n As Short, ByRef buf As Byte, ByVal src() As Short)
    End Sub
    <DllImport("CpranaLibrary.dll", EntryPoint:="upack8x", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function upack8x(ByRef dest As Short, ByVal src() As Byte, ByVal continue_f As Short, ByVal srcStart As Short) As Short
    End Function
    <DllImport("CpranaLibrary.dll", EntryPoint:="getErr", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function getErr() As Short
    End Function
    <DllImport("CpranaLibrary.dll", EntryPoint:="setCondition", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.Cdecl)> _
    Public Function setCondition() As Short
    End Function

    Public cUsbDev As DataCommunication
    Public adStructure As DataCommunication.ADDATA

    ''' <summary>
    ''' ag_result.New(s) allocates arrays of 12, 24, 31 and 19 elements for timedata, reservr, radd1
    ''' and radd2. A default value of this structure leaves all four arrays as Nothing.
    ''' </summary>
    Public Structure ag_result
        Public id1 As Short
        Public Sbp As Short
        Public Mbp As Short
        Public Dbp As Short
        Public hrtrt As Short
        Public sk0 As Short
        Public sk1 As Short
        Public rrz As Short
        Public Smt As Short
        Public bc As Short
        Public autsta As Short
        Public autcnt As Short
        Public cnt As Short
        Public Err As Short
        Public timedata As Byte()
        Public reservr As Byte()
        Public id2 As Short
        Public radd1 As Short()
        Public id3 As Short
        Public radd2 As Short()
        Public Sub New(ByVal s As Integer)
            ReDim timedata(11)
            ReDim reservr(23)
            ReDim radd1(30)
            ReDim radd2(18)
        End Sub
    End Structure


    ''' <summary>
    ''' Resets the receive flag and both counters first, then clears and restarts the graph through
    ''' ClearData.
    ''' </summary>
    Public Sub ClearDataReadFlag(ByVal mgid As Integer)
        dataReadyFlag = False
        revDataCount = 0
        viewDataCount = 0
        ClearData(mgid)
    End Sub


    Public Sub graphic_release(ByVal m_Gid As Integer)
        Call sftw_deleteGraph(m_Gid)
        sftw_release()

    End Sub

    ''' <summary>
    ''' Clears the graph's data, sets looping scan with 2000 times speedMode points, and then
    ''' enables refresh. With speedMode 1 the show count is 2000.
    ''' </summary>
    Public Sub ClearData(ByVal m_Gid As Integer)
        Call sftw_clearData(m_Gid)
        Call sftw_setScanMode(m_Gid, emScanMode.scan_loop, 2000 * mbUSBDLL.speedMode)
        Call sftw_enableRefresh(m_Gid, True)
    End Sub

    ''' <summary>
    ''' Sizes the buffer with Marshal.SizeOf, which gives the unmanaged layout size. The structure
    ''' is copied into fresh unmanaged memory, so fDeleteOld is False. For example, a COMSTAT yields
    ''' a 12-byte array made of three 4-byte UIntegers.
    ''' </summary>
    Public Function StructureToByteArray(ByVal oStructure As Object) As Byte() 'Structureからbyte配列へ変換
        Dim iSize As Integer
        iSize = Marshal.SizeOf(oStructure)  'Structureのサイズを取得
        Dim arrResult As Byte() '返還する配列
        ReDim arrResult(iSize - 1) '配列でメモリの確保
        Dim oPtr As IntPtr = Marshal.AllocHGlobal(iSize) 'メモリの確保
        Marshal.StructureToPtr(oStructure, oPtr, False) 'Structureからポインタに変換
        Marshal.Copy(oPtr, arrResult, 0, iSize) '配列に変換
        Marshal.FreeHGlobal(oPtr)   'メモリの開放
        Return arrResult

    End Function

    ''' <summary>
    ''' Returns Nothing when the array is shorter than the unmanaged size of the type, and ignores
    ''' any bytes beyond it. For COMSTAT, 10 bytes give Nothing and 16 bytes use only the first 12.
    ''' The result is a boxed Object that callers must cast.
    ''' </summary>
    Public Function ByteArrayToStructure(ByVal arrByte As Byte(), ByVal oType As System.Type) As Object    'byte配列からStructureへ変換
        Dim iSize As Integer
        iSize = Marshal.SizeOf(oType)   'Structureのサイズの取得
        If iSize > arrByte.Length Then Return Nothing
        Dim oObj As Object  '返還するObject
        Dim oPtr As IntPtr = Marshal.AllocHGlobal(iSize)    'メモリ確保
        Marshal.Copy(arrByte, 0, oPtr, iSize)   'ポインタに変換
        oObj = Marshal.PtrToStructure(oPtr, oType)  'ポインタからStructureに変換
        Marshal.FreeHGlobal(oPtr)   'メモリの開放
        Return oObj
    End Function


    ''' <summary>
    ''' Only SAVEPATH is read. A missing key comes back as "", and Directory.Exists("") is False, so
    ''' saveFilePath ends up "" in that case as well.
    ''' </summary>
    Public Sub Load_Ini_File(ByVal str_path As String)

        Dim ini As New IniFile(str_path)
        saveFilePath = ini.ReadIniValue("OPTION", "SAVEPATH")

        If System.IO.Directory.Exists(saveFilePath) = False Then
            saveFilePath = ""
        End If

        ini = Nothing

    End Sub


    ''' <summary>
    ''' Overwrites each OPTION key with a fixed default. The Integer arguments are converted to the
    ''' strings "1" and "0". Colours are stored as names such as "White", not as "#RRGGBB" text.
    ''' </summary>
    Public Sub Default_Ini_File(ByVal str_path As String)
        Dim ini As New IniFile(str_path)

        ini.WriteIniValue("OPTION", "SAVEPATH", "C:/")
        ini.WriteIniValue("OPTION", "BACKGROUND", "White")
        ini.WriteIniValue("OPTION", "PRESSCOLOR", "Green")
        ini.WriteIniValue("OPTION", "PRESSLINEWIDTH", 1)
        ini.WriteIniValue("OPTION", "HRCOLOR", "Blue")
        ini.WriteIniValue("OPTION", "HRLINEWIDTH", 1)
        ini.WriteIniValue("OPTION", "SAVEMODE", 0)
        ini.WriteIniValue("OPTION", "DEVTYPE", 0)
        ini = Nothing

    End Sub

    ''' <summary>
    ''' Writes the current saveFilePath. An empty string stores an empty value, whereas a Nothing
    ''' value would remove the key.
    ''' </summary>
    Public Sub SavePath(ByVal str_path As String)
        Dim ini As New IniFile(str_path)

        ini.WriteIniValue("OPTION", "SAVEPATH", saveFilePath)

        ini = Nothing

    End Sub

    Public Sub SaveDEVType(ByVal str_path As String)
        Dim ini As New IniFile(str_path)

        ini.WriteIniValue("OPTION", "DEVTYPE", dev_type_flag)

        ini = Nothing

    End Sub

    ''' <summary>
    ''' Alpha is dropped. For example, R=255, G=165, B=0 gives "#FFA500", because each channel
    ''' becomes two uppercase hex digits.
    ''' </summary>
    Public Function ColorToHex(color As System.Drawing.Color) As String
        Dim R, G, B As Integer
        R = color.R
        G = color.G
        B = color.B
        Return "#" & R.ToString("X2") & G.ToString("X2") & B.ToString("X2")
    End Function

    ''' <summary>
    ''' Colorオブジェクトに変換する
    ''' </summary>
    ''' <param name="hex">"#000000"等</param>
    ''' <returns>Colorオブジェクト</returns>
    Public Function HexToColor(hex As String) As System.Drawing.Color
        ' Nothing, "" and text without a leading '#' are all rejected, so "FFA500" alone throws
        ' ArgumentException.
        If String.IsNullOrEmpty(hex) OrElse Not hex.StartsWith("#") Then
            Throw New System.ArgumentException("Invalid hexadecimal color string.")
        End If
        '＃を除く
        Dim s As String = hex.Substring(1)
        '文字数をチェック
        If s.Length <> 6 Then
            ' The length is checked after the '#' is removed. Three-digit shorthand such as "#FFF"
            ' and eight-digit forms with alpha both throw here.
            Throw New System.ArgumentException(
                "Hexadecimal color string must be exactly 6 characters long.")
        End If
        '先頭から1文字ずつRGBに変換する
        Dim r As Byte = System.Convert.ToByte(s.Substring(0, 2), 16)
        ' A pair that is not valid hex, such as "GG", makes Convert.ToByte throw FormatException
        ' rather than ArgumentException.
        Dim g As Byte = System.Convert.ToByte(s.Substring(2, 2), 16)
        Dim b As Byte = System.Convert.ToByte(s.Substring(4, 2), 16)
        ' Alpha is always 255. "#FFA500" gives R=255, G=165, B=0, which is the same value
        ' ColorToHex produces from that colour.
        Return System.Drawing.Color.FromArgb(r, g, b)
    End Function

    ''' <summary>
    ''' Three 4-byte fields make a 12-byte structure, matching the Win32 COMSTAT: a bit-field DWORD
    ''' followed by the input and output queue counts.
    ''' </summary>
    Public Structure COMSTAT
        Public fBitFields As UInteger
        Public cbIn As UInteger
        Public cbOut As UInteger
    End Structure

    ''' <summary>
    ''' The fields follow the Win32 OVERLAPPED layout: two pointer-sized internal fields, two 32-bit
    ''' offsets, then the event handle. Because this is a class, passing it ByVal gives native code
    ''' a pointer to it.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential), System.Security.SuppressUnmanagedCodeSecurity()> _
    Public Class OVERLAPPED
        Public Internal As IntPtr
        Public InternalHigh As IntPtr
        Public Offset As Integer
        Public OffsetHigh As Integer
        Public hEvent As IntPtr
    End Class
End Module
