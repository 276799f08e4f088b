Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' Applies colour and line-width settings to the Chart given at construction, which needs one chart
''' area and at least five series. Series 0 takes the pressure colour and series 1 the heart-rate
''' colour, while widths go to series 0 and 2 or to 1, 3 and 4.
''' </summary>
Public Class Display
    Dim chart As Chart

    Sub New(ByVal chartControl As Chart)
        chart = chartControl
    End Sub

    ''' <summary>
    ''' An unknown colour name gives ARGB 0, a fully transparent colour.
    ''' </summary>
    Public Sub SetBackGround(ByVal colorName As String)
        chart.BackColor = Color.FromName(colorName)
        chart.ChartAreas(0).BackColor = Color.FromName(colorName)

    End Sub

    Public Sub SetPressParagram(ByVal colorName As String, ByVal lineWidth As Integer)
        chart.Series(0).Color = Color.FromName(colorName)
        chart.Series(0).BorderWidth = lineWidth
        chart.Series(2).BorderWidth = lineWidth
    End Sub

    Public Sub SetHrParagram(ByVal colorName As String, ByVal lineWidth As Integer)
        chart.Series(1).Color = Color.FromName(colorName)
        chart.Series(1).BorderWidth = lineWidth
        chart.Series(3).BorderWidth = lineWidth
        chart.Series(4).BorderWidth = lineWidth
    End Sub
End Class
