Public Class DGVtoExcelTests
    ' Grid columns 部门 (hidden), 基本工资, 奖金, 姓名 under the tree 部门 | 工资 over 基本工资 and 奖金 | 姓名,
    ' with 姓名 displayed first.
    <Fact>
    Public Sub ExportsTitleMergedHeadersAndVisibleColumnsInDisplayOrder()
        Dim tree As New TreeView
        tree.Nodes.Add("部门")
        Dim pay = tree.Nodes.Add("工资")
        pay.Nodes.Add("基本工资")
        pay.Nodes.Add("奖金")
        tree.Nodes.Add("姓名")
        Dim g As New DataGridView With {.AllowUserToAddRows = False}
        For Each n In {"部门", "基本工资", "奖金", "姓名"}
            g.Columns.Add(n, n)
        Next
        g.Columns("部门").Visible = False
        g.Columns("姓名").DisplayIndex = 0
        g.Rows.Add("财务部", 3000, 500, "张三")
        g.Rows.Add("销售部", 3200, 800, "李四")
        Dim file = IO.Path.GetTempFileName()
        Assert.True(VBprinter.DGVtoExcel.DGVToExcel(g, tree, "工资表", file, "单位：元", "制表：财务部"))
        Dim rows = Text.RegularExpressions.Regex.Matches(IO.File.ReadAllText(file), "<tr>.*</tr>").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Value).ToArray()
        Assert.Contains("font-weight:bold", rows(0))
        Assert.Equal({
            "<tr><td colspan=""3"">工资表</td></tr>",
            "<tr><td colspan=""3"">单位：元</td></tr>",
            "<tr><td rowspan=""2"">姓名</td><td colspan=""2"">工资</td></tr>",
            "<tr><td>基本工资</td><td>奖金</td></tr>",
            "<tr><td>张三</td><td>3000</td><td>500</td></tr>",
            "<tr><td>李四</td><td>3200</td><td>800</td></tr>",
            "<tr><td colspan=""3"">制表：财务部</td></tr>"},
            rows.Select(Function(r) Text.RegularExpressions.Regex.Replace(r, " style=""[^""]*""", "")))
        Assert.False(VBprinter.DGVtoExcel.DGVToExcel(Nothing, tree))
        ' A tree whose leaves are not the grid's columns gives the flat export, to the same file with the same texts.
        tree.Nodes.Add("备注")
        Dim flat = IO.Path.GetTempFileName()
        Assert.True(VBprinter.DGVtoExcel.DGVToExcel(g, tree, "工资表", flat, "单位：元", "制表：财务部"))
        Dim html = IO.File.ReadAllText(flat)
        Assert.All({"工资表", "单位：元", "<td>姓名</td><td>基本工资</td><td>奖金</td>", "制表：财务部"}, Sub(s) Assert.Contains(s, Text.RegularExpressions.Regex.Replace(html, " style=""[^""]*""", "")))
    End Sub
End Class
