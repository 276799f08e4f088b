Imports System.Runtime.InteropServices

''' <summary>
''' Groups the entry points of the native sftwave.dll drawing library as Shared Cdecl declarations,
''' together with the enums and colour ids used with them. No graph state is kept here, so each call
''' names its graph by nGpId or nGraphId and, where needed, its channel by nCHId.
''' </summary>
Public Class cls_graphic
    ''' <summary>
    ''' In mbUSBDLL, graphic_release calls sftw_deleteGraph for its graph before it calls
    ''' sftw_release. Graph removal therefore always comes first and the library release last.
    ''' </summary>
    <DllImport("sftwave.dll", EntryPoint:="sftw_initWave", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_initWave()
    End Sub
    <DllImport("sftwave.dll", EntryPoint:="sftw_release", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_release()
    End Sub

    ''' <summary>
    ''' The Boolean result is marshalled as a 4-byte Win32 BOOL, which is the default for platform
    ''' invoke, so any nonzero native value reads as True.
    ''' </summary>
    <DllImport("sftwave.dll", EntryPoint:="sftw_addGraph", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function sftw_addGraph(nGpId As Integer, hWnd As IntPtr, nWidth As Integer, nHeight As Integer) As Boolean
    End Function
    <DllImport("sftwave.dll", EntryPoint:="sftw_deleteGraph", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_deleteGraph(nGpId As Integer)
    End Sub

    ''' <summary>
    ''' strCHName goes out as ANSI text, because the attribute sets no CharSet. The same holds for
    ''' sftw_addCH.
    ''' </summary>
    <DllImport("sftwave.dll", EntryPoint:="sftw_addCH_Extend", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function sftw_addCH_Extend(nGpId As Integer, nCHId As Integer, strCHName As String, nFre As Integer, nLeftAxisId As Integer, nBottomAxisId As Integer) As Boolean
    End Function
    <DllImport("sftwave.dll", EntryPoint:="sftw_addCH", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function sftw_addCH(nGpId As Integer, nCHId As Integer, strCHName As String, nFre As Integer) As Boolean
    End Function
    <DllImport("sftwave.dll", EntryPoint:="sftw_deleteCH", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_deleteCH(nGpId As Integer, nChId As Integer)
    End Sub

    ''' <summary>
    ''' ClearData in mbUSBDLL calls this before it resets the scan mode and turns refresh back on.
    ''' </summary>
    <DllImport("sftwave.dll", EntryPoint:="sftw_clearData", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_clearData(nGpId As Integer)
    End Sub
    ''' <summary>
    ''' pData is ByRef, so the native side receives the address of that Integer rather than its
    ''' value. nLen is passed beside it by value.
    ''' </summary>
    <DllImport("sftwave.dll", EntryPoint:="sftw_addData", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_addData(ByVal nGpId As Integer, nCHId As Integer, ByRef pData As Integer, nLen As Integer)
    End Sub

    <DllImport("sftwave.dll", EntryPoint:="sftw_showGrid", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_showGrid(nGpId As Integer, bShow As Boolean)
    End Sub
    <DllImport("sftwave.dll", EntryPoint:="sftw_showRuler", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_showRuler(nGpId As Integer, nMask As Integer, bShow As Boolean, bShowTick As Boolean)
    End Sub
    <DllImport("sftwave.dll", EntryPoint:="sftw_setCHColor", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_setCHColor(nGpId As Integer, nCHId As Integer, nColorId As Integer, pData As Integer)
    End Sub
    <DllImport("sftwave.dll", EntryPoint:="sftw_resize", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_resize(nGraphId As Integer, nWidth As Integer, nHeight As Integer)
    End Sub
    <DllImport("sftwave.dll", EntryPoint:="sftw_layoutView", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_layoutView(nGraphId As Integer, nMode As Integer)
    End Sub
    ''' <summary>
    ''' Enum arguments such as eMode reach the native side as their underlying Integer values.
    ''' </summary>
    Public Enum emLayoutMode
        layout_single = 0
        layout_horz = 1
    End Enum
    ''' <summary>
    ''' The members after NotAutomatic count up implicitly, so FullAutomatic is 1 and
    ''' ScreenAutomatic is 2. This is the value sftw_setAutoYMode receives.
    ''' </summary>
    Public Enum emAxisAutoModes
        NotAutomatic = 0
        FullAutomatic
        ScreenAutomatic
    End Enum

    ''' <summary>
    ''' ClearData selects scan_loop, which is 2, with nMaxShowCount set to 2000 times speedMode. For
    ''' speedMode 1 that gives 2000, and for speedMode 2 it gives 4000.
    ''' </summary>
    Public Enum emScanMode
        scan_moveFixed = 0
        scan_append = 1
        scan_loop = 2
        scan_fixed = 3
    End Enum

    <DllImport("sftwave.dll", EntryPoint:="sftw_autoY", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_autoY(nGraphId As Integer, nCHId As Integer, bAuto As Boolean)
    End Sub
    <DllImport("sftwave.dll", EntryPoint:="sftw_setRange_Y", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_setRange_Y(nGraphId As Integer, nCHId As Integer, nMin As Integer, nMax As Integer)
    End Sub
    ''' <summary>
    ''' Takes the same arguments as sftw_setRange_Y plus one more, nMinRange, passed by value.
    ''' </summary>
    <DllImport("sftwave.dll", EntryPoint:="sftw_setRange_Y2", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_setRange_Y2(nGraphId As Integer, nCHId As Integer, nMin As Integer, nMax As Integer, nMinRange As Integer)
    End Sub
    <DllImport("sftwave.dll", EntryPoint:="sftw_setScanMode", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_setScanMode(nGraphId As Integer, eMode As emScanMode, nMaxShowCount As Integer)
    End Sub
    ''' <summary>
    ''' ClearData enables refresh with this call as its last step, after clearing data and setting
    ''' the scan mode.
    ''' </summary>
    <DllImport("sftwave.dll", EntryPoint:="sftw_enableRefresh", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_enableRefresh(nGraphId As Integer, bEnable As Boolean)
    End Sub
    <DllImport("sftwave.dll", EntryPoint:="sftw_setCenterYFixed", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_setCenterYFixed(nGraphId As Integer, nCHId As Integer, Y As Double)
    End Sub
    <DllImport("sftwave.dll", EntryPoint:="sftw_setAutoYMode", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_setAutoYMode(nGraphId As Integer, nCHId As Integer, eMode As emAxisAutoModes)
    End Sub
    <DllImport("sftwave.dll", EntryPoint:="sftw_resetYMinMax", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_resetYMinMax(nGraphId As Integer, nCHId As Integer)
    End Sub
    <DllImport("sftwave.dll", EntryPoint:="sftw_enableZoom", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_enableZoom(nGraphId As Integer, bEnable As Boolean)
    End Sub
    <DllImport("sftwave.dll", EntryPoint:="sftw_setScanWidth", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_setScanWidth(nGraphId As Integer, nCHId As Integer, nWidth As Integer)
    End Sub
    <DllImport("sftwave.dll", EntryPoint:="sftw_setWaveWidth", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub sftw_setWaveWidth(nGraphId As Integer, nCHId As Integer, nWidth As Integer)
    End Sub

    ''' <summary>
    ''' These are declared without As, so they are instance fields of type Object holding boxed
    ''' Integers, unlike the Shared members around them. Their values equal COLOR_BK_ID and
    ''' COLOR_WAVE_ID.
    ''' </summary>
    Public color_id_bk = 1
    Public color_id_wave = 3

    ''' <summary>
    ''' Shared Integer constants. The ids run from 1 to 5, and COLOR_CNT is a separate constant set
    ''' to 4.
    ''' </summary>
    Public Const COLOR_CNT As Integer = 4
    Public Const COLOR_BK_ID As Integer = 1
    Public Const COLOR_GRID_ID As Integer = 2
    Public Const COLOR_WAVE_ID As Integer = 3
    Public Const COLOR_SCAN_ID As Integer = 4
    Public Const COLOR_AXIS_ID As Integer = 5

End Class
