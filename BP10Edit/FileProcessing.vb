''' <summary>
''' Loads one measurement file, copies fixed-offset parts of it into header, table and sample
''' arrays, and offers accessors and helpers over the results. Analysis reads the whole file, hashes
''' it, slices the 256-byte header fm into text fields and settings, copies the tables al, _m_sk and
''' _m_radd, then unpacks two sample channels into ad1 and ad2 through MD_dll and finally computes
''' _m_hrtrt. BpValue, SetBpValue, SetSK01, getSMDbp, IsMbp and Q_RADD read or change the state
''' Analysis filled, so they should run after it. Load failures show a message box and return False.
''' </summary>
Public Class FileProcessing
    Public _md5 As String = ""


    Public Const constBUF_Len As Integer = 64
    Public _FilePath As String = ""
    Private resultWord As resultStructure
    Public _aniInfo As animalInfoStructure
    Public Const dataLength As Integer = 4000
    ''' <summary>
    ''' VB bounds are upper bounds, so ad1 and ad2 hold dataLength + 1 values, indices 0 to 4000.
    ''' </summary>
    Public ad1(dataLength) As Int16
    Public ad2(dataLength) As Int16
    Public fileBytes As Byte()
    Public _Sbp As Int16
    Public _Mbp As Int16
    Public _Dbp As Int16
    Public _Rrz As Int16
    Public fm(255) As Byte
    ''' <summary>
    ''' Ten rows of forty Int16 values make the 800 bytes copied at offset 128. The layout is
    ''' row-major, so al(0, 31) is the 32nd value of the first row.
    ''' </summary>
    Public al(9, 39) As Int16
    ''' <summary>
    ''' Holds 100 values, but Analysis copies only 128 bytes (64 values) into it. Later entries keep
    ''' their current contents, which Q_RADD treats as zero-terminated.
    ''' </summary>
    Public _m_radd(99) As Int16
    Public _m_hrtrt As Int16
    Private _senseId As Byte
    Private _smt As Int16

    Dim m_s As Short
    Private _expTime As String = ""
    Private _devType As String = ""
    Public Const startPoint As Integer = 528
    ''' <summary>
    ''' Read cursor of upack8x1, kept between calls so a later call can resume where the last one
    ''' stopped.
    ''' </summary>
    Public cp1 As Integer
    Public _m_sk(39) As Int16
    Private _fittingArray(dataLength - 1) As Int16
    Public _sk0 As Short
    Public _sk1 As Short
    Public new_rrz As Short
    Public m_sanpling_interval As Integer = 2
    Public bpmf As Byte
    Public Property SMT As Int16
        Get
            Return _smt
        End Get
        Set(value As Int16)
        End Set
    End Property
    Public Property DEVTYPE() As String
        Get
            Return _devType
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property EXPTIME() As String
        Get
            Return _expTime
        End Get
        Set(value As String)
        End Set
    End Property
    Public Property SenseID() As Byte
        Get
            Return _senseId
        End Get
        Set(value As Byte)
        End Set
    End Property
    Public Property M_HRTRT As Int16
        Get
            Return _m_hrtrt
        End Get
        Set(value As Int16)
        End Set
    End Property
    Public Property ANIINFO() As animalInfoStructure
        Get
            Return _aniInfo
        End Get
        Set(value As animalInfoStructure)
        End Set
    End Property
    Public Property M_RADD As Int16()
        Get
            Return _m_radd
        End Get
        Set(value As Int16())
        End Set
    End Property


    Public Property FittingArray() As Int16()
        Get
            Return _fittingArray
        End Get
        Set(value As Int16())
        End Set
    End Property

    Public Property M_SK() As Int16()
        Get
            Return _m_sk
        End Get
        Set(value As Int16())
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores the assigned value and stores the index argument, so FilePath(p) =
    ''' anything sets the path to p.
    ''' </summary>
    Public Property FilePath(ByVal filePathStr As String) As Object
        Get
            Return _FilePath
        End Get
        Set(ByVal value As Object)
            _FilePath = filePathStr
        End Set
    End Property

    Public Sub New(ByVal filePath As String)
        _FilePath = filePath
    End Sub

    Public Sub GetExpTime(ByVal timestr() As Byte)
        ' Needs at least 16 bytes. Sixteen ASCII characters become two 8-character halves joined
        ' by a space, so "AAAAAAAABBBBBBBB" yields "AAAAAAAA BBBBBBBB".
        Dim bb As String = System.Text.Encoding.ASCII.GetString(timestr, 0, 16)
        _expTime = bb.Substring(0, 8) & " " & bb.Substring(8, 8)
    End Sub
    Public Function Analysis() As Boolean
        Dim sense_id As Integer
        Dim tmp As Byte()
        Try
            fileBytes = IO.File.ReadAllBytes(_FilePath)
        Catch ex As Exception
            MsgBox(_FilePath & " " & ex.Message)
            Return False
        End Try
        ' The hash covers the file as read, before the padding added below.
        _md5 = MD_dll.ComputeFileMD5Hash(fileBytes)
        Try
            ' A file too short for any copy in this block raises an exception, which the Catch
            ' reports. The radd copy alone needs 928 + 128 = 1056 bytes.
            Array.Copy(fileBytes, 0, fm, 0, 256)
            Buffer.BlockCopy(fileBytes, 928, M_RADD, 0, 128)
            Buffer.BlockCopy(fileBytes, 128, _m_sk, 0, 80)
            ' _m_sk and al both start at offset 128, so _m_sk is a separate copy of al's first
            ' row. _sk0 therefore equals _m_sk(31) right after loading.
            Buffer.BlockCopy(fileBytes, 128, al, 0, 800)
            _sk0 = al(0, 31)
            _sk1 = al(0, 32)
            ' al(9, 20) comes from byte offset 128 + (9 * 40 + 20) * 2 = 888.
            _Rrz = al(9, 20)


            tmp = New Byte(15) {}
            Array.Copy(fm, 0, tmp, 0, 16)
        Catch ex As Exception
            MsgBox(_FilePath & " " & ex.Message)
            Return False
        End Try


        GetExpTime(tmp)
        tmp = New Byte(7) {}
        Array.Copy(fm, 16, tmp, 0, 8)
        _aniInfo.AID = System.Text.Encoding.ASCII.GetString(tmp, 0, 8)
        tmp = New Byte(7) {}
        Array.Copy(fm, 24, tmp, 0, 8)
        _aniInfo.EID = System.Text.Encoding.ASCII.GetString(tmp, 0, 8)

        tmp = New Byte(7) {}
        Array.Copy(fm, 32, tmp, 0, 8)
        _aniInfo.Weight = System.Text.Encoding.ASCII.GetString(tmp, 0, 8)
        tmp = New Byte(7) {}
        Array.Copy(fm, 40, tmp, 0, 8)
        _aniInfo.SexAge = System.Text.Encoding.ASCII.GetString(tmp, 0, 8)

        tmp = New Byte(31) {}
        Array.Copy(fm, 48, tmp, 0, 32)
        _aniInfo.Comment = System.Text.Encoding.ASCII.GetString(tmp, 0, 32)


        ' A zero byte becomes 1, so _smt is never 0 when passed to exhrtrt.
        _smt = IIf(fm(96) = 0, 1, fm(96))

        ' fm holds unsigned bytes, so only the upper bound matters. Any value above 7 rejects the
        ' file.
        sense_id = IIf((fm(105) >= 0) And (fm(105) <= 7), fm(105), -1)

        If sense_id = -1 Then
            MsgBox(_FilePath & " File Open Error! Please Check File!")
            Return False
        End If
        _senseId = sense_id
        ' Letters other than A to D leave _devType unchanged.
        Select Case fm(120)
            Case Asc("A")
                _devType = TypeOfDEV.BP2010A.ToString()
            Case Asc("B")
                _devType = TypeOfDEV.BP2010E.ToString()
            Case Asc("C")
                _devType = TypeOfDEV.BP98A.ToString()
            Case Asc("D")
                _devType = TypeOfDEV.BP98E.ToString()
        End Select

        ' Grows the array by three zero bytes and keeps its contents.
        ReDim Preserve fileBytes(fileBytes.Length + 2)
        ' The packed data starts at &H420 = 1056, straight after the radd block (928 + 128). Zero
        ' means the unpack failed. Fewer than dataLength - 1 values is rejected.
        Dim rate As Int16 =
        MD_dll.upack8x(ad1(0), fileBytes, 0, &H420)
        If rate = 0 Then
            MsgBox(_FilePath & " A/D Data unpack Error!")
            Return False
        End If
        If rate < dataLength - 1 Then
            MsgBox(_FilePath & " A/D Data number is not enough!")
            Return False
        End If

        ' The second channel is unpacked from the same buffer and offset, with 1 instead of 0 as
        ' the third argument.
        rate =
        MD_dll.upack8x(ad2(0), fileBytes, 1, &H420)
        If rate = 0 Then
            MsgBox(_FilePath & " A/D Data unpack Error!")
            Return False
        End If
        If rate < dataLength - 1 Then
            MsgBox(_FilePath & " A/D Data number is not enough!")
            Return False
        End If
        bpmf = fm(113)


        ' Runs last because it needs _m_radd and _smt, which are set above.
        whrt()
        Return True
    End Function

    Public Function upack8x1(ByVal dest() As Int16, ByVal src() As Byte,
    ByVal continue_f As Int16) As Int16
        Dim dstcnt, n As Int16
        Dim delta As SByte
        Dim delta2 As Int16
        Dim bytes2 As Int16
        Dim data As Byte
        Dim Wsize As UInt16
        upack8x1 = 0
        ' Zero restarts the stream at byte 0. Any other value continues from cp1.
        If (continue_f = 0) Then cp1 = 0
        Wsize = src(cp1)
        cp1 += 1
        Wsize = Wsize Or (CUShort(src(cp1)) << 8)
        ' The little-endian block size counts its own two bytes. Starting at s, Wsize becomes s +
        ' size - 1, the last byte of the block.
        Wsize = Wsize + cp1 - 2

        cp1 += 1

        ' The first sample is a raw little-endian 16-bit value. Every later sample is the previous
        ' one plus a delta.
        dest(0) = src(cp1)

        dest(0) = dest(0) Or (CShort(src(cp1 + 1)) << 8)

        cp1 += 2
        dstcnt = 1
        While cp1 <= Wsize
            ' &HFF maps to -1, an odd control value. The run branch then yields n = 255.
            If src(cp1) = &HFF Then
                delta = -1
            Else
                delta = CSByte(src(cp1) - If(src(cp1) > &H7F, 256, 0))
            End If
            cp1 += 1
            ' An odd control value starts a run of n = (delta >> 1) And &HFF nibble deltas, two
            ' per data byte with the low nibble first. For control 7, n = 3, so two bytes give
            ' three samples.
            If (delta And 1) <> 0 Then
                n = CType(delta >> 1, SByte) And &HFF
                For i As Int16 = 1 To n
                    data = src(cp1)
                    cp1 += 1
                    delta = CType(((CType(((data << 4) And &HFF), Int16)) >> 4), SByte)
                    dest(dstcnt) = dest(dstcnt - 1) + CType(delta, Int32)

                    dstcnt += 1
                    ' Returns 0 when more than dataLength samples would be written.
                    If dstcnt > dataLength Then Return 0
                    ' Advances the loop counter a second time so each data byte consumes two
                    ' counts.
                    i = i + 1
                    If (i <= n) Then
                        delta2 = (CType(((data >> 4) And &HFF), Int16))
                        dest(dstcnt) = dest(dstcnt - 1) + CType(delta2, Int32)

                        dstcnt += 1
                        If dstcnt > dataLength Then Return 0
                    End If
                Next

            Else
                ' Control values with low bits 10 add (delta >> 2) And &HFF, so control 10 adds 2.
                If ((delta And 3) = 2) Then
                    dest(dstcnt) = dest(dstcnt - 1) + (CType((delta >> 2) And &HFF, Int16))
                Else
                    ' Otherwise reads an Int16 starting at the control byte itself, adds it
                    ' shifted right by 2, and moves the cursor two bytes further.
                    bytes2 =
                    BitConverter.ToInt16(src, cp1 - 1)
                    cp1 += 2
                    dest(dstcnt) = dest(dstcnt - 1) + (bytes2 >> 2)

                End If
                dstcnt += 1
                If dstcnt > dataLength Then Return 0
            End If
        End While

        ' Counts the samples decoded after the first one.
        Return dstcnt - 1

    End Function

    Public Sub whrt()
        _m_hrtrt = MD_dll.exhrtrt(_m_radd, _smt)


    End Sub

    ''' <summary>
    ''' s, m and d come from indices 0, 2 and 1, the same order SetBpValue writes.
    ''' </summary>
    Public Sub BpValue(ByRef s As Int16, ByRef m As Int16, ByRef d As Int16)
        s = _m_sk(0)
        m = _m_sk(2)
        d = _m_sk(1)
    End Sub

    Public Sub SetBpValue(ByVal s As Int16, ByVal m As Int16, ByVal d As Int16)
        ' Stores twice the value MD_dll.Hint returns.
        _m_sk(0) = MD_dll.Hint(s) * 2
        _m_sk(2) = MD_dll.Hint(m) * 2
        _m_sk(1) = MD_dll.Hint(d) * 2
    End Sub

    ''' <summary>
    ''' Writes _sk0 and _sk1 into columns 31 and 32 of both row 0 and row 9, although Analysis reads
    ''' them only from row 0.
    ''' </summary>
    Public Sub SetSK01()
        al(0, 31) = _sk0
        al(0, 32) = _sk1
        al(9, 31) = _sk0
        al(9, 32) = _sk1
    End Sub

    Public Sub getSMDbp(ByVal sk0 As Int16,
    ByVal sk1 As Int16, ByVal rrz As Int16)
        ' Reads ad1(sk0) to ad1(sk0 + 3), so sk0 must be between 0 and 3997. The same rule applies
        ' to a nonzero sk1.
        _Sbp = MD_dll.exmn4(ad1(sk0), ad1(sk0 + 1), ad1(sk0 + 2),
        ad1(sk0 + 3))
        ' A zero sk1 sets both _Mbp and _Dbp to 0, so IsMbp returns False.
        If (sk1 = 0) Then
            _Mbp = 0
            _Dbp = 0
        Else
            _Mbp = MD_dll.exmn4(ad1(sk1), ad1(sk1 + 1),
            ad1(sk1 + 2), ad1(sk1 + 3))
            Dim tmp As Int32 = _Sbp
            Dim tmp2 As Int32 = _Mbp
            ' Widened to Int32 because 300 * _Mbp overflows Int16. The result is (3M - S) / 2, so
            ' S = 120 and M = 100 give 18000 / 200 = 90.
            Dim tmp3 As Int32 = (300 * tmp2 - 100 * tmp)
            _Dbp = tmp3 / 200
        End If
        _Rrz = rrz
    End Sub

    Public Function IsMbp() As Boolean


        If _Mbp > 0 Then Return True Else Return False


    End Function

    ''' <summary>
    ''' Returns the index of the first zero in _m_radd. If none of the 100 entries is zero, the
    ''' function reaches its end and yields the Integer default 0.
    ''' </summary>
    Public Function Q_RADD() As Integer
        Dim i As Integer
        For i = 0 To 99
            If _m_radd(i) = 0 Then Return i
        Next
    End Function
End Class
