Imports VBprinter

''' <summary>
''' Checks that ChartGraph turns a grid into a bar chart by reading the chart's pixels back. Grid
''' builds a DataGridView whose first column holds labels and the rest values, SetDataSource takes
''' it, and AssertBars measures the image GetChartImage gives. Bars come row by row, one per visible
''' value column, so the first row's 10 and 40 come before the second row's 30 and 20. With no
''' visible value column the image is Nothing.
''' </summary>
Public Class ChartGraphTests
    <Fact>
    Public Sub ChartOfAGridHasABarPerValueAsHighAsTheValue()
        Dim chart As New ChartGraph With {.Title = "工资", .TitleX = "姓名", .TitleY = "金额"}
        chart.SetDataSource(Grid({"甲", 10, 40}, {"乙", 30, 20}, {"丙", 20, 5}))
        AssertBars({10, 40, 30, 20, 20, 5}, chart.GetChartImage())
    End Sub

    <Fact>
    Public Sub HiddenRowsAndColumnsAreLeftOutAndOneColumnGivesNothing()
        Dim g = Grid({"甲", 10, 99, 40}, {"乙", 99, 99, 99}, {"丙", 20, 99, 5})
        g.Rows(1).Visible = False
        g.Columns(2).Visible = False
        Dim chart As New ChartGraph
        chart.SetDataSource(g)
        AssertBars({10, 40, 20, 5}, chart.GetChartImage())
        g.Columns(3).Visible = False
        g.Columns(1).Visible = False
        chart = New ChartGraph
        chart.SetDataSource(g)
        Assert.Null(chart.GetChartImage())
        chart = New ChartGraph
        chart.SetDataSource(Grid({"甲"}, {"乙"}))
        Assert.Null(chart.GetChartImage())
    End Sub

    Private Shared Function Grid(ParamArray rows()() As Object) As DataGridView
        ' Without this the grid would end with an empty row for new input, adding to Rows.
        Dim g As New DataGridView With {.AllowUserToAddRows = False}
        For c = 0 To rows(0).Length - 1
            g.Columns.Add("c" & c, If(c = 0, "姓名", "金额" & c))
        Next
        For Each row In rows
            g.Rows.Add(row)
        Next
        Return g
    End Function

    ' The bars, left to right, are the runs of one opaque, not grey colour that stand on the lowest such row (the axis);
    ' their heights must be as the values are, to within two pixels.
    Private Shared Sub AssertBars(values() As Integer, img As Image)
        Dim bmp As New Bitmap(img)
        Dim coloured = Function(c As Color) c.A = 255 AndAlso Not (c.R = c.G AndAlso c.G = c.B)
        Dim columns As New List(Of (Colour As Integer, Bottom As Integer, Height As Integer))
        For x = 0 To bmp.Width - 1
            Dim y = bmp.Height - 1
            Do While y >= 0 AndAlso Not coloured(bmp.GetPixel(x, y))
                y -= 1
            Loop
            Dim top = y
            ' Climbs while the pixel above matches the bottom one. When no coloured pixel is
            ' found, y and top stay -1, giving colour 0 and height 1.
            Do While top > 0 AndAlso bmp.GetPixel(x, top - 1) = bmp.GetPixel(x, y)
                top -= 1
            Loop
            columns.Add((If(y < 0, 0, bmp.GetPixel(x, y).ToArgb()), y, y - top + 1))
        Next
        Dim axis = columns.Max(Function(c) c.Bottom)
        ' A bar several pixels wide gives the same tuple at each x, so only the first of each run
        ' is kept and each bar counts once.
        Dim bars = columns.Where(Function(c, x) c.Bottom = axis AndAlso (x = 0 OrElse Not columns(x - 1).Equals(c))).Select(Function(c) c.Height).ToArray()
        Assert.Equal(values.Length, bars.Length)
        For i = 0 To values.Length - 1
            ' Heights are compared in proportion. If the tallest bar is 200 pixels for 40, a value
            ' of 10 needs 48 to 52 pixels.
            Assert.InRange(bars(i), values(i) * bars.Max() / values.Max() - 2, values(i) * bars.Max() / values.Max() + 2)
        Next
    End Sub
End Class
