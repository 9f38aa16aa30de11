Imports VBprinter

' Grid and scheme printing of VB2008Print: the pages are read back from the report the control saves,
' as lines of texts (same top, left to right, joined by "|").
Public Class VB2008PrintGridTests
    Private Shared ReadOnly Near As StringAlignment = StringAlignment.Near, Center As StringAlignment = StringAlignment.Center, Far As StringAlignment = StringAlignment.Far

    Private Shared Function NewPrint() As VB2008Print
        Return New VB2008Print With {.IsShowErrorMSG = False, .PaperMargins = New Printing.Margins(200, 200, 200, 200)}
    End Function

    ' The demo's pay table: 姓名, 部门, 基本工资, 奖金, 合计 under 工资; its header is two levels high.
    Private Shared Function PayGrid(ByVal rows As Integer) As DataGridView
        Dim g As New DataGridView With {.AllowUserToAddRows = False, .ColumnHeadersHeight = 46}
        For Each n In {"姓名", "部门", "基本工资", "奖金", "合计"}
            g.Columns.Add(n, n)
        Next
        Dim depts() As String = {"财务部", "销售部", "技术部"}
        For i = 1 To rows
            Dim basic = 3000 + (i * 137) Mod 2000, bonus = (i * 53) Mod 900
            g.Rows.Add("职员" & i.ToString("00"), depts(i Mod 3), basic, bonus, basic + bonus)
        Next
        Return g
    End Function

    Private Shared Function PayTree() As TreeView
        Dim tree As New TreeView
        tree.Nodes.Add("姓名")
        tree.Nodes.Add("部门")
        Dim pay = tree.Nodes.Add("工资")
        For Each n In {"基本工资", "奖金", "合计"}
            pay.Nodes.Add(n)
        Next
        Return tree
    End Function

    ' StartDo as the demo calls it: general type unless told, sorted and grouped by 部门, sums of the three pay columns.
    Private Shared Function PrintPay(ByVal p As VB2008Print, ByVal g As DataGridView, Optional ByVal printtype As Integer = 1, Optional ByVal groupnewpage As Boolean = False,
                                     Optional ByVal renumber As Boolean = True, Optional ByVal tree As TreeView = Nothing) As Single
        Return p.StartDo(g, "部门", True, "部门", "基本工资;奖金;合计", renumber, groupnewpage, Nothing, Color.Empty, Color.Empty, False, printtype, "职员工资表", New Font("黑体", 16), "", Nothing,
                         Center, "1111", True, False, Nothing, "", "", "", Nothing, "", "", "", 0, True, False, 0, 0, 0, True, 1, 0, False, 0, False, tree, Near, Center, Far, Near, Center, Far, Far)
    End Function

    ' Items of one kind (0 text, 3 filled box) on each page: text, box (mm) and colour, in the order the report holds them.
    Friend Shared Function PageTexts(ByVal p As VB2008Print, Optional ByVal ofkind As Byte = 0) As List(Of List(Of Tuple(Of String, RectangleF, Color)))
        Dim pages As New List(Of List(Of Tuple(Of String, RectangleF, Color)))
        Using r As New IO.BinaryReader(New IO.MemoryStream(Convert.FromBase64String(p.SaveReportAsString())), Text.Encoding.UTF8)
            r.ReadString()
            For i = 1 To r.ReadInt32()
                r.ReadString()
                r.ReadBytes(7 * 4 + 1)
                Dim items As New List(Of Tuple(Of String, RectangleF, Color))
                For j = 1 To r.ReadInt32()
                    Dim kind = r.ReadByte()
                    Dim box As New RectangleF(r.ReadSingle(), r.ReadSingle(), r.ReadSingle(), r.ReadSingle())
                    Dim text = r.ReadString()
                    r.ReadString()
                    Dim c = Color.FromArgb(r.ReadInt32())
                    r.ReadBytes(4 * 9)
                    r.ReadBytes(r.ReadInt32())
                    If kind = ofkind Then items.Add(Tuple.Create(text, box, c))
                Next
                pages.Add(items)
            Next
        End Using
        Return pages
    End Function

    Private Shared Function Lines(ByVal items As IEnumerable(Of Tuple(Of String, RectangleF, Color))) As List(Of String)
        Return items.GroupBy(Function(t) Math.Round(t.Item2.Y, 1)).OrderBy(Function(l) l.Key).Select(Function(l) String.Join("|", l.OrderBy(Function(t) t.Item2.X).Select(Function(t) t.Item1))).ToList()
    End Function

    Private Shared Function Box(ByVal items As List(Of Tuple(Of String, RectangleF, Color)), ByVal text As String) As RectangleF
        Return items.First(Function(t) t.Item1 = text).Item2
    End Function

    ' The job: 60 pay rows grouped by 部门 over two pages, each page with the title and the two-level header,
    ' row numbers restarting per group, a 小计 row after each group with its sums and a 合计 row at the end.
    <Fact>
    Public Sub PrintsTheGroupedPayTableUnderItsTwoLevelHeader()
        Dim g = PayGrid(60), p = NewPrint(), used As Single
        AddHandler p.PrintDocument, Sub() used = PrintPay(p, g, tree:=PayTree())
        p.InvalidatePreview()
        Dim pages = PageTexts(p)
        Assert.Equal(2, pages.Count)
        For Each items In pages
            Assert.Equal({"职员工资表", "行号|姓名|部门|工资", "基本工资|奖金|合计"}, Lines(items).Take(3))
            ' 工资 spans its three children; 姓名 spans both levels.
            Dim pay = Box(items, "工资"), name = Box(items, "姓名"), basic = Box(items, "基本工资")
            Assert.Equal(pay.Width + 1, {"基本工资", "奖金", "合计"}.Sum(Function(t) Box(items, t).Width + 1), 2)
            Assert.Equal(pay.Bottom, basic.Top, 2)
            Assert.Equal(2 * pay.Height, name.Height, 2)
        Next
        Dim body = pages.SelectMany(Function(items) Lines(items).Skip(3)).ToList()
        Dim expected As New List(Of String)
        For Each grp In Enumerable.Range(0, 60).Select(Function(i) g.Rows(i)).GroupBy(Function(r) CStr(r.Cells(1).Value)).OrderBy(Function(x) x.Key)
            expected.AddRange(grp.Select(Function(r, i) (i + 1) & "|" & String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))))
            expected.Add("小计|" & String.Join("|", {2, 3, 4}.Select(Function(c) grp.Sum(Function(r) CInt(r.Cells(c).Value)))))
        Next
        expected.Add("合计|" & String.Join("|", {2, 3, 4}.Select(Function(c) Enumerable.Range(0, 60).Sum(Function(i) CInt(g.Rows(i).Cells(c).Value)))))
        Assert.Equal(expected, body)
        ' StartDo returns the height it took on its last page, in PageUnits (cm).
        Assert.Equal(pages(1).Max(Function(t) t.Item2.Bottom) / 10, used, 2)
    End Sub

    ' Columns side by side: rows fill the first band down the page, then the next; on the last page
    ' LastPageMode shares the rows out evenly, otherwise the first band fills first.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub ColumnsSideBySideFillBandByBand(ByVal lastpagemode As Boolean)
        Dim g As New DataGridView With {.AllowUserToAddRows = False}
        g.Columns.Add("名称", "名称")
        For i = 1 To 100
            g.Rows.Add("r" & i)
        Next
        Dim p = NewPrint()
        AddHandler p.PrintDocument, Sub() p.PrintDGVColS(g, 2, "", Nothing, "", Nothing, Nothing, "", "", "", Nothing, "", "", "", 0, 50, "1111", 0, False, lastpagemode, False, False)
        p.InvalidatePreview()
        Dim pages = PageTexts(p)
        Dim half = p.PaperPrintWidth * 10 / 2
        Dim band = Function(page As Integer, second As Boolean) pages(page).Where(Function(t) t.Item1 <> "名称" AndAlso (t.Item2.X > half) = second).Select(Function(t) t.Item1).ToList()
        Dim k = band(0, False).Count
        Assert.Equal(2, pages.Count)
        Assert.Equal(Enumerable.Range(1, 2 * k).Select(Function(i) "r" & i), band(0, False).Concat(band(0, True)))
        Dim rest = 100 - 2 * k
        Dim first = If(lastpagemode, (rest + 1) \ 2, Math.Min(k, rest))
        Assert.Equal(Enumerable.Range(2 * k + 1, first).Select(Function(i) "r" & i), band(1, False))
        Assert.Equal(Enumerable.Range(2 * k + 1 + first, rest - first).Select(Function(i) "r" & i), band(1, True))
        Assert.True(rest - first > 0 = lastpagemode)
    End Sub

    ' Wide tables: each page holds the fixed left columns and as many of the next ones as fit; every other
    ' column is printed once, in order.
    <Fact>
    Public Sub WideTablesRepeatTheFixedColumnsOnEachPage()
        Dim g As New DataGridView With {.AllowUserToAddRows = False}
        For c = 0 To 9
            g.Columns.Add("c" & c, "c" & c)
            g.Columns(c).Width = 200
        Next
        For Each i In Enumerable.Range(1, 5)
            g.Rows.Add(Enumerable.Range(0, 10).Select(Function(c) CObj(i & "-" & c)).ToArray())
        Next
        Dim p = NewPrint()
        AddHandler p.PrintDocument, Sub() p.PrintDGVPages(g, 1, "", Nothing, Near, "1111", False, autoformat:=False)
        p.InvalidatePreview()
        Dim headers = PageTexts(p).Select(Function(items) Lines(items)(0).Split("|"c)).ToList()
        Assert.Equal(5, headers.Count)
        Assert.All(headers, Sub(h) Assert.Equal("c0", h(0)))
        Assert.Equal(Enumerable.Range(1, 9).Select(Function(c) "c" & c), headers.SelectMany(Function(h) h.Skip(1)))
    End Sub

    ' Pay slips: the header above each row, LineSpace apart, as many whole slips per page as fit; zeros
    ' are left blank unless PrintZero.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub PaySlipsRepeatTheHeaderAboveEachRow(ByVal printzero As Boolean)
        Dim g = PayGrid(20)
        g.Rows(0).Cells(3).Value = 0
        Dim p = NewPrint()
        AddHandler p.PrintDocument, Sub() p.PrintDGVgzt(g, "", Nothing, Near, "1111", True, False, 0, False, 100, printzero, False, 0, 0, False)
        p.InvalidatePreview()
        Dim pages = PageTexts(p).Select(Function(items) Lines(items)).ToList()
        Assert.All(pages, Sub(l) Assert.True(l.Where(Function(x, i) i Mod 2 = 0).All(Function(x) x = "姓名|部门|基本工资|奖金|合计")))
        Assert.Equal(Enumerable.Range(0, 20).Select(Function(i) String.Join("|", g.Rows(i).Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value).Where(Function(v) printzero OrElse CStr(v) <> "0"))),
                     pages.SelectMany(Function(l) l.Where(Function(x, i) i Mod 2 = 1)))
        Dim slip = PageTexts(p)(0).Where(Function(t) t.Item1 = "姓名" OrElse t.Item1.StartsWith("职员")).Take(2).Sum(Function(t) t.Item2.Height)
        Dim perpage = CInt(Math.Floor((p.PaperPrintHeight * 10 + 10) / (slip + 10)))
        Assert.Equal(Enumerable.Repeat(perpage * 2, pages.Count - 1), pages.Take(pages.Count - 1).Select(Function(l) l.Count))
    End Sub

    ' Sums and row numbers: with a new page per group each page ends with its 小计 and there is no 合计;
    ' sum rows take no row number; without renumbering the numbers run on across groups.
    <Theory>
    <InlineData(True, True)>
    <InlineData(False, False)>
    Public Sub SumRowsAndRowNumbersFollowTheGroups(ByVal groupnewpage As Boolean, ByVal renumber As Boolean)
        Dim g = PayGrid(9), p = NewPrint()
        AddHandler p.PrintDocument, Sub() PrintPay(p, g, groupnewpage:=groupnewpage, renumber:=renumber)
        p.InvalidatePreview()
        Dim pages = PageTexts(p).Select(Function(items) Lines(items).Skip(2).ToList()).ToList()
        Dim body = pages.SelectMany(Function(l) l).ToList()
        Assert.Equal(If(groupnewpage, 3, 1), pages.Count)
        Assert.Equal(3, body.Where(Function(l) l.StartsWith("小计|")).Count())
        Assert.Equal(Not groupnewpage, body.Last().StartsWith("合计|"))
        If groupnewpage Then Assert.All(pages, Sub(l) Assert.StartsWith("小计|", l.Last()))
        Dim numbers = body.Where(Function(l) Not l.Contains("计|")).Select(Function(l) CInt(l.Split("|"c)(0)))
        Assert.Equal(If(renumber, {1, 2, 3, 1, 2, 3, 1, 2, 3}, Enumerable.Range(1, 9).ToArray()), numbers)
    End Sub

    ' An empty grid grouped with sums has no group: no 小计 row, only the 合计 row.
    <Fact>
    Public Sub AnEmptyGroupedGridPrintsNoSubtotal()
        Dim g = PayGrid(0), p = NewPrint()
        AddHandler p.PrintDocument, Sub() PrintPay(p, g)
        p.InvalidatePreview()
        Assert.Equal({"合计|0|0|0"}, Lines(PageTexts(p)(0)).Skip(2))
    End Sub

    ' A scheme file with DataGridViewPrintSet.SaveFa's keys: its title, table header text, column order,
    ' hidden column, header text, grouping and sums are applied to a copy of the grid; a missing scheme is
    ' created from the grid when asked.
    <Fact>
    Public Sub PrintDGVFaAppliesASavedScheme()
        Dim g = PayGrid(6), file = IO.Path.GetTempFileName()
        IO.File.Delete(file)
        Dim ini = Sub(section As String, key As String, value As String) Module1.WriteINI(section, key, value, file)
        ini("表格打印格式", "表格打印样式[1-4]", "1")
        ini("表格打印格式", "自动调整行高与列宽[0-1]", "0")
        ini("打印标题设置", "主标题", "方案标题")
        ini("表格页眉", "左边", "单位：元")
        ini("表格默认设置", "表格总列数", "5")
        For Each c In {"部门,部门,1", "姓名,姓名,1", "基本工资,基本工资,0", "奖金,奖金,1", "合计,实发,1"}.Select(Function(s, i) Tuple.Create(i + 1, s.Split(","c)))
            ini("第" & c.Item1 & "列", "名称", c.Item2(0))
            ini("第" & c.Item1 & "列", "显示的文本", c.Item2(1))
            ini("第" & c.Item1 & "列", "是否打印[0-1]", c.Item2(2))
        Next
        ini("分组汇总排序设置", "要汇总的列", "合计")
        ini("分组汇总排序设置", "要排序的列", "部门")
        ini("分组汇总排序设置", "升序排序", "1")
        ini("分组汇总排序设置", "要分组列", "部门")
        Dim p = NewPrint()
        AddHandler p.PrintDocument, Sub() p.PrintDGVFa(g, file, False)
        p.InvalidatePreview()
        Dim l = Lines(PageTexts(p)(0))
        Assert.Equal({"方案标题", "单位：元", "部门|姓名|奖金|实发", "技术部|职员02|106|3380", "技术部|职员05|265|3950", "小计|7330"}, l.Take(6))
        Assert.Equal("合计|" & Enumerable.Range(0, 6).Sum(Function(i) CInt(g.Rows(i).Cells(4).Value)), l.Last())
        Assert.True(g.Columns("基本工资").Visible AndAlso g.Columns("合计").HeaderText = "合计")

        IO.File.Delete(file)
        Dim q = NewPrint()
        AddHandler q.PrintDocument, Sub() q.PrintDGVFa(g, file, True)
        q.InvalidatePreview()
        Assert.Equal({"5", "姓名", "合计"}, {Module1.GetINI("表格默认设置", "表格总列数", "", file), Module1.GetINI("第1列", "名称", "", file), Module1.GetINI("第5列", "显示的文本", "", file)})
        Assert.Equal("姓名|部门|基本工资|奖金|合计", Lines(PageTexts(q)(0))(0))
        IO.File.Delete(file)
    End Sub
End Class
