Imports VBprinter

' WebGVPrint prints an HTML table: ParaseHTML (through the browser engine stand-in) gives the grid and its header tree,
' which go with the component's settings and the scheme to the settings dialog, whose OK path builds the preview.
Public Class WebGVPrintTests
    ' The document the job (started with no dialog) shows in the preview.
    Private Shared Function Printed(ByVal job As Action) As VB2008Print
        Dim p As VB2008Print = Nothing
        Dim driver = New ModalDriver().Step(Of showpreview)(
            Sub(preview)
                p = preview.Controls.OfType(Of VB2008Print).Single()
                preview.Close()
            End Sub)
        driver.Run(job)
        Return p
    End Function

    ' The job: the scheme at a file: URL is fetched into a temporary copy; its titles and table header text replace the
    ' caption, the table's two-level header and rows print under them, and the scheme itself is kept.
    <Fact>
    Public Sub PrintsTheTableByTheSchemeAtAUrl()
        Dim scheme = ModalDriver.DataFile("paytable.fa")
        Dim p = Printed(Sub() Call New WebGVPrint().PrintFa(IO.File.ReadAllText(ModalDriver.DataFile("paytable.html")), New Uri(scheme).AbsoluteUri, False, 2))
        Dim texts = VB2008PrintGridTests.PageTexts(p)(0).Select(Function(t) t.Item1).ToList()
        For Each s In {"方案标题", "方案副标题", "单位：元", "姓名", "工资", "合计", "职员01", "财务部", "3570"}
            Assert.Contains(s, texts)
        Next
        Assert.DoesNotContain("三月工资表", texts)
        Assert.True(IO.File.Exists(scheme))
    End Sub

    ' A table's caption titles its own print only: the next table the same component prints has its own.
    <Fact>
    Public Sub EachTablePrintsItsOwnCaption()
        Dim wgv As New WebGVPrint
        For Each caption In {"甲表", "乙表"}
            Dim p = Printed(Sub() wgv.Print("<table><caption>" & caption & "</caption><tr><th>姓名</th></tr><tr><td>张三</td></tr></table>", False))
            Assert.Contains(caption, VB2008PrintGridTests.PageTexts(p)(0).Select(Function(t) t.Item1))
        Next
    End Sub

    ' With the table's own style, a heading over one column that reaches the last header row prints in its own
    ' header cell's back colour (else its row's), a merged heading in the grid's header default (the first header row's).
    <Fact>
    Public Sub PrintsEachHeadingInItsOwnColour()
        Dim html = "<table><tr style='background-color:#DDEEFF'><th rowspan=2>姓名</th><th colspan=2>工资</th></tr>" &
                   "<tr style='background-color:#FFF2CC'><th style='background-color:#FFCC00'>基本</th><th>奖金</th></tr><tr><td>甲</td><td>1</td><td>2</td></tr></table>"
        Dim p = Printed(Sub() Call New WebGVPrint With {.IsUseTableStyle = True}.Print(html, False, 2))
        Dim texts = VB2008PrintGridTests.PageTexts(p)(0), fills = VB2008PrintGridTests.PageTexts(p, 3)(0)
        Dim back = Function(heading As String)
                       Dim box = texts.First(Function(t) t.Item1 = heading).Item2
                       Return fills.Last(Function(f) f.Item2.Contains(box.X + box.Width / 2, box.Y + box.Height / 2)).Item3.ToArgb()
                   End Function
        Assert.Equal({&HFFDDEEFF, &HFFDDEEFF, &HFFFFCC00, &HFFFFF2CC}, {"姓名", "工资", "基本", "奖金"}.Select(back))
    End Sub
End Class
