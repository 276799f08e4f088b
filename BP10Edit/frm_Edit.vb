Imports System.Text
Imports System.IO.Path
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Devices
Imports System.Threading
Imports System.Drawing.Printing
Imports System.Collections.Generic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_Edit
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DetailedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectALLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveFromListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveToRecycleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lb_dbp_unit As System.Windows.Forms.Label
    Friend WithEvents lb_mbp_unit As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents AuditTrailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AuditTrailToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReproducedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem


    ''' <summary>
    ''' Created empty at construction, so Count and For Each work before any file or folder is
    ''' opened; nothing in this declaration prevents the same path from being added twice.
    ''' </summary>
    Public fileList As New List(Of String) '文件例表
    ''' <summary>
    ''' Short holds -32768 to 32767, so any value assigned here that comes from a wider type must
    ''' fit that range or the conversion throws OverflowException.
    ''' </summary>
    Public hr, sbp, mbp, dbp As Short
    ''' <summary>
    ''' Holds Nothing until something assigns it, so code that reads it must run only after a file
    ''' has been opened.
    ''' </summary>
    Public openFile As FileProcessing
    Public chartControl As ChartControl   '图表
    Public chartIni As Boolean = False                                '图表是否创建
    ''' <summary>
    ''' Zero-based arrays with three entries each, so a lookup index must be 0, 1 or 2; anything
    ''' else throws IndexOutOfRangeException, and reordering the entries changes which text a given
    ''' index shows.
    ''' </summary>
    Public AType() As String = {"MOUSE", "RAT", "OTHER"}
    Public EType() As String = {"RABBIT/MONKEY", "DOG", "OTHER"}
    Public err As Short
    Public skMove As Integer = 0           ' 鼠标滑动离标记1s以内忽略

    Public reflesh As Boolean = False       ' 重绘

    Public zoomX As Integer = 4000             '快捷键ctrl+up
    Public zoomY As Integer = 700              '快捷键ctrl+right

    Public analysisFlag As Boolean = False    '是否处于分析状态
    Public folderPath As String = ""          '打开的目录
    ''' <summary>
    ''' Dim at class level makes these fields Private to the form. They are built once per form, 13
    ''' and 10 spaces long, and reused for every exported line, so changing either count shifts the
    ''' column layout of all text exports.
    ''' </summary>
    Dim spacesBefore As String = New String(" "c, 13) '将数据导出文本时空格数
    Dim spacesAfter As String = New String(" "c, 10)

    Public fitLineFlag As Boolean = False     ' 是否处于定标曲线窗口
    Public mdbShowFlag As Boolean = True      ' 是否显示处于哪个曲线


    Public currentX As Double                 '当前坐标位置
    ''' <summary>
    ''' pageNum starts at 0 while totleNum starts at 1, so before any file is shown the form already
    ''' reports one page.
    ''' </summary>
    Public pageNum As Integer = 0
    Public totleNum As Integer = 1
    Public zoomYflag As Boolean = True    '是否可以增加Ｙ坐标，文件显示翻屏
    Public zoomXflag As Boolean = True    '按Ｙ轴放大，是否可以按X轴缩小
    ''' <summary>
    ''' In Visual Basic the number in avalue(1) is the upper bound, not the length, so this array
    ''' has two elements, avalue(0) and avalue(1), both 0.0 until assigned; bvalue also has two
    ''' elements, indices 0 and 1.
    ''' </summary>
    Dim avalue(1) As Double
    Dim bvalue() As Double = {1700, -300}
    ''' <summary>
    ''' Class-level Doubles start at 0.0, so before the first mouse event on a chart both read as
    ''' the origin.
    ''' </summary>
    Dim xValue, yValue As Double     '图表当前鼠标点
    Public mouseMoveFlag As Boolean = True    '鼠标浮动才显示
    ''' <summary>
    ''' Keys fields start as Keys.None (value 0) until a key handler stores a code in them.
    ''' </summary>
    Dim key_code_done As Keys
    Dim key_code_shift As Keys
    ''' <summary>
    ''' Unlike fileList this builder is not created here, so it is Nothing until some code assigns a
    ''' new StringBuilder, and calling Append before that throws NullReferenceException.
    ''' </summary>
    Dim content As StringBuilder

    ''' <summary>
    ''' InitializeComponent creates the controls held in the WithEvents fields above, so any code
    ''' that reads those fields, including handlers raised while the form loads, must run after this
    ''' call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose runs even if disposing the component container
        ' throws, so the form's own window handle and child controls are always released.
        Try
            ' disposing is False when the finalizer calls this method; managed objects such as the
            ' container must not be touched then. components can be Nothing when the form holds no
            ' components that need a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
