Imports VBprinter

' WebPrint records a page script's commands; EndDoc replays them in the preview WebPrintShow (webModule.WebPreview).
Public Class WebPrintTests
    ' EndDoc shows the preview modally: a WinForms timer, ticking inside its loop, hands the preview's print control
    ' (its field myp is Friend) to look and closes it; EndDoc swallows exceptions, so look only collects.
    Private Shared Function EndDoc(ByVal wp As WebPrint, Optional ByVal look As Action(Of VB2008Print) = Nothing) As VB2008Print
        Dim shown As VB2008Print = Nothing
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    If WebPreview Is Nothing OrElse Not WebPreview.Visible Then Return
                                    closer.Stop()
                                    shown = CType(WebPreview.Controls("myp"), VB2008Print)
                                    If look IsNot Nothing Then look(shown)
                                    WebPreview.Close()
                                End Sub
        closer.Start()
        wp.EndDoc()
        closer.Stop()
        Return shown
    End Function

    ' Whether the previewed page (100%, 96 dpi, margins 2.54 cm) has dark ink in the box (cm from the margins' corner).
    Private Shared Function Ink(ByVal bmp As Bitmap, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As Boolean
        Dim px = Function(cm As Single) CInt((2.54F + cm) * 96 / 2.54F)
        Return Enumerable.Range(px(x1), px(x2) - px(x1)).Any(Function(x) Enumerable.Range(px(y1), px(y2) - px(y1)).Any(Function(y) bmp.GetPixel(x, y).GetBrightness() < 0.5))
    End Function

    ' The job: a script's title, cell, image (by file: URL) and HTML table on a first page and a cell on a landscape
    ' second page preview on two pages, each part where the script put it, and SaveReport saves that document in the
    ' user's documents folder and nowhere outside it; a Draw before NewDoc is ignored.
    <Fact>
    Public Sub ReplaysTheScriptsDocumentOnItsPages()
        Dim logo = IO.Path.GetTempFileName()
        Using bmp As New Bitmap(40, 40)
            Graphics.FromImage(bmp).Clear(Color.Blue)
            bmp.Save(logo, Imaging.ImageFormat.Png)
        End Using
        Dim wp As New WebPrint
        wp.DrawText("NewDoc 之前")
        wp.NewDoc()
        wp.DrawText("网页文档", 0, 0, 0, 1.5, StringAlignment.Center)
        wp.DrawCell("甲", 1, 2, 4, 1)
        wp.DrawImage(New Uri(logo).AbsoluteUri, 6, 2, 1, 1)
        wp.PrintTable(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "paytable.html")), 2, 0, 4)
        wp.NewPage(-1, 1)
        wp.DrawCell("乙", 1, 1, 4, 1)
        Dim pages As New List(Of Bitmap)
        Dim shown = EndDoc(wp, Sub(p)
                                   pages.Add(New Bitmap(VB2008PrintTests.Preview(p)))
                                   CType(p.Controls.Find("ToolStrip1", True)(0), ToolStrip).Items("btnNext").PerformClick()
                                   pages.Add(New Bitmap(VB2008PrintTests.Preview(p)))
                               End Sub)
        IO.File.Delete(logo)
        Dim outside = IO.Path.Combine(IO.Path.GetTempPath(), "webprint.vbr")
        IO.File.Delete(outside)
        Assert.False(wp.SaveReport(outside, True) OrElse IO.File.Exists(outside))
        Dim report = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "webprint.vbr")
        Assert.True(wp.SaveReport("webprint.vbr", True))
        Assert.Equal(shown.SaveReportAsString(), Convert.ToBase64String(IO.File.ReadAllBytes(report)))
        IO.File.Delete(report)
        Assert.Equal(2, shown.GetPages())
        Dim first = pages(0), second = pages(1)
        Assert.True(first.Height > first.Width AndAlso second.Width > second.Height)
        Assert.True(Ink(first, 6, 0.2, 10, 1.3))
        Assert.False(Ink(first, 0.2, 0.2, 5, 1.3))
        Assert.True(Ink(first, 0.9, 2.3, 1.1, 2.7) AndAlso Ink(first, 4.9, 2.3, 5.1, 2.7) AndAlso Ink(first, 2, 2.9, 2.2, 3.1))
        Assert.Equal(Color.Blue.ToArgb(), first.GetPixel(CInt((2.54 + 6.5) * 96 / 2.54), CInt((2.54 + 2.5) * 96 / 2.54)).ToArgb())
        Assert.False(Ink(first, 0.2, 3.2, 15, 3.9))
        Assert.True(Ink(first, 0.2, 4, 15, 6))
        Assert.True(Ink(second, 0.9, 1.3, 1.1, 1.7) AndAlso Ink(second, 4.9, 1.3, 5.1, 1.7))
    End Sub

    ' Each NewPage form: -1 keeps the page before's paper kind or orientation, and so do margins unless all four
    ' are given (left, right, top, bottom in 1/100 cm).
    <Theory>
    <InlineData(-1, -1, "-1,-1,-1,-1", 21.0, 29.7, False)>
    <InlineData(-1, -1, "100,300,200,400", 21.0, 29.7, True)>
    <InlineData(-1, -1, "100,300,200,-1", 21.0, 29.7, False)>
    <InlineData(-1, 1, "-1,-1,-1,-1", 29.7, 21.0, False)>
    <InlineData(-1, 1, "100,300,200,400", 29.7, 21.0, True)>
    <InlineData(11, -1, "-1,-1,-1,-1", 14.8, 21.0, False)>
    <InlineData(11, -1, "100,300,200,400", 14.8, 21.0, True)>
    <InlineData(11, 1, "-1,-1,-1,-1", 21.0, 14.8, False)>
    <InlineData(11, 1, "100,300,200,400", 21.0, 14.8, True)>
    Public Sub NewPageTakesWhatItIsGiven(ByVal kind As Integer, ByVal landscape As Integer, ByVal margins As String, ByVal width As Double, ByVal height As Double, ByVal newmargins As Boolean)
        Dim m = margins.Split(","c).Select(Function(s) CSng(s)).ToArray()
        Dim wp As New WebPrint
        wp.NewDoc()
        wp.DrawText("第一页")
        wp.NewPage(kind, landscape, m(0), m(1), m(2), m(3))
        wp.DrawText("第二页")
        Dim p = EndDoc(wp)
        Assert.Equal(2, p.GetPages())
        Dim sizes = {p.PaperWidth, p.PaperHeight, p.PaperPrintWidth, p.PaperPrintHeight}
        Assert.True({width, height, width - If(newmargins, 4, 5.08), height - If(newmargins, 6, 5.08)}.Zip(sizes, Function(e, a) Math.Abs(e - a) < 0.06).All(Function(ok) ok), String.Join(" ", sizes))
    End Sub

    ' Settings changed after NewDoc hold for that document only: EndDoc restores those NewDoc found, and the
    ' document's default page keeps the paper settings of NewDoc.
    <Fact>
    Public Sub EndDocRestoresTheSettingsNewDocFound()
        Dim wp As New WebPrint
        wp.SetPaperMargins(100, 100, 100, 100)
        wp.NewDoc()
        wp.SetPaperMargins(500, 500, 500, 500)
        wp.PaperLandscape = True
        wp.MainTitle = "只用于本文档"
        wp.DrawText("一")
        Assert.Equal(19.0, EndDoc(wp).PaperPrintWidth, 1)
        Assert.Equal("", wp.MainTitle)
        Assert.False(wp.PaperLandscape)
        wp.NewDoc()
        wp.DrawText("二")
        Assert.Equal(19.0, EndDoc(wp).PaperPrintWidth, 1)
    End Sub

    ' Each table of a document prints its own caption as its title.
    <Fact>
    Public Sub EachTablePrintsItsOwnCaption()
        Dim wp As New WebPrint
        wp.NewDoc()
        For Each caption In {"甲表", "乙表"}
            wp.PrintTable("<table><caption>" & caption & "</caption><tr><th>姓名</th></tr><tr><td>张三</td></tr></table>")
        Next
        Dim texts = VB2008PrintGridTests.PageTexts(EndDoc(wp)).SelectMany(Function(page) page).Select(Function(t) t.Item1).ToList()
        Assert.Contains("甲表", texts)
        Assert.Contains("乙表", texts)
    End Sub

    ' The controls a page scripts report as enabled only the safety options their host has set.
    <Fact>
    Public Sub ControlsReportOnlyTheSafetyOptionsTheHostSet()
        For Each control As objsafe.IObjectSafety In {New WebPrint, New WebPrintClient, New WebGVPrint, New WebGVPrintClient, New ChartGraph}
            Dim supported, enabled As Integer
            control.GetInterfaceSafetyOptions(Guid.Empty, supported, enabled)
            Assert.Equal({3, 0}, {supported, enabled})
            control.SetInterfaceSafetyOptions(Guid.Empty, 3, 1)
            control.GetInterfaceSafetyOptions(Guid.Empty, supported, enabled)
            Assert.Equal(1, enabled)
        Next
    End Sub

    ' A text drawn without a height gets a box its line fits: the preview replays it with LineLimit and draws it.
    <Fact>
    Public Sub DrawsATextWithoutHeightWhole()
        Dim wp As New WebPrint
        wp.NewDoc()
        wp.SetTextFont("宋体", 20, 0)
        wp.DrawText("宋体 20pt", 0, 0)
        Dim page As Bitmap = Nothing
        EndDoc(wp, Sub(p) page = New Bitmap(VB2008PrintTests.Preview(p)))
        Assert.True(Ink(page, 0, 0, 4, 1))
    End Sub
End Class
