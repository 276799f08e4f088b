Imports System.Runtime.InteropServices
Imports System.Text
''' <summary>
''' Talks to the measuring device through the Uusbd driver calls. initializel finds a device and
''' opens it with its two pipes, and the other methods then exchange small packets with it, mostly
''' as vendor requests plus a few 64-byte pipe writes and reads. Every operation first tests m_hUsb
''' against INVALID_HANDLE_VALUE, so nothing reaches the device until initializel succeeds, and
''' CloseUSB or Close_USB puts the class back in that state. Vendor requests that carry data are
''' bracketed by WaitForSingleObject and SetEvent on m_hEvent, so the shared event acts as a lock
''' between threads. Menu, temperature and clock data are converted here between the device's packed
''' byte layouts and the caller's arrays, TempInfo values and date strings.
''' </summary>
Public Class DataCommunication
    'for thread issue blocking UI threat
    Private _USBReading As Boolean
    ''' <summary>
    ''' While this is True, initializel returns 4 at once and Close_USB leaves the handles alone, so
    ''' a reconnect attempt cannot tear down handles a read is still using.
    ''' </summary>
    Public Property USBReading() As Boolean
        Get
            Return _USBReading
        End Get
        Set(ByVal value As Boolean)
            _USBReading = value
        End Set
    End Property

    ''' <summary>
    ''' The constructor ignores n and always gives ad_data 28 elements (indices 0 to 27), while a
    ''' default-initialised ADDATA leaves ad_data as Nothing.
    ''' </summary>
    Structure ADDATA
        Public BLOCK_ID As Byte '0000 ad sample during menu change 
        Public linN_smt As Byte
        Public index As Short
        Public hr As Short
        Public errf As Byte
        Public sense_ID As Byte
        Public ad_data() As Short
        Public Sub New(n As Integer)
            ReDim ad_data(27) 'ad data for 8fs test
        End Sub
    End Structure

    ''' <summary>
    ''' The marshalled layout totals 8+8+8+8+32 = 64 bytes, the same size as the packet
    ''' SendAnimalInfo writes, and each array must be allocated at its SizeConst length before
    ''' marshalling.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> _
    Structure sAnimalInfo
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)>
        Public bAID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)>
        Public bEID() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)>
        Public bWeight() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8)>
        Public bSexAge() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)>
        Public bComment() As Byte
    End Structure
    ''' <summary>
    ''' GetCurrentTemp fills every field from the 7-byte reply, but SendTEMPConfig transmits only
    ''' disable and temp_setting, so the other three are values the device reports.
    ''' </summary>
    Public Structure TempInfo
        Public disable As Boolean
        Public temp_setting As Short
        Public state As Boolean
        Public temp_current As Short
        Public heatState As Boolean

    End Structure
    ''' <summary>
    ''' Byte positions in the clock buffer, seconds first; ReadTime reads the date and time at these
    ''' positions and never uses the CLECK_WEEK byte.
    ''' </summary>
    Private Const CLECK_SEC As Integer = 0
    Private Const CLECK_MIN As Integer = 1
    Private Const CLECK_HOUR As Integer = 2
    Private Const CLECK_WEEK As Integer = 3
    Private Const CLECK_DAY As Integer = 4
    Private Const CLECK_MONTH As Integer = 5
    Private Const CLECK_YEAR As Integer = 6

    ''' <summary>
    ''' Win32 error codes that ReadUSB compares with GetLastError after a failed ReadFile, to choose
    ''' between giving up, resetting the pipe, flagging the device and waiting.
    ''' </summary>
    Private Const ERROR_BAD_PIPE As Int32 = 230
    Private Const ERROR_BROKEN_PIPE As Int32 = 109
    Private Const ERROR_IO_DEVICE As Int32 = 1117
    Private Const ERROR_IO_PENDING As Int32 = 997
    Private Const ERROR_IO_INCOMPLETE As Int32 = 996
    Private Const PURGE_TXABORT As Int32 = 1 ' Kill the pending/current writes to the comm port.                         
    Private Const PURGE_RXABORT As Int32 = 2 ' Kill the pending/current reads to the comm port.                         
    Private Const PURGE_TXCLEAR As Int32 = 4 ' Clear the output buffer of the comm port.                         
    Private Const PURGE_RXCLEAR As Int32 = 8 ' Clear the input buffer of the comm port.   
    ''' <summary>
    ''' Starts invalid, and every operation tests it before touching the device, so it also serves
    ''' as the connected flag.
    ''' </summary>
    Public m_hUsb As IntPtr = INVALID_HANDLE_VALUE
    Public m_hInPipe As IntPtr
    Public m_hOutPipe As IntPtr
    ''' <summary>
    ''' Outcome of initializel: 0 before the search, 1, 2 or 3 for the stage where the latest
    ''' attempt failed, 100 plus index plus 1 for a first-pass success, and 200 plus index plus 1
    ''' for the second pass.
    ''' </summary>
    Public m_ErrorCode As Integer

    Public m_InPipeLength As Integer
    Public m_OutPipeLength As Integer
    Public m_CommanfBuf(64) As Byte
    ''' <summary>
    ''' Milliseconds each method waits on m_hEvent before a vendor request; the wait result is not
    ''' checked, so once this time passes the request goes ahead anyway.
    ''' </summary>
    Public WAIT_TIME As Integer = 2000
    Public VE_CMD As Integer = &H1
    Public PCVersion As String
    Public m_osRead As IntPtr
    ''' <summary>
    ''' Shared event used as a lock: a method waits for it before a vendor request and signals it
    ''' again with SetEvent afterwards.
    ''' </summary>
    Public m_hEvent As IntPtr
    ''' <summary>
    ''' A 65-byte buffer (indices 0 to 64) that SendPCVersion reuses on every call.
    ''' </summary>
    Private szBuf(64) As Byte


    Private datalen As ULong = 0

    ''' <summary>
    ''' Writes exactly 64 bytes of buf to the OUT pipe, so buf must hold at least 64 bytes; the
    ''' count in lPointer is not checked, so True means only that WriteFile returned True.
    ''' </summary>
    Public Function SendAnimalInfo(ByRef buf() As Byte) As Boolean
        Dim blnResult As Boolean = False
        Dim lPointer As Integer = 0
        Dim os As IntPtr

        If m_hUsb = INVALID_HANDLE_VALUE Then
            Return False
        End If

        blnResult = WriteFile(m_hOutPipe, buf, constBUF_SIZE, lPointer, os)

        SendAnimalInfo = IIf(blnResult, True, False)
    End Function

    '  傳送PC的版本
    '  當 USB 接上時、需先傳送 PC 的版本給 USB Device  之後才可對動物進行操作

    Public Function SendPCVersion(ByVal PCVersion As String) As Boolean
        Dim blnResult As Boolean
        Dim lPointer As Integer = 0
        Dim pBuf As Byte()
        Dim os As IntPtr

        SendPCVersion = False
        blnResult = False

        If m_hUsb = INVALID_HANDLE_VALUE Then
            Return False
        End If

        ' Byte 0 is 8 and the ASCII text starts at byte 1; characters outside ASCII become '?',
        ' and a version longer than 64 characters makes ConstrainedCopy throw.
        szBuf(0) = ID_PC_VERSION
        pBuf = Encoding.ASCII.GetBytes(PCVersion)
        Array.ConstrainedCopy(pBuf, 0, szBuf, 1, pBuf.Length)

        blnResult = WriteFile(m_hOutPipe, szBuf, constBUF_SIZE, lPointer, os)

        SendPCVersion = IIf(blnResult, True, False)
    End Function

    '  讀取 USB Device 動物資訊

    Public Function GetAnimalInfo() As Boolean
        ' Requests 8 bytes with VE_GET_ANIMAL into a local 12-byte buffer; only the success flag
        ' leaves the method.
        Dim bResult As Boolean = False
        Dim pBuf(11) As Byte

        If m_hUsb = INVALID_HANDLE_VALUE Then
            Return False
        Else
            WaitForSingleObject(m_hEvent, WAIT_TIME)
            bResult = Uusbd_VendorRequest(m_hUsb, False, 0, VE_GET_ANIMAL, 0, 0, 8, pBuf)
            SetEvent(m_hEvent)

            Return IIf(bResult, True, False)
        End If
    End Function

    '  取得 USB Device 的版本

    Public Sub GetDeviceVer()

        ' VE_GET_VER goes out with zero length and no buffer only when Uusbd_Check reports 0, and
        ' the request's result is discarded.
        If Uusbd_Check(m_hUsb) <> UU_CHECK_OK Then
            Exit Sub
        End If
        Uusbd_VendorRequest(m_hUsb, False, 0, VE_GET_VER, 0, 0, 0, Nothing)
    End Sub

    '開始送工作

    Public Function SendCMD(ByVal cmd As Integer) As Boolean
        Dim bResult As Boolean = False
        Dim msg As String = ""

        If m_hUsb = INVALID_HANDLE_VALUE Then
            Return False
        End If

        ' cmd travels as the value argument of a VE_CMD request; a check result of 1, 2 or any
        ' other non-zero value leaves bResult False, so False can also mean the device failed the
        ' check.
        Select Case Uusbd_Check(m_hUsb)
            Case UU_CHECK_OK
                bResult = Uusbd_VendorRequest(m_hUsb, False, 0, VE_CMD, cmd, 0, 0, Nothing)

                Select Case cmd
                    Case CR_MENU_USB
                        msg = "CR_MENU_USB"
                    Case CR_TIME_USB
                        msg = "CR_TIME_USB"
                    Case CR_WAIT_USB
                        msg = "CR_WAIT_USB"
                    Case CR_VIEW
                        msg = "CR_VIEW"
                    Case CR_IDLE
                        msg = "CR_IDLE"
                    Case CR_RESTARTVIEW
                        msg = "CR_RESTARTVIEW"
                    Case Else
                        msg = ""
                End Select
            Case UU_CHECK_NOTOPEN
                bResult = False
            Case UU_CHECK_NODEVICE
                bResult = False
        End Select

        Return bResult
    End Function

    '  傳送 Menu 設定到 USB Device 

    Public Function SendMenuSetting(ByRef mstat() As Byte) As Boolean
        ' mbuf has 9 elements, but only the first 8 are sent; mbuf(7) and mbuf(8) stay 0.
        Dim mbuf(8) As Byte
        Dim blnResult As Boolean

        SendMenuSetting = False
        blnResult = False

        If m_hUsb = INVALID_HANDLE_VALUE Then
            Return False
        End If

        'bit field stuffing
        mbuf(0) = mstat(0)
        mbuf(1) = mstat(1)
        mbuf(2) = mstat(2)
        ' Flags mstat(3) to mstat(7) and mstat(11) become bits 0 to 5 of byte 3; only mstat(3) is
        ' masked, so the others must be 0 or 1, or they set other bits or make the Byte addition
        ' throw OverflowException. Example: mstat(3)=1, mstat(5)=1 and mstat(11)=1 give 1+4+32 =
        ' &H25.
        mbuf(3) = mstat(3) And &H1
        mbuf(3) += mstat(4) << 1
        mbuf(3) += mstat(5) << 2
        mbuf(3) += mstat(6) << 3
        mbuf(3) += mstat(7) << 4
        ' Bytes 4 to 6 take mstat(8) to mstat(10) unchanged, so the packed layout is bytes 0-2,
        ' the flag byte 3, then bytes 4-6.
        mbuf(4) = mstat(8)
        mbuf(5) = mstat(9)
        mbuf(6) = mstat(10)
        mbuf(3) += mstat(11) << 5


        WaitForSingleObject(m_hEvent, WAIT_TIME)
        ' The request goes out only when Uusbd_Check reports 0, but SetEvent runs either way, so
        ' the event is released on both paths.
        If Uusbd_Check(m_hUsb) = UU_CHECK_OK Then
            blnResult = Uusbd_VendorRequest(m_hUsb, False, 0, VE_TRANS_MENU, 0, 0, 8, mbuf)
        End If
        SetEvent(m_hEvent)

        SendMenuSetting = blnResult
    End Function

    ''' <summary>
    ''' Unpacks an already received menu block into the 12-entry mstat array, the inverse of
    ''' SendMenuSetting's packing; it does no I/O itself, yet leaves mstat untouched when no device
    ''' is open or Uusbd_Check fails.
    ''' </summary>
    Public Sub UpdateMenu(ByRef mstat() As Byte, ByVal mstatPacked As Byte())
        If m_hUsb = INVALID_HANDLE_VALUE Then
            Exit Sub
        End If

        If Uusbd_Check(m_hUsb) <> UU_CHECK_OK Then
            Exit Sub
        End If

        'bit field parsing
        mstat(0) = mstatPacked(0)
        mstat(1) = mstatPacked(1)
        mstat(2) = mstatPacked(2)
        ' Example: a packed byte 3 of &H25 gives mstat(3)=1, mstat(4)=0, mstat(5)=1, mstat(6)=0,
        ' mstat(7)=0 and mstat(11)=1.
        mstat(3) = IIf((mstatPacked(3) And &H1) <> 0, 1, 0)
        mstat(4) = IIf((mstatPacked(3) And &H2) <> 0, 1, 0)
        mstat(5) = IIf((mstatPacked(3) And &H4) <> 0, 1, 0)
        mstat(6) = IIf((mstatPacked(3) And &H8) <> 0, 1, 0)
        mstat(7) = IIf((mstatPacked(3) And &H10) <> 0, 1, 0)
        mstat(8) = mstatPacked(4)
        mstat(9) = mstatPacked(5)
        mstat(10) = mstatPacked(6)
        mstat(11) = IIf((mstatPacked(3) And &H20) <> 0, 1, 0)
    End Sub

    '  讀取 USB Device 的 Menu 設定

    Public Sub GetMenuSetting(ByRef mstat() As Byte)
        Dim buf(12) As Byte
        Dim lsize As UShort = 8

        If m_hUsb = INVALID_HANDLE_VALUE Then
            Exit Sub
        End If

        If Uusbd_Check(m_hUsb) <> UU_CHECK_OK Then
            Exit Sub
        End If

        WaitForSingleObject(m_hEvent, WAIT_TIME)
        Uusbd_VendorRequest(m_hUsb, True, 0, VE_GET_MENU, 0, 0, lsize, buf)
        SetEvent(m_hEvent)

        ' The request's result is not checked; buf starts zeroed on each call, so a failed read
        ' unpacks to all-zero values in the same layout UpdateMenu uses.
        mstat(0) = buf(0)
        mstat(1) = buf(1)
        mstat(2) = buf(2)
        mstat(3) = IIf((buf(3) And &H1) <> 0, 1, 0)
        mstat(4) = IIf((buf(3) And &H2) <> 0, 1, 0)
        mstat(5) = IIf((buf(3) And &H4) <> 0, 1, 0)
        mstat(6) = IIf((buf(3) And &H8) <> 0, 1, 0)
        mstat(7) = IIf((buf(3) And &H10) <> 0, 1, 0)
        mstat(8) = buf(4)
        mstat(9) = buf(5)
        mstat(10) = buf(6)
        mstat(11) = IIf((buf(3) And &H20) <> 0, 1, 0)
    End Sub
    ''' <summary>
    ''' General vendor request with a caller-chosen request code, value, index and length; it
    ''' returns False without touching the device when Uusbd_Check is non-zero.
    ''' </summary>
    Public Function VenderReq(ByVal bReq As Byte, ByVal value As Short, ByVal index As Short, ByVal slength As Short, ByRef buf() As Byte) As Boolean
        Dim bResult As Boolean = False

        WaitForSingleObject(m_hEvent, WAIT_TIME)
        If Uusbd_Check(m_hUsb) = UU_CHECK_OK Then
            bResult = Uusbd_VendorRequest(m_hUsb, True, 0, bReq, value, index, slength, buf)
        End If
        SetEvent(m_hEvent)

        VenderReq = bResult
    End Function

    ' 檢查 USB Device 的狀態

    Public Function GetState() As Integer
        Dim sbuff(8) As Byte

        ' -1 means no device; otherwise the result is the first reply byte, which stays 0 when
        ' Uusbd_Check fails because sbuff starts zeroed.
        If m_hUsb = INVALID_HANDLE_VALUE Then
            Return -1
        End If

        WaitForSingleObject(m_hEvent, WAIT_TIME)
        If Uusbd_Check(m_hUsb) = UU_CHECK_OK Then
            Uusbd_VendorRequest(m_hUsb, True, 0, VE_GET_STATE, 0, 0, 1, sbuff)
        End If
        SetEvent(m_hEvent)

        Return Convert.ToInt32(sbuff(0))
    End Function

    Public Sub ResetUSB()
        If m_hUsb = INVALID_HANDLE_VALUE Then
            Exit Sub
        End If
        Uusbd_ResetDevice(m_hUsb)
    End Sub

    '讀取現在溫度設定與狀態
    Public Function GetCurrentTemp(ByRef tTempInfo As TempInfo) As Boolean
        ' The 7-byte reply is byte 0 (1 clears disable, anything else sets it), bytes 1-2 the
        ' setting, byte 3 state, bytes 4-5 the current value and byte 6 heatState; tTempInfo
        ' changes only when the request succeeds.
        Dim bResult As Boolean = False
        Dim tBuf(6) As Byte

        GetCurrentTemp = False

        If m_hUsb = INVALID_HANDLE_VALUE Then
            Return False
        End If

        WaitForSingleObject(m_hEvent, WAIT_TIME)
        bResult = Uusbd_VendorRequest(m_hUsb, True, 0, VE_GET_TEMP, 0, 0, 7, tBuf)
        SetEvent(m_hEvent)
        If bResult Then
            tTempInfo.disable = IIf(tBuf(0) = 1, False, True)    'disable
            ' BitConverter uses the machine's byte order, which is little-endian on Windows PCs,
            ' so tBuf(1)=&H2C and tBuf(2)=&H01 give 300.
            tTempInfo.temp_setting = BitConverter.ToInt16(tBuf, 1)       'setting
            tTempInfo.state = IIf(tBuf(3) = 1, True, False)
            tTempInfo.temp_current = BitConverter.ToInt16(tBuf, 4)
            tTempInfo.heatState = IIf(tBuf(6) = 1, True, False)
        End If

        Return IIf(bResult, True, False)

    End Function
    '傳送溫度設定

    Public Function SendTEMPConfig(ByVal sTemp As TempInfo) As Boolean
        ' Mirrors the first three bytes of GetCurrentTemp's reply: byte 0 is 1 when disable is
        ' False, and bytes 1-2 hold the setting low byte first; the remaining bytes of the 8 sent
        ' stay 0.
        Dim bResult As Boolean
        Dim tBuf(8) As Byte


        If m_hUsb = INVALID_HANDLE_VALUE Then
            Return False
        End If

        tBuf(0) = IIf(sTemp.disable = False, 1, 0)  'disable
        ' Example: temp_setting 300 (&H012C) goes out as &H2C then &H01, and -1 goes out as &HFF,
        ' &HFF because the shift keeps the sign.
        tBuf(1) = sTemp.temp_setting And &HFF       'setting LO byte
        tBuf(2) = (sTemp.temp_setting >> 8) And &HFF 'setting HI byte

        WaitForSingleObject(m_hEvent, WAIT_TIME)
        bResult = Uusbd_VendorRequest(m_hUsb, False, 0, VE_SET_TEMP, 0, 0, 8, tBuf)
        SetEvent(m_hEvent)

        Return IIf(bResult, True, False)
    End Function

    ''' <summary>
    ''' Reads the device clock and writes it to str_timedate as yyyy/MM/dd HH:mm:ss; with no device
    ''' open, str_timedate is left unchanged.
    ''' </summary>
    Public Sub ReadTime(ByRef str_timedate As String)
        Dim nlen As Short = 0
        Dim rtcBuf(12) As Byte
        Dim strVal As String = ""

        If m_hUsb = INVALID_HANDLE_VALUE Then
            Exit Sub
        End If

        WaitForSingleObject(m_hEvent, WAIT_TIME)
        nlen = Uusbd_VendorRequest(m_hUsb, True, 0, VE_GET_TIME, 0, 0, 8, rtcBuf)
        SetEvent(m_hEvent)

        ' Each byte is BCD, with the high nibble as tens and the low nibble as units, so &H59
        ' becomes 5*10+9 = 59; the year byte gets 2000 added.
        strVal = strVal & (CInt(rtcBuf(CLECK_YEAR) >> 4) * 10 + (rtcBuf(CLECK_YEAR) And MASK) + 2000) & "/"
        strVal = strVal & (CInt(rtcBuf(CLECK_MONTH) >> 4) * 10 + (rtcBuf(CLECK_MONTH) And MASK)) & "/"
        strVal = strVal & (CInt(rtcBuf(CLECK_DAY) >> 4) * 10 + (rtcBuf(CLECK_DAY) And MASK)) & " "
        strVal = strVal & (CInt(rtcBuf(CLECK_HOUR) >> 4) * 10 + (rtcBuf(CLECK_HOUR) And MASK)) & ":"
        strVal = strVal & (CInt(rtcBuf(CLECK_MIN) >> 4) * 10 + (rtcBuf(CLECK_MIN) And MASK)) & ":"
        strVal = strVal & (CInt(rtcBuf(CLECK_SEC) >> 4) * 10 + (rtcBuf(CLECK_SEC) And MASK))

        Dim dt As DateTime
        ' TryParse's result is ignored and parsing follows the current culture; on failure dt
        ' keeps DateTime's default, year 0001 January 1 at midnight. A failed read gives that same
        ' output, because a zeroed buffer yields month and day 0.
        DateTime.TryParse(strVal, dt)

        str_timedate = Format(dt, "yyyy/MM/dd HH:mm:ss")

    End Sub

    ''' <summary>
    ''' Sends the first 8 bytes of buf unchanged with VE_PUT_TIME, so the caller supplies them in
    ''' the device's clock layout; no Uusbd_Check is made and the result is discarded.
    ''' </summary>
    Public Sub SendTime(ByVal buf As Byte())
        If m_hUsb = INVALID_HANDLE_VALUE Then
            Exit Sub
        End If

        WaitForSingleObject(m_hEvent, WAIT_TIME)
        Uusbd_VendorRequest(m_hUsb, False, 0, VE_PUT_TIME, 0, 0, 8, buf)
        SetEvent(m_hEvent)
    End Sub

    ''' <summary>
    ''' Sends the same COMMAND_RESET code as SendReset.
    ''' </summary>
    Public Function SendEnd() As Boolean
        Return SendCMD(COMMAND_RESET)
    End Function

    Public Function SendReset() As Boolean
        Return SendCMD(COMMAND_RESET)
    End Function

    Public Function SendView() As Boolean
        Return SendCMD(CR_VIEW)
    End Function

    ' 傳送重新執行工作的指令給 USB Device

    Public Function SendRestartView() As Boolean
        Return SendCMD(CR_RESTARTVIEW)
    End Function

    Public Function SendUp() As Boolean
        Return SendCMD(UP_CODE)
    End Function

    Public Function SendDown() As Boolean
        Return SendCMD(DOWN_CODE)
    End Function

    ' 傳送 Stop 指令給 USB Device

    Public Function SendStop() As Boolean
        ' SendStop and SendStart both send SS_CODE, so the device receives the same command for
        ' either call.
        Return SendCMD(SS_CODE)
    End Function

    ' 傳送 START 指令給 USB Device

    Public Function SendStart() As Boolean
        Return SendCMD(SS_CODE)
    End Function
    ''' <summary>
    ''' Closes the device with Uusbd_Close and both pipes with CloseHandle, then marks all three
    ''' INVALID_HANDLE_VALUE, and any exception is discarded; Close_USB instead aborts the pipes and
    ''' marks them 0, which is the value ReadUSB treats as no pipe.
    ''' </summary>
    Public Sub CloseUSB()
        Try
            If m_hUsb <> INVALID_HANDLE_VALUE Then
                Call Uusbd_Close(m_hUsb)
            End If
            If m_hInPipe <> INVALID_HANDLE_VALUE Then
                Call CloseHandle(m_hInPipe)
            End If
            If m_hOutPipe <> INVALID_HANDLE_VALUE Then
                Call CloseHandle(m_hOutPipe)
            End If

            m_hUsb = INVALID_HANDLE_VALUE
            m_hInPipe = INVALID_HANDLE_VALUE
            m_hOutPipe = INVALID_HANDLE_VALUE
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Reads up to count bytes from the IN pipe into buf and reports the number read through
    ''' pCount; every path returns -1, so callers rely on pCount, which is 0 when no pipe is open.
    ''' </summary>
    Public Function ReadUSB(ByRef buf() As Byte, ByVal count As UInteger, ByRef pCount As UInteger) As Integer
        Dim bResult As Boolean = False, bResultOverlapped As Boolean = False, bEndRead As Boolean
        Dim bPipeBroke As Boolean = False, lRead As Integer = 0, lPointer As Integer = 0, lEvent As Int32 = 0
        Dim lError As Int32 = 0, lStatus As Int32 = 0, bResetDevice As Boolean = False, nCount As Integer = 0
        Dim cs As COMSTAT
        Dim p As IntPtr
        bResult = False
        bResultOverlapped = False
        bPipeBroke = False
        p = 0
        lRead = 0
        lPointer = 0
        lError = 0
        lStatus = 0
        bResetDevice = False

        nCount = 0
        bEndRead = True

        If m_hInPipe = 0 Then
            GoTo Close_Pipe
        End If

        p = m_hInPipe
        ClearCommError(p, lError, cs)
        bResult = ReadFile(m_hInPipe, buf, count, lRead, IntPtr.Zero)
        If bResult = False Then
            lError = GetLastError()

            ' On failure, the Win32 error decides the next step: a bad pipe ends the read at once,
            ' a broken pipe resets the IN pipe, an I/O device error sets bResetDevice, and a
            ' pending read waits for completion through GetOverlappedResult with bWait True.
            Select Case lError
                Case ERROR_BAD_PIPE : GoTo Close_Pipe
                Case ERROR_BROKEN_PIPE : Uusbd_ResetPipe(m_hInPipe)
                Case ERROR_IO_DEVICE : nCount = nCount + 1
                    nCount = 0
                    bResetDevice = True
                Case ERROR_IO_PENDING : bEndRead = False
                    bResultOverlapped = GetOverlappedResult(m_hInPipe, IntPtr.Zero, lRead, True)
                    If bResultOverlapped = False Then
                        lError = GetLastError()

                        Select Case lError
                            Case ERROR_IO_INCOMPLETE
                                bEndRead = True
                            Case ERROR_IO_DEVICE
                                nCount = nCount + 1
                                nCount = 0
                                bResetDevice = True
                        End Select
                    End If
            End Select
        End If

' All paths end here, and pCount gets whatever lRead holds.
Close_Pipe:
        pCount = lRead
        bResult = If(bResult = False AndAlso bResultOverlapped = False, 0, 1)

        If bResetDevice Then
        Else
            nCount = 0
        End If

        Return -1
    End Function
    ''' <summary>
    ''' Searches for a device in two passes and leaves the first one that opens in m_hUsb, m_hInPipe
    ''' and m_hOutPipe; the return value is m_ErrorCode, or 4 at once while USBReading is True.
    ''' </summary>
    Public Function initializel(ByVal maxDevNo As Integer, ByRef type As Byte) As Integer
        If USBReading = True Then
            Return 4
        End If

        m_ErrorCode = 0

        ' iDevNo is a Byte, so maxDevNo must stay within Byte range; the range is inclusive, so
        ' maxDevNo 2 tries three indices, each after a 100 ms pause and after closing any device
        ' opened before.
        For iDevNo As Byte = 0 To maxDevNo
            System.Threading.Thread.Sleep(100)
            If USBInit Then
                Close_USB()
            End If
            Dim k As UShort
            ' Example: iDevNo 1 gives k = &H101, and success there returns 100 + 1 + 1 = 102.
            k = CUShort(iDevNo + &H100S)
            Try
                ' 使用 Uusd_Open_mask
                m_hUsb = Uusbd_Open_mask(UU_MASK_PRODUCT, 0, 0, &H1A7A, k, &H10)
            Catch ex As Exception
                MsgBox(ex, 0)
            End Try
            ' A failure stores 1 (open), 2 (check) or 3 (pipes), closes what it opened and moves to
            ' the next index; later attempts, including the second pass, overwrite that code.
            If m_hUsb = INVALID_HANDLE_VALUE Then
                m_ErrorCode = 1
                GoTo vendorclose
            End If

            If Uusbd_Check(m_hUsb) <> UU_CHECK_OK Then
                m_ErrorCode = 2
                GoTo vendorclose
            End If

            Try
                ' The handle opened with last argument 0 is the one ReadUSB reads, and the one
                ' opened with 1 is the one SendAnimalInfo and SendPCVersion write to.
                m_hInPipe = Uusbd_OpenPipe(m_hUsb, 0, 0)
            Catch ex As Exception
                MsgBox(ex, 0)
            End Try

            Try
                m_hOutPipe = Uusbd_OpenPipe(m_hUsb, 0, 1)
            Catch ex As Exception
                MsgBox(ex, 0)
            End Try

            If m_hInPipe = INVALID_HANDLE_VALUE Or m_hOutPipe = INVALID_HANDLE_VALUE Then
                m_ErrorCode = 3
                GoTo vendorclose
            End If

            Try
                ' Both pipes are reset before use, and a thrown exception is shown with MsgBox
                ' rather than ending the search.
                Uusbd_ResetPipe(m_hInPipe)
            Catch ex As Exception
                MsgBox(ex, 0)
            End Try

            Try
                Uusbd_ResetPipe(m_hOutPipe)
            Catch ex As Exception
                MsgBox(ex, 0)
            End Try

            ' Success sets type 0 and jumps past the second pass straight to the Return.
            USBInit = True
            type = 0 ' type US 
            m_ErrorCode = 100 + iDevNo + 1
            GoTo vendorend
vendorclose:
            Close_USB()
        Next

        ' 判斷是USD Sipper
        For iDevNo As Byte = 0 To 0
            ' The second pass tries only index 0, giving k = &H110, and success returns 201 with
            ' type 1; it has no Try blocks, so driver exceptions reach the caller.
            System.Threading.Thread.Sleep(100)
            Dim k As UShort = CInt(iDevNo + &H110S)
            m_hUsb = Uusbd_Open_mask(UU_MASK_PRODUCT, 0, 0, &H1A7A, k, &H10)

            If m_hUsb = INVALID_HANDLE_VALUE Then
                m_ErrorCode = 1
                GoTo vendorclose1
            End If

            If Uusbd_Check(m_hUsb) <> UU_CHECK_OK Then
                m_ErrorCode = 2
                GoTo vendorclose1
            End If

            m_hInPipe = Uusbd_OpenPipe(m_hUsb, 0, 0)
            m_hOutPipe = Uusbd_OpenPipe(m_hUsb, 0, 1)

            If m_hInPipe = INVALID_HANDLE_VALUE Or m_hOutPipe = INVALID_HANDLE_VALUE Then
                m_ErrorCode = 3
                GoTo vendorclose1
            End If

            Uusbd_ResetPipe(m_hInPipe)
            Uusbd_ResetPipe(m_hOutPipe)
            type = 1 ' type US Sipper

            USBInit = True
            m_ErrorCode = 200 + iDevNo + 1
            Exit For
vendorclose1:
            Close_USB()
        Next
vendorend:
        Return m_ErrorCode
    End Function

    ''' <summary>
    ''' initializel calls this before each retry; it does nothing while USBReading is True, and it
    ''' marks aborted pipes 0 rather than INVALID_HANDLE_VALUE.
    ''' </summary>
    Private Sub Close_USB()

        If USBReading = True Then
            Return
        End If
        If m_hInPipe <> 0 Then
            Uusbd_AbortPipe(m_hInPipe)
            m_hInPipe = CType(0, System.IntPtr)
        End If
        If m_hOutPipe <> 0 Then
            Call Uusbd_AbortPipe(m_hOutPipe)
            m_hOutPipe = CType(0, System.IntPtr)
        End If

        If m_hUsb <> INVALID_HANDLE_VALUE Then
            Call Uusbd_Close(m_hUsb)
            m_hUsb = INVALID_HANDLE_VALUE
        End If
    End Sub
    Public Function Get_DataLen() As ULong
        Return datalen
    End Function
    Public Sub do_test()
        Dim i As ULong
        i = 0
        Do
            i = i + 1
            If i > 120000000 Then i = 0
        Loop
    End Sub

End Class
