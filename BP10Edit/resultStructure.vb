''' <summary>
''' A default-initialized instance leaves timedata, reservr, radd1 and radd2 as Nothing. Only New(s)
''' allocates them.
''' </summary>
Structure resultStructure
    Dim id1 As Short
    Dim Sbp As Short 'mmHg
    Dim Mbp As Short 'mmHg
    Dim Dbp As Short  'mmHg
    Dim hrtrt As Short 'bpm
    Dim sk0 As Short
    Dim sk1 As Short
    Dim rrz As Short
    Dim Smt As Short '数量级是0.0001秒, 测量时间加倍CFF
    Dim bc As Short  '表示脉搏次数
    Dim autsta As Short 'auto start
    Dim autcnt As Short
    Dim cnt As Short 'total  package
    Dim Err As Short 'err
    Dim timedata() As Byte   '5yy+mm+dd+hh+mn+ss+ms
    Dim reservr() As Byte
    Dim id2 As Short
    Dim radd1() As Short '数量级是0.005秒  (共32个数据)
    Dim id3 As Short
    Dim radd2() As Short '数量级是0.005秒  (共19个数据)

    ''' <summary>
    ''' The argument s is never read. It exists only so the arrays can be sized: 12 time bytes, 25
    ''' reserved bytes, 32 radd1 values and 19 radd2 values.
    ''' </summary>
    Public Sub New(ByVal s As Integer)
        timedata = New Byte(11) {}
        reservr = New Byte(24) {}
        radd1 = New Short(31) {}
        radd2 = New Short(18) {}

    End Sub

End Structure
