' Part of the Excel stand-in (see Application.vb): a chart sheet of a block of cells. ChartArea.Copy draws it with
' System.Drawing: a column per point of each series (bar types as horizontal bars, line types as lines, other types as
' columns), the title, axis titles, tick labels, major gridlines, the legend at the right (with its border and shadow),
' data labels, a colour per category for a single series with VaryByCategories, and no background where an interior's
' ColorIndex is xlColorIndexNone. Kept as set but not drawn: the data table, minor gridlines, bar shapes and walls.
Public Class Charts
    Public Function Add() As Chart
        Return New Chart
    End Function
End Class

Public Class Chart
    Private Shared ReadOnly Palette() As Color = {Color.FromArgb(79, 129, 189), Color.FromArgb(192, 80, 77), Color.FromArgb(155, 187, 89),
                                                  Color.FromArgb(128, 100, 162), Color.FromArgb(75, 172, 198), Color.FromArgb(247, 150, 70)}
    ' The category and the value axis, by XlAxisType.
    Private ReadOnly axislist() As Axis = {New Axis, New Axis With {.HasMajorGridlines = True}}
    Private ReadOnly seriesitems As New SeriesCollection
    Private ReadOnly groups As New ChartGroups From {New ChartGroup}
    Private categories() As String = {}

    Public Property ChartType As XlChartType = XlChartType.xlColumnClustered
    Public Property HasTitle As Boolean
    Public ReadOnly Property ChartTitle As New ChartTitle
    Public Property HasLegend As Boolean = True
    Public ReadOnly Property Legend As New Legend
    Public Property HasDataTable As Boolean
    Public ReadOnly Property DataTable As New DataTable
    Public ReadOnly Property PlotArea As New PlotArea
    Public ReadOnly Property Walls As New Walls
    Public ReadOnly Property ChartArea As ChartArea

    Friend Sub New()
        ChartArea = New ChartArea(Me)
    End Sub

    ''' <summary>Charts Source plotted by columns (xlColumns, the only way VBprinter plots): the first CategoryLabels
    ''' columns label the categories, each further column is a series named by its first SeriesLabels rows; both counts
    ''' are 1 when omitted. The titles given set the chart's and the axes' titles; Format and ExtraTitle are not used.</summary>
    Public Sub ChartWizard(Optional Source As Object = Nothing, Optional Gallery As Object = Nothing, Optional Format As Object = Nothing,
                           Optional PlotBy As Object = Nothing, Optional CategoryLabels As Object = Nothing, Optional SeriesLabels As Object = Nothing,
                           Optional HasLegend As Object = Nothing, Optional Title As Object = Nothing, Optional CategoryTitle As Object = Nothing,
                           Optional ValueTitle As Object = Nothing, Optional ExtraTitle As Object = Nothing)
        If Given(PlotBy) AndAlso CInt(PlotBy) <> XlRowCol.xlColumns Then Throw New NotSupportedException("ChartWizard: only xlColumns")
        If Given(Gallery) Then ChartType = CType(Gallery, XlChartType)
        If Given(HasLegend) Then Me.HasLegend = CBool(HasLegend)
        If Given(Title) Then ChartTitle.Text = CStr(Title) : HasTitle = ChartTitle.Text <> ""
        For Each t In {(CategoryTitle, Axes(XlAxisType.xlCategory)), (ValueTitle, Axes(XlAxisType.xlValue))}
            If Given(t.Item1) Then t.Item2.AxisTitle.Text = CStr(t.Item1) : t.Item2.HasTitle = t.Item2.AxisTitle.Text <> ""
        Next
        If Not Given(Source) Then Return
        Dim r As Range = Source
        Dim catcols = If(Given(CategoryLabels), CInt(CategoryLabels), 1), first = r.Row1 + If(Given(SeriesLabels), CInt(SeriesLabels), 1)
        ReDim categories(r.Row2 - first)
        For row = first To r.Row2
            categories(row - first) = If(catcols = 0, CStr(row - first + 1), BlockText(r.Sheet, row, r.Col1, row, r.Col1 + catcols - 1))
        Next
        seriesitems.Clear()
        For col = r.Col1 + catcols To r.Col2
            Dim s As New Series With {.Name = If(first = r.Row1, "Series" & (seriesitems.Count + 1), BlockText(r.Sheet, r.Row1, col, first - 1, col))}
            ReDim s.Values(categories.Length - 1)
            For row = first To r.Row2
                Dim v = r.Sheet.GetCell(row, col, False).Value
                s.Values(row - first) = If(IsNumeric(v), CDbl(v), 0)
            Next
            seriesitems.Add(s)
        Next
    End Sub

    ''' <summary>Charts Source as ChartWizard does when given only the range.</summary>
    Public Sub SetSourceData(Source As Range, Optional PlotBy As Object = Nothing)
        ChartWizard(Source, PlotBy:=PlotBy)
    End Sub

    ''' <summary>The axis of Type (of the primary group, the only one VBprinter uses).</summary>
    Public Function Axes(Type As XlAxisType, Optional AxisGroup As XlAxisGroup = XlAxisGroup.xlPrimary) As Axis
        Return axislist(Type - 1)
    End Function

    Public Property HasAxis(Index1 As XlAxisType, Optional Index2 As XlAxisGroup = XlAxisGroup.xlPrimary) As Boolean
        Get
            Return Axes(Index1).Shown
        End Get
        Set(value As Boolean)
            Axes(Index1).Shown = value
        End Set
    End Property

    ''' <summary>All series, or series Index (from 1).</summary>
    Public Function SeriesCollection(Optional Index As Object = Nothing) As Object
        If Index Is Nothing Then Return seriesitems
        Return seriesitems(CInt(Index) - 1)
    End Function

    ''' <summary>The chart's one group of series, as a collection or by Index 1.</summary>
    Public Function ChartGroups(Optional Index As Object = Nothing) As Object
        If Index Is Nothing Then Return groups
        Return groups(CInt(Index) - 1)
    End Function

    ''' <summary>Labels every point with its series name, category name and value, as ShowSeriesName, ShowCategoryName and
    ''' ShowValue say (ShowValue, when omitted, by Type), joined by Separator; with none of the three, no labels. The
    ''' other options are for legend keys, leader lines, pie and bubble charts, which this stand-in does not draw.</summary>
    Public Sub ApplyDataLabels(Optional Type As XlDataLabelsType = XlDataLabelsType.xlDataLabelsShowValue, Optional LegendKey As Object = Nothing,
                               Optional AutoText As Object = Nothing, Optional HasLeaderLines As Object = Nothing, Optional ShowSeriesName As Object = Nothing,
                               Optional ShowCategoryName As Object = Nothing, Optional ShowValue As Object = Nothing, Optional ShowPercentage As Object = Nothing,
                               Optional ShowBubbleSize As Object = Nothing, Optional Separator As Object = Nothing)
        For Each s In seriesitems
            s.Labels.Clear()
            For i = 0 To categories.Length - 1
                Dim parts As New List(Of String)
                If Given(ShowSeriesName) AndAlso CBool(ShowSeriesName) Then parts.Add(s.Name)
                If Given(ShowCategoryName) AndAlso CBool(ShowCategoryName) Then parts.Add(categories(i))
                If If(Given(ShowValue), CBool(ShowValue), Type = XlDataLabelsType.xlDataLabelsShowValue) Then parts.Add(CStr(s.Values(i)))
                If parts.Count > 0 Then s.Labels.Add(New DataLabel With {.Text = Join(parts.ToArray(), If(Given(Separator), CStr(Separator), ","))})
            Next
        Next
    End Sub

    ' Whether an optional argument was passed (omitted ones are Nothing or Type.Missing).
    Private Shared Function Given(value As Object) As Boolean
        Return value IsNot Nothing AndAlso Not TypeOf value Is System.Reflection.Missing
    End Function

    ' The texts of a block of cells, joined by spaces.
    Private Shared Function BlockText(sheet As Worksheet, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer) As String
        Dim parts As New List(Of String)
        For row = row1 To row2
            For col = col1 To col2
                parts.Add(Convert.ToString(sheet.GetCell(row, col, False).Value))
            Next
        Next
        Return Join(parts.ToArray(), " ")
    End Function

    ''' <summary>The chart as a picture of 800 x 600 pixels.</summary>
    Friend Function Draw() As Bitmap
        Dim bmp As New Bitmap(800, 600)
        Using g = Graphics.FromImage(bmp)
            If ChartArea.Interior.Filled Then g.Clear(Color.White)
            Dim horizontal = ChartType = XlChartType.xlBarClustered, isline = ChartType = XlChartType.xlLine
            Dim catAxis = Axes(XlAxisType.xlCategory), valAxis = Axes(XlAxisType.xlValue)
            Dim vary = groups(0).VaryByCategories AndAlso seriesitems.Count = 1
            Dim colour = Function(series As Integer, point As Integer) Palette(If(vary, point, series) Mod Palette.Length)
            Dim area As New RectangleF(10, 10, bmp.Width - 20, bmp.Height - 20)
            If HasTitle Then area = DrawSideText(g, ChartTitle, area, 0)
            If HasLegend Then area = DrawLegend(g, If(vary, categories, seriesitems.Select(Function(s) s.Name).ToArray()), area)
            Dim leftaxis = If(horizontal, catAxis, valAxis), bottomaxis = If(horizontal, valAxis, catAxis)
            If leftaxis.HasTitle Then area = DrawSideText(g, leftaxis.AxisTitle, area, 2)
            If bottomaxis.HasTitle Then area = DrawSideText(g, bottomaxis.AxisTitle, area, 1)

            ' The value scale: from 0, or the lowest value below it, to the highest, in steps of 1, 2 or 5 times a power of ten.
            Dim values = seriesitems.SelectMany(Function(s) s.Values).Concat({0.0}).ToArray()
            Dim span = values.Max() - values.Min(), unit = If(span = 0, 1, 10 ^ Math.Floor(Math.Log10(span / 5)))
            Dim stepsize = {1, 2, 5, 10}.Select(Function(m) m * unit).First(Function(s) s * 5 >= span)
            Dim vmin = Math.Floor(values.Min() / stepsize) * stepsize, vmax = Math.Max(Math.Ceiling(values.Max() / stepsize) * stepsize, vmin + stepsize)
            Dim ticks = Enumerable.Range(0, CInt(Math.Round((vmax - vmin) / stepsize)) + 1).Select(Function(k) vmin + k * stepsize).ToArray()

            Using catfont = catAxis.TickLabels.Font.ToDrawingFont(), valfont = valAxis.TickLabels.Font.ToDrawingFont()
                Dim cattexts = If(catAxis.Shown, categories, {}), valtexts = If(valAxis.Shown, ticks.Select(Function(t) CStr(Math.Round(t, 10))).ToArray(), {})
                Dim lefttexts = If(horizontal, cattexts, valtexts), leftfont = If(horizontal, catfont, valfont)
                Dim leftwidth = lefttexts.Select(Function(t) g.MeasureString(t, leftfont).Width).DefaultIfEmpty(0).Max()
                Dim bottomheight = If(If(horizontal, valtexts, cattexts).Length > 0, If(horizontal, valfont, catfont).GetHeight(g), 0)
                Dim p = RectangleF.FromLTRB(area.Left + leftwidth + 6, area.Top + 8, area.Right - 12, area.Bottom - bottomheight - 4)
                Dim n = Math.Max(categories.Length, 1)
                ' A point of the plot area from a place along the category axis (0 to n categories) and a value.
                Dim pt = Function(c As Double, v As Double) As PointF
                             Dim along = (v - vmin) / (vmax - vmin)
                             If horizontal Then Return New PointF(CSng(p.Left + along * p.Width), CSng(p.Bottom - c / n * p.Height))
                             Return New PointF(CSng(p.Left + c / n * p.Width), CSng(p.Bottom - along * p.Height))
                         End Function

                If PlotArea.Interior.Filled Then g.FillRectangle(Brushes.White, p)
                If valAxis.HasMajorGridlines Then
                    For Each t In ticks
                        g.DrawLine(Pens.LightGray, pt(0, t), pt(n, t))
                    Next
                End If
                If catAxis.HasMajorGridlines Then
                    For c = 0 To n
                        g.DrawLine(Pens.LightGray, pt(c, vmin), pt(c, vmax))
                    Next
                End If

                ' Bars take the middle of each category, leaving half a bar's width and more (Excel's gap of 150%) between categories.
                Dim barwidth = 1 / (seriesitems.Count + 1.5)
                For j = 0 To seriesitems.Count - 1
                    Dim s = seriesitems(j), place = If(isline, 0.5, (1.25 + j) * barwidth)
                    Dim centres = Enumerable.Range(0, s.Values.Length).Select(Function(i) i + place).ToArray()
                    If isline AndAlso s.Values.Length > 1 Then
                        Using pen As New Pen(colour(j, 0), 2)
                            g.DrawLines(pen, centres.Select(Function(c, i) pt(c, s.Values(i))).ToArray())
                        End Using
                    ElseIf Not isline Then
                        For i = 0 To s.Values.Length - 1
                            Dim a = pt(centres(i) - barwidth / 2, 0), b = pt(centres(i) + barwidth / 2, s.Values(i))
                            Using brush As New SolidBrush(colour(j, i))
                                g.FillRectangle(brush, RectangleF.FromLTRB(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y)))
                            End Using
                        Next
                    End If
                    Dim labelformat As New StringFormat With {.Alignment = If(horizontal, StringAlignment.Near, StringAlignment.Center), .LineAlignment = If(horizontal, StringAlignment.Center, StringAlignment.Far)}
                    For i = 0 To s.Labels.Count - 1
                        Using f = s.Labels(i).Font.ToDrawingFont()
                            g.DrawString(s.Labels(i).Text, f, Brushes.Black, pt(centres(i), s.Values(i)) + If(horizontal, New SizeF(2, 0), New SizeF(0, -2)), labelformat)
                        End Using
                    Next
                Next

                If valAxis.Shown Then g.DrawLine(Pens.Gray, pt(0, vmin), pt(0, vmax))
                If catAxis.Shown Then g.DrawLine(Pens.Gray, pt(0, 0), pt(n, 0))
                For k = 0 To valtexts.Length - 1
                    DrawTick(g, valtexts(k), valfont, pt(0, ticks(k)), Not horizontal)
                Next
                ' Category labels too wide (or, at the left, too high) for their place: only every so many.
                Dim extent = If(horizontal, catfont.GetHeight(g), cattexts.Select(Function(t) g.MeasureString(t, catfont).Width + 4).DefaultIfEmpty(0).Max())
                Dim every = Math.Max(1, CInt(Math.Ceiling(extent / (If(horizontal, p.Height, p.Width) / n))))
                For i = 0 To cattexts.Length - 1 Step every
                    DrawTick(g, cattexts(i), catfont, pt(i + 0.5, vmin), horizontal)
                Next
            End Using
        End Using
        Return bmp
    End Function

    ' Draws a tick label at point q of the plot area's left edge (right-aligned before it) or bottom edge (centred below it).
    Private Shared Sub DrawTick(g As Graphics, text As String, font As Drawing.Font, q As PointF, onleft As Boolean)
        Dim sf As New StringFormat With {.Alignment = If(onleft, StringAlignment.Far, StringAlignment.Center), .LineAlignment = If(onleft, StringAlignment.Center, StringAlignment.Near)}
        g.DrawString(text, font, Brushes.Black, q.X - If(onleft, 4, 0), q.Y + If(onleft, 0, 2), sf)
    End Sub

    ' Draws a title centred along the top (side 0), the bottom (1) or, turned upwards, the left (2) of area; returns the rest.
    Private Shared Function DrawSideText(g As Graphics, title As ChartTitle, area As RectangleF, side As Integer) As RectangleF
        Using f = title.Font.ToDrawingFont()
            Dim h = g.MeasureString(title.Text, f).Height
            Dim sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
            Select Case side
                Case 0
                    g.DrawString(title.Text, f, Brushes.Black, New RectangleF(area.X, area.Y, area.Width, h), sf)
                    Return RectangleF.FromLTRB(area.Left, area.Top + h + 4, area.Right, area.Bottom)
                Case 1
                    g.DrawString(title.Text, f, Brushes.Black, New RectangleF(area.X, area.Bottom - h, area.Width, h), sf)
                    Return RectangleF.FromLTRB(area.Left, area.Top, area.Right, area.Bottom - h - 4)
                Case Else
                    Dim state = g.Save()
                    g.TranslateTransform(area.Left + h / 2, area.Top + area.Height / 2)
                    g.RotateTransform(-90)
                    g.DrawString(title.Text, f, Brushes.Black, 0, 0, sf)
                    g.Restore(state)
                    Return RectangleF.FromLTRB(area.Left + h + 4, area.Top, area.Right, area.Bottom)
            End Select
        End Using
    End Function

    ' Draws the legend, a coloured key and a name per entry, centred at the right of area; returns the rest of area.
    Private Function DrawLegend(g As Graphics, names() As String, area As RectangleF) As RectangleF
        Using f = Legend.Font.ToDrawingFont()
            Dim lh = f.GetHeight(g) + 2
            Dim w = names.Select(Function(s) g.MeasureString(s, f).Width).DefaultIfEmpty(0).Max() + lh + 8
            Dim box As New RectangleF(area.Right - w, area.Top + (area.Height - names.Length * lh - 8) / 2, w, names.Length * lh + 8)
            If Legend.Shadow Then g.FillRectangle(Brushes.Gray, box.X + 3, box.Y + 3, box.Width, box.Height)
            g.FillRectangle(Brushes.White, box)
            If Legend.Border.Continuous Then g.DrawRectangle(Pens.Black, box.X, box.Y, box.Width, box.Height)
            For i = 0 To names.Length - 1
                Using key As New SolidBrush(Palette(i Mod Palette.Length))
                    g.FillRectangle(key, box.X + 4, box.Y + 4 + i * lh + lh / 4, lh / 2, lh / 2)
                End Using
                g.DrawString(names(i), f, Brushes.Black, box.X + 4 + lh * 0.75F, box.Y + 4 + i * lh)
            Next
            Return RectangleF.FromLTRB(area.Left, area.Top, box.Left - 8, area.Bottom)
        End Using
    End Function
End Class
