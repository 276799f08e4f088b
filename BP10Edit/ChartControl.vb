''' <summary>
''' Draws recordings onto two existing charts. _chart1 must already hold series named HR, Pressure,
''' Sk0, Sk1, FitLine and VerticalLine, because they are looked up by name and never created here.
''' _chart2's series are rebuilt by SetSeries.
''' </summary>
Public Class ChartControl
    Dim _chart1 As DataVisualization.Charting.Chart
    Dim _chart2 As DataVisualization.Charting.Chart
    Dim zoomX As Double = 1 'the amounth to zoom with
    Dim zoomY As Double = 1 'the amounth to zoom with
    Private Shared _fileProcessingInstance As FileProcessing
    ''' <summary>
    ''' Multiplier from a sample index to an X coordinate, used by every plotting method. With the
    ''' default of 2, index 100 is drawn at x = 200.
    ''' </summary>
    Private OndataInterval As Integer = 2
    Public Sub Set_OndataInterval(datainter As Integer)
        Me.OndataInterval = datainter
    End Sub

    Public Sub New(ByVal chart1 As DataVisualization.Charting.Chart, ByVal chart2 As DataVisualization.Charting.Chart)

        _chart1 = chart1
        _chart2 = chart2
    End Sub

    ''' <summary>
    ''' Empties the points of every series on both charts, but keeps the series themselves.
    ''' </summary>
    Public Sub ChartSeriesClear()
        For Each ser As DataVisualization.Charting.Series In _chart1.Series

            ser.Points.Clear()
        Next
        For Each ser2 As DataVisualization.Charting.Series In _chart2.Series

            ser2.Points.Clear()
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds _chart2 with HR at index 0, followed by Series0 to Series(count-1) at indices 1 to
    ''' count. FillChart relies on this offset when it writes marker i into series 1 + i.
    ''' </summary>
    Public Sub SetSeries(count As Integer, ByRef flag As Boolean)
        _chart2.Series.Clear()

        Dim hr_series As New DataVisualization.Charting.Series("HR")
        hr_series.ChartType = DataVisualization.Charting.SeriesChartType.FastLine
        hr_series.Color = Color.Black
        _chart2.Series.Add(hr_series)
        For i = 0 To count - 1
            Dim series As New DataVisualization.Charting.Series("Series" & i)
            series.ChartType = DataVisualization.Charting.SeriesChartType.FastLine
            series.Color = Color.Blue
            _chart2.Series.Add(series)
        Next
        For Each ser As DataVisualization.Charting.Series In _chart2.Series
            ser.IsVisibleInLegend = False
        Next
    End Sub

    Public Shared Sub SetFileProcessingInstance(fileProcessingInstance As FileProcessing)
        _fileProcessingInstance = fileProcessingInstance
    End Sub

    ''' <summary>
    ''' Stores the instance in the shared field before plotting, so FillFitLine works on the
    ''' recording drawn most recently. Because the field is Shared, every ChartControl sees the same
    ''' recording.
    ''' </summary>
    Public Sub FillChart(fileProcessingInstance As FileProcessing, ByRef flag As Boolean, flag1 As Boolean)


        SetFileProcessingInstance(fileProcessingInstance)
        ' One _chart2 series is made per M_RADD entry, so each marker index has its own line
        ' series.
        SetSeries(_fileProcessingInstance.M_RADD.Length, flag)
        flag = True

        For Each ser As DataVisualization.Charting.Series In _chart1.Series
            ser.Points.Clear()
        Next
        For Each ser2 As DataVisualization.Charting.Series In _chart2.Series
            ser2.Points.Clear()
        Next

        ' The loop bound comes from ad1.Length, and the same index is also read from ad2. The HR
        ' curve goes on both charts, the pressure curve only on _chart1.
        For x = 0 To fileProcessingInstance.ad1.Length - 1
            _chart1.Series("HR").Points.AddXY(x * OndataInterval, MD_dll.Hint(_fileProcessingInstance.ad2(x)))
            _chart2.Series("HR").Points.AddXY(x * OndataInterval, MD_dll.Hint(_fileProcessingInstance.ad2(x)))
            _chart1.Series("Pressure").Points.AddXY(x * OndataInterval, MD_dll.Hint(_fileProcessingInstance.ad1(x)))
        Next


        ' Each nonzero M_RADD value becomes a vertical line from -150 to 0 at that sample. For
        ' example, M_RADD(3) = 250 with an interval of 2 gives the points (500, -150) and (500, 0)
        ' in series 4. Zero entries are skipped.
        For i = 0 To _fileProcessingInstance.Q_RADD()
            If _fileProcessingInstance.M_RADD(i) <> 0 Then
                _chart2.Series(1 + i).Points.AddXY(_fileProcessingInstance.M_RADD(i) * OndataInterval, -150)
                _chart2.Series(1 + i).Points.AddXY(_fileProcessingInstance.M_RADD(i) * OndataInterval, 0)

            End If
        Next
        ' Sk0 is always drawn as a vertical segment from -100 to 50. Sk1 and the fitted curve are
        ' drawn only when flag1 is True.
        _chart1.Series("Sk0").Points.AddXY(_fileProcessingInstance._sk0 * OndataInterval, MD_dll.CHART1SKL)
        _chart1.Series("Sk0").Points.AddXY(_fileProcessingInstance._sk0 * OndataInterval, MD_dll.CHART1SKH)
        If flag1 = True Then
            _chart1.Series("Sk1").Points.AddXY(_fileProcessingInstance._sk1 * OndataInterval, MD_dll.CHART1SKL)
            _chart1.Series("Sk1").Points.AddXY(_fileProcessingInstance._sk1 * OndataInterval, MD_dll.CHART1SKH)

            ' Takes 4000 FittingArray entries. Negative entries are added with a NaN Y value
            ' instead of a plotted value.
            For i = 0 To 3999
                If _fileProcessingInstance.FittingArray(i) < 0 Then
                    _chart1.Series("FitLine").Points.AddXY(i * OndataInterval, Double.NaN)
                Else
                    _chart1.Series("FitLine").Points.AddXY(i * OndataInterval, MD_dll.Hint(_fileProcessingInstance.FittingArray(i)))
                End If

            Next

        End If

    End Sub

    Public Sub RemoveFitLine()
        _chart1.Series("FitLine").Points.Clear()
    End Sub

    ''' <summary>
    ''' Appends points rather than replacing them, so call RemoveFitLine first to avoid drawing the
    ''' curve twice. It needs FillChart or SetFileProcessingInstance to have stored a recording
    ''' beforehand.
    ''' </summary>
    Public Sub FillFitLine()

        For i = 0 To 3999

            If _fileProcessingInstance.FittingArray(i) < 0 Then
                _chart1.Series("FitLine").Points.AddXY(i * OndataInterval, Double.NaN)
            Else
                _chart1.Series("FitLine").Points.AddXY(i * OndataInterval, MD_dll.Hint(_fileProcessingInstance.FittingArray(i)))

            End If
        Next

    End Sub
    ''' <summary>
    ''' Each call lowers the shared MD_dll.scaleFactor by 0.1 and wraps it back to 1 once it drops
    ''' below 0.2. The result is a repeating zoom-in cycle on the secondary Y axis only. At a factor
    ''' of 0.5, the range becomes -100 to 400.
    ''' </summary>
    Public Sub ZoomYAxis(flag As Boolean)
        'Zoom factor
        MD_dll.scaleFactor -= 0.1

        If MD_dll.scaleFactor < 0.2 Then

            MD_dll.scaleFactor = 1
        End If

        Dim newMinY As Double = MD_dll.Chart1YMIN * MD_dll.scaleFactor
        Dim newMaxY As Double = MD_dll.Chart1YMAX * MD_dll.scaleFactor

        ' Modify the min and max values of the Y axis
        _chart1.ChartAreas(0).AxisY2.Minimum = newMinY
        _chart1.ChartAreas(0).AxisY2.Maximum = newMaxY

        ' Invalidate the chart to redraw
        _chart1.Invalidate()

    End Sub

    ''' <summary>
    ''' Shows X from 0 to zoomX on both the primary and secondary X axes. zoomX is in plotted units,
    ''' meaning sample index times OndataInterval.
    ''' </summary>
    Public Sub ZoomXAxis(flag As Boolean, zoomX As Integer)

        _chart1.ChartAreas(0).AxisX.ScaleView.Zoom(0, CDbl(zoomX))
        _chart1.ChartAreas(0).AxisX2.ScaleView.Zoom(0, CDbl(zoomX))

    End Sub

    ''' <summary>
    ''' The series name is built from the id, so skId = 1 clears "Sk1".
    ''' </summary>
    Public Sub RemoveSkLine(skId As Byte)
        _chart1.Series("Sk" & skId).Points.Clear()

    End Sub
    ''' <summary>
    ''' Redraws the named Sk line at a new sample position. It uses the same -100 to 50 span as
    ''' FillChart, so the moved line matches the original.
    ''' </summary>
    Public Sub MoveSkLine(skId As Byte, newSK As Int16)
        Dim lineName As String
        lineName = "Sk" & skId
        _chart1.Series(lineName).Points.Clear()
        _chart1.Series(lineName).Points.AddXY(newSK * OndataInterval, MD_dll.CHART1SKL)
        _chart1.Series(lineName).Points.AddXY(newSK * OndataInterval, MD_dll.CHART1SKH)

    End Sub
    Public Sub RemoveVerticalLine()

        _chart1.Series("VerticalLine").Points.Clear()

    End Sub
    Public Sub SetBackground(ByVal backColor As Color)
        _chart1.ChartAreas(0).BackColor = backColor
    End Sub

    Public Sub SetTitle(ByVal title As String)
    End Sub

End Class
