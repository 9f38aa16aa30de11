' ParaseHTML reads a table through a WinForms WebBrowser, whose engine under Mono is the stand-in
' stubs/mono-webkit (test.runsettings sets MONO_BROWSER_ENGINE=webkit).
Public Class WebParmHtmlTests
    Private ReadOnly grid As New DataGridView With {.AllowUserToAddRows = False, .AllowUserToDeleteRows = False}
    Private tree As TreeView

    Private Function Parse(ByVal html As String, ByVal headerrows As Integer, Optional ByVal usestyle As Boolean = False) As String
        Return New VBprinter.WebParmHtml(usestyle).ParaseHTML(html, grid, tree, headerrows)
    End Function

    Private Shared Function Texts(ByVal nodes As TreeNodeCollection) As String
        Return String.Join(",", nodes.Cast(Of TreeNode).Select(Function(n) n.Text & If(n.Nodes.Count > 0, "(" & Texts(n.Nodes) & ")", "")))
    End Function

    <Fact>
    Public Sub ParsesCaptionHeaderTreeColumnsAndRows()
        Dim title = Parse(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "paytable.html")), 2)
        Assert.Equal("三月工资表", title)
        Assert.Equal("姓名,部门,工资(基本工资,奖金,合计)", Texts(tree.Nodes))
        Assert.Equal({"姓名", "部门", "基本工资", "奖金", "合计"}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
        Assert.Equal(3, grid.RowCount)
        Assert.Equal({"职员03", "技术部", "3411", "159", "3570"}, grid.Rows(2).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
        ' A row whose first cell holds a table is left out; the rows after it are read all the same.
        Parse("<table><tr><th>甲</th><th>乙</th></tr><tr><td><table><tr><td>子</td></tr></table></td><td>1</td></tr><tr><td>丙</td><td>2</td></tr></table>", 1)
        Assert.Equal({"丙", "2"}, grid.Rows(grid.RowCount - 1).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
    End Sub

    ' 编号 covers all three header rows and 基本 the lower two: each heading goes under the one above its column.
    ' 基本信息 spans two rows and two columns: each column it covers takes the heading below it.
    <Fact>
    Public Sub PutsEachHeadingUnderTheCellSpanningItsColumn()
        Parse("<table><tr><th rowspan=3>编号</th><th colspan=3>工资</th></tr><tr><th rowspan=2>基本</th><th colspan=2>津贴</th></tr>" &
              "<tr><th>交通</th><th>餐费</th></tr><tr><td>1</td><td>2</td><td>3</td><td>4</td></tr></table>", 3)
        Assert.Equal("编号,工资(基本,津贴(交通,餐费))", Texts(tree.Nodes))
        Parse("<table><tr><th rowspan=3>姓名</th><th colspan=2 rowspan=2>基本信息</th><th colspan=2>成绩</th></tr><tr><th colspan=2>笔试</th></tr>" &
              "<tr><th>年龄</th><th>性别</th><th>期中</th><th>期末</th></tr><tr><td>张三</td><td>19</td><td>男</td><td>88</td><td>92</td></tr></table>", 3)
        Assert.Equal("姓名,基本信息(年龄,性别),成绩(笔试(期中,期末))", Texts(tree.Nodes))
        Assert.Equal({"姓名", "年龄", "性别", "期中", "期末"}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
        Parse("<table><tr><th rowspan=3>姓名</th><th colspan=2>成绩</th><th colspan=2 rowspan=2>基本信息</th></tr><tr><th colspan=2>笔试</th></tr>" &
              "<tr><th>期中</th><th>期末</th><th>年龄</th><th>性别</th></tr><tr><td>张三</td><td>88</td><td>92</td><td>19</td><td>男</td></tr></table>", 3)
        Assert.Equal("姓名,成绩(笔试(期中,期末)),基本信息(年龄,性别)", Texts(tree.Nodes))
        Assert.Equal({"姓名", "期中", "期末", "年龄", "性别"}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
    End Sub

    ' Mono's MsgBox is a modal form: a WinForms timer, ticking inside its loop, notes its text and closes it.
    <Fact>
    Public Sub RefusesATableWithoutRows()
        Dim shown As New List(Of String)
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    For Each box In Application.OpenForms.OfType(Of Form).Where(Function(f) f.Modal).ToList()
                                        shown.Add(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                                        box.Close()
                                    Next
                                End Sub
        closer.Start()
        Assert.Equal("空表", Parse("<table><caption>空表</caption></table>", 1))
        closer.Stop()
        Assert.Equal({"抱歉，没有找到要打印的数据，如果您的表格确实有数据要打印，则可能是本控件无法解析您的表格"}, shown)
        Assert.Equal(0, grid.ColumnCount)
        ' Header rows with no data row under them give no data rows.
        Assert.Equal("", Parse("<table><tr><th rowspan=2>姓名</th><th colspan=2>工资</th></tr><tr><th>基本</th><th>奖金</th></tr></table>", 2))
        Assert.Equal(0, grid.RowCount)
    End Sub

    ' A cell's colours and size come from its style, else its font tag and its row's bgcolor, else the table's style.
    <Fact>
    Public Sub ReadsColoursAndFontSizes()
        Parse("<table style='color:#000080;font-size:9pt'><tr><th>甲</th><th>乙</th></tr><tr bgcolor=#FFFF00>" &
              "<td style='color:#FF0000;font-size:12pt;background-color:#00FF00'>1</td><td><font color=#0000FF size=4>2</font></td></tr></table>", 1, True)
        Dim styled = grid.Rows(0).Cells(0).Style, tagged = grid.Rows(0).Cells(1).Style, header = grid.Columns(0).HeaderCell.Style
        Assert.Equal({&HFFFF0000, &HFF00FF00, 12.0F}, {styled.ForeColor.ToArgb, styled.BackColor.ToArgb, styled.Font.Size})
        Assert.Equal({&HFF0000FF, &HFFFFFF00, 10.9F}, {tagged.ForeColor.ToArgb, tagged.BackColor.ToArgb, tagged.Font.Size})
        Assert.Equal({&HFF000080, 9.0F}, {header.ForeColor.ToArgb, header.Font.Size})
        Assert.True(header.Font.Bold)
    End Sub
End Class
