Imports VBprinter

' The dialog is reached as the program reaches it, through DGVprint; its controls and SaveFa are private to the
' library and read here by reflection.
Public Class DataGridViewPrintSetTests
    Private Shared Function Ctl(Of T)(ByVal d As DataGridViewPrintSet, ByVal name As String) As T
        Return CType(GetType(DataGridViewPrintSet).GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(d), T)
    End Function

    Private Shared Function Ini(ByVal file As String) As Dictionary(Of String, String)
        Dim values As New Dictionary(Of String, String), section = ""
        For Each line In IO.File.ReadAllLines(file)
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then section = line Else values.Add(section & line.Substring(0, line.IndexOf("=")), line.Substring(line.IndexOf("=") + 1))
        Next
        Return values
    End Function

    ' A scheme whose every setting differs from the defaults is read when the dialog loads; saving it again writes
    ' the same scheme. Column widths go through screen pixels, rounded down: they may come back up to a pixel less.
    <Fact>
    Public Sub SavesEverySettingTheSchemeRestored()
        Dim saved = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".fa")
        Dim driver = New ModalDriver().Step(Of DataGridViewPrintSet)(
            Sub(d)
                GetType(DataGridViewPrintSet).GetMethod("SaveFa", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d, {saved, True})
                d.Close()
            End Sub)
        driver.Run(Sub() Call New DGVprint().Print(ModalDriver.PayGrid(), True, ModalDriver.DataFile("pay.fa")))
        Dim expected = Ini(ModalDriver.DataFile("pay.fa")), actual = Ini(saved)
        IO.File.Delete(saved)
        Assert.Equal(expected.Keys.OrderBy(Function(k) k), actual.Keys.OrderBy(Function(k) k))
        For Each k In expected.Keys
            If k.EndsWith("列宽(毫米)") Then
                Assert.InRange(CSng(actual(k)), CSng(expected(k)) - 0.3F, CSng(expected(k)))
            Else
                Assert.Equal(k & "=" & expected(k), k & "=" & actual(k))
            End If
        Next
        Assert.Empty(driver.Messages)
    End Sub

    ' Settings before the column sections stay applied (the title); the columns and what follows them (the group) do not.
    <Theory>
    <InlineData(New String() {"姓名", "科室", "金额"}, "方案文件中保存的列名称为【部门】的列在当前要打印的DataGridView表格中不存在")>
    <InlineData(New String() {"姓名", "部门", "金额", "备注"}, "当前要打印的表格有【4列】而方案文件中保存的表格有〖3列〗")>
    Public Sub RefusesTheColumnsOfASchemeForAnotherGrid(ByVal columns() As String, ByVal message As String)
        Dim title = "", group = "", header = ""
        Dim driver = New ModalDriver().Step(Of DataGridViewPrintSet)(
            Sub(d)
                title = d.ztitle
                group = d.mygroupcolumne
                header = Ctl(Of DataGridView)(d, "dgvtoprint").Columns("金额").HeaderText
                d.Close()
            End Sub)
        driver.Run(Sub() Call New DGVprint().Print(ModalDriver.PayGrid(columns), True, ModalDriver.DataFile("pay.fa")))
        Assert.Contains(message, Assert.Single(driver.Messages))
        Assert.Equal({"方案标题", "", "金额"}, {title, group, header})
    End Sub

    ' The margins are checked before any of them is taken: a good left margin is not kept when the bottom one is bad.
    <Fact>
    Public Sub RefusesANonNumericMarginBeforeHandingAnythingOn()
        Dim left As Integer, previewed As Boolean
        Dim driver = New ModalDriver().Step(Of DataGridViewPrintSet)(
            Sub(d)
                Ctl(Of TextBox)(d, "pagemarginl").Text = "30"
                Ctl(Of TextBox)(d, "pagemarginb").Text = "abc"
                d.start()
                left = d.mypapermarign.Left
                previewed = Application.OpenForms.OfType(Of showpreview).Any(Function(f) f.Visible)
                d.Close()
            End Sub)
        driver.Run(Sub() Call New DGVprint().Print(ModalDriver.PayGrid(), True))
        Assert.Equal({"页面下边距设置不正确，必须是有效的数字"}, driver.Messages)
        Assert.Equal(254, left)
        Assert.False(previewed)
    End Sub

    ' The border code and the alignments show as the dialog's texts, and OK hands the texts on as codes again;
    ' a border code that is no four digits goes on as full grid lines.
    <Theory>
    <InlineData("0101", "仅横线", "0101", StringAlignment.Near, "左对齐")>
    <InlineData("1010", "仅竖线", "1010", StringAlignment.Center, "居中对齐")>
    <InlineData("0000", "无线", "0000", StringAlignment.Far, "右对齐")>
    <InlineData("1001", "1001", "1001", StringAlignment.Near, "左对齐")>
    <InlineData("12", "12", "1111", StringAlignment.Center, "居中对齐")>
    Public Sub MapsBorderAndAlignmentTextsBothWays(ByVal border As String, ByVal text As String, ByVal handedborder As String, ByVal align As StringAlignment, ByVal aligntext As String)
        Dim shown() As String = {}, handed() As Object = {}
        Dim driver = New ModalDriver().Step(Of DataGridViewPrintSet)(
            Sub(d)
                shown = {"bk", "dq", "tabletopleftalign", "tablebottomrightalign", "sumalign"}.Select(Function(n) Ctl(Of ComboBox)(d, n).Text).ToArray()
                d.start()
            End Sub).Step(Of showpreview)(
            Sub(p)
                handed = {p.myborder, p.bgalignment, p.myTableTopLeftTitleAlign, p.myTableBottomRightTitleAlign, p.mySumNumberAlign}
                p.Close()
            End Sub)
        driver.Run(Sub() Call New DGVprint With {.Border = border, .Alignment = align, .TableTopLeftTitleAlign = align, .TableBottomRightTitleAlign = align, .SumNumberAlign = align}.Print(ModalDriver.PayGrid(), True))
        Assert.Equal({text, aligntext, aligntext, aligntext, aligntext}, shown)
        Assert.Equal(New Object() {handedborder, align, align, align, align}, handed)
    End Sub
    ' The first page's texts of the preview that the dialog's OK builds, after the dialog step act.
    Private Shared Function Printed(ByVal scheme As String, ByVal isShowSettingDialog As Boolean, Optional ByVal act As Action(Of DataGridViewPrintSet) = Nothing) As List(Of Tuple(Of String, RectangleF, Color))
        Dim texts As List(Of Tuple(Of String, RectangleF, Color)) = Nothing
        Dim driver As New ModalDriver
        If isShowSettingDialog Then driver.Step(Of DataGridViewPrintSet)(Sub(d)
                                                                            If act IsNot Nothing Then act(d)
                                                                            d.start()
                                                                        End Sub)
        driver.Step(Of showpreview)(Sub(p)
                                        texts = VB2008PrintGridTests.PageTexts(p.Controls.OfType(Of VB2008Print).Single())(0)
                                        p.Close()
                                    End Sub)
        driver.Run(Sub() Call New DGVprint().Print(ModalDriver.PayGrid(), isShowSettingDialog, scheme))
        Return texts
    End Function

    ' An image column cannot group the rows, also when its header text (which the list shows) is not its name.
    <Fact>
    Public Sub RefusesAnImageColumnAsGroupColumn()
        Dim grid = ModalDriver.PayGrid()
        grid.Columns.Add(New DataGridViewImageColumn With {.Name = "照片列", .HeaderText = "照片"})
        Dim selected = 0
        Dim driver = New ModalDriver().Step(Of DataGridViewPrintSet)(
            Sub(d)
                Dim group = Ctl(Of ComboBox)(d, "groupcolumn")
                group.SelectedItem = "照片"
                selected = group.SelectedIndex
                d.Close()
            End Sub)
        driver.Run(Sub() Call New DGVprint().Print(grid, True))
        Assert.Equal({"错误，图像列不能作为分组列"}, driver.Messages)
        Assert.Equal(-1, selected)
    End Sub

    ' The order the column list shows after 上移 (金额 over 部门), or the order a scheme stores, is the order that prints.
    <Fact>
    Public Sub PrintsTheColumnsInTheOrderOfTheList()
        Dim scheme = IO.Path.GetTempFileName()
        IO.File.WriteAllText(scheme, IO.File.ReadAllText(ModalDriver.DataFile("pay.fa")).Replace("[第2列]", "[第X列]").Replace("[第3列]", "[第2列]").Replace("[第X列]", "[第3列]"))
        Dim moved = Printed("", True, Sub(d)
                                          Ctl(Of CheckedListBox)(d, "C1").SelectedIndex = 2
                                          GetType(DataGridViewPrintSet).GetMethod("Button18_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d, {Nothing, EventArgs.Empty})
                                      End Sub)
        Dim stored = Printed(scheme, False)
        IO.File.Delete(scheme)
        Dim x = Function(texts As List(Of Tuple(Of String, RectangleF, Color)), text As String) texts.First(Function(t) t.Item1 = text).Item2.X
        Assert.True(x(moved, "金额") < x(moved, "部门"))
        Assert.True(x(stored, "工资额") < x(stored, "部门"))
    End Sub

    ' A scheme's colours are those that print: a scheme without colour keys prints its titles and table header text in
    ' the colour the dialog shows (black, not Color.Empty); pay.fa's right margin texts go to print in its red.
    <Fact>
    Public Sub PrintsTheColoursOfTheScheme()
        Dim texts = Printed(ModalDriver.DataFile("paytable.fa"), False)
        Assert.All({"方案标题", "方案副标题", "单位：元"}, Sub(s) Assert.Equal(Color.Black.ToArgb(), texts.First(Function(t) t.Item1 = s).Item3.ToArgb()))
        Dim right As Color
        Dim driver = New ModalDriver().Step(Of showpreview)(Sub(p)
                                                              right = p.myrightcolor
                                                              p.Close()
                                                          End Sub)
        driver.Run(Sub() Call New DGVprint().Print(ModalDriver.PayGrid(), False, ModalDriver.DataFile("pay.fa")))
        Assert.Equal(Color.Red.ToArgb(), right.ToArgb())
    End Sub
End Class
