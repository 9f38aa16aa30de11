Public Class mytreeTests
    ' 姓名 | 工资 over (应发 over 基本工资, 奖金) and 扣款: three levels over four columns.
    <Fact>
    Public Sub HeaderCellsSpanTheirVisibleColumnsAndLevels()
        Dim tree As New TreeView
        tree.Nodes.Add("姓名")
        Dim pay = tree.Nodes.Add("工资")
        Dim gross = pay.Nodes.Add("应发")
        gross.Nodes.Add("基本工资")
        gross.Nodes.Add("奖金")
        pay.Nodes.Add("扣款")
        Dim g As New DataGridView
        For Each n In {"c0", "c1", "c2", "c3"}
            g.Columns.Add(n, n)
        Next
        Dim t As New VBprinter.mytree(tree, g)
        Dim cell = Function(col As Integer, level As Integer) t.GetNodeText(col, level) & "," & t.GetCellWidthCols(col, level) & "," & t.GetCellHeightLevels(col, level)
        Assert.Equal({3, 4}, {t.GetLeves(), t.GetColumns()})
        Assert.Equal({"姓名,1,3", "", "工资,3,1", "应发,2,1", "基本工资,1,1", "工资,0,0", "奖金,1,1", "扣款,1,2", ",0,0"},
                     {cell(0, 1), t.GetNodeText(0, 2), cell(1, 1), cell(1, 2), cell(1, 3), cell(2, 1), cell(2, 3), cell(3, 2), cell(3, 3)})
        ' With 基本工资 hidden, the merges start at 奖金 and cover one column fewer.
        g.Columns(1).Visible = False
        Assert.Equal({"工资,2,1", "应发,1,1"}, {cell(2, 1), cell(2, 2)})
        t.SetDVGHeaderText()
        Assert.Equal({"姓名", "基本工资", "奖金", "扣款"}, g.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
    End Sub
End Class
