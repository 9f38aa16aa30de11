Public Class MulHeaderDataGridViewTests
    ' 工资 spans 基本工资 and 奖金; 合计 is a plain column. The top band of the header over the two
    ' children must be one box: no grid line where the children meet, the parent's text across it.
    <Fact>
    Public Sub DrawsParentBandOnceAcrossItsChildren()
        Dim tree As New TreeView
        Dim pay = tree.Nodes.Add("工资")
        pay.Nodes.Add("基本工资")
        pay.Nodes.Add("奖金")
        tree.Nodes.Add("合计")
        Dim g As New VBprinter.MulHeaderDataGridView With {.RowHeadersVisible = False, .Width = 400, .Height = 200, .GridColor = Color.Black}
        g.EnableHeadersVisualStyles = False
        g.ColumnHeadersDefaultCellStyle.BackColor = Color.White
        g.ColumnHeadersDefaultCellStyle.ForeColor = Color.Black
        For Each n In {"基本工资", "奖金", "合计"}
            g.Columns.Add(n, n)
            g.Columns(n).Width = 100
        Next
        g.ColHeaderTreeView = tree
        g.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        g.ColumnHeadersHeight = 60
        g.CreateControl()
        Dim bmp As New Bitmap(g.Width, g.Height)
        g.DrawToBitmap(bmp, New Rectangle(0, 0, g.Width, g.Height))
        Dim x = g.GetColumnDisplayRectangle(1, False).Left
        Dim top = g.GetCellDisplayRectangle(0, -1, False).Top
        Dim dark = Function(px As Integer, py As Integer) bmp.GetPixel(px, py).GetBrightness() < 0.5
        ' Lower band: the children's own boxes meet at x with a grid line.
        Assert.True(dark(x, top + 45) OrElse dark(x - 1, top + 45))
        ' Upper band: no line at x, and the parent's text is drawn across it.
        Assert.False(dark(x, top + 3) OrElse dark(x - 1, top + 3))
        Dim inkNearJoin = Enumerable.Range(x - 30, 60).Any(Function(px) Enumerable.Range(top + 5, 20).Any(Function(py) dark(px, py)))
        Assert.True(inkNearJoin)
    End Sub
End Class
