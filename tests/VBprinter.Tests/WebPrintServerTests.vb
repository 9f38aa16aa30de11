Imports VBprinter

' The example page's WebPrintServer jobs, fetched from the served site; their startup script runs through
' the browser's stand-in ScriptHost against WebPrintClient, as a browser would run it.
<Collection("site")>
Public Class WebPrintServerTests
    Private ReadOnly site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        Me.site = site
    End Sub

    ' Runs the script of a page; WebPrintClient shows WebPrintClientShow modally, so a WinForms timer,
    ' ticking inside its loop, hands the loaded form to look and closes it.
    Private Shared Sub RunScript(ByVal lines As List(Of ScriptHost.ScriptLine), ByVal look As Action(Of WebPrintClientShow))
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each frm In Application.OpenForms.OfType(Of WebPrintClientShow).ToList()
                                        closer.Stop()
                                        look(frm)
                                        frm.Close()
                                    Next
                                End Sub
        closer.Start()
        ScriptHost.Run(lines)
        closer.Stop()
    End Sub

    Private Shared Function Png(ByVal p As VB2008Print) As Byte()
        Using ms As New IO.MemoryStream
            CType(p.Controls.Find("PicPage", True)(0), PictureBox).Image.Save(ms, Imaging.ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    ' The job: the page draws a document and ends it; the client opens the same report, takes the 19
    ' settings (title with quotes through the VBScript escaping, header and footer parts, fonts, colours,
    ' lines, document name, print flags) and previews page 1 with [页码]/[总页数] replaced.
    <Fact>
    Public Sub DocJobPreviewsTheServersPagesWithItsSettings()
        Dim lines = ScriptHost.Read(ScriptHost.Fetch(site.Url("doc")))
        Assert.Equal({"CreateObject", "Print"}, lines.Select(Function(l) l.Method))
        Assert.Equal("Vbprinter.WebPrintClient", lines(0).Arguments(0))
        Dim report As String = lines(1).Arguments(0)
        Dim title = "", texts() As String = Nothing, pages = 0, saved = "", shown As Byte() = Nothing, p As VB2008Print = Nothing
        RunScript(lines, Sub(frm)
                             p = CType(frm.Controls(0), VB2008Print)
                             title = frm.Text
                             texts = {frm.pagel, frm.pagem, frm.pager, frm.pageleft, frm.pagemiddle, frm.pageright, ConvertFontToString(frm.headerfont), ConvertFontToString(frm.footerfont),
                                      ConvertColorToString(frm.headercolor), ConvertColorToString(frm.footercolor), p.DocumentName,
                                      p.IsDrawPageHeaderLine & p.IsDrawPageFooterLine & p.IsShowPrintStatusDialog & p.IsUseAPIprintDialog & p.IsShowMessageIfPrinterNotSupportPaper}
                             pages = p.GetPages()
                             saved = p.SaveReportAsString()
                             shown = Png(p)
                         End Sub)
        Assert.Equal("三月""工资""报表", title)
        Dim font9 = ConvertFontToString(New Font("宋体", 9))
        Assert.Equal({"VBprinter 网页示例", "", "第[页码]页", "服务器生成", "共[总页数]页 第[页码]页", "", font9, font9,
                      ConvertColorToString(Color.Gray), ConvertColorToString(Color.Black), "三月工资表", "TrueTrueFalseFalseFalse"}, texts)
        Assert.Equal(2, pages)
        Assert.Equal(report, saved)

        ' Page 1 as a VB2008Print shows the same report with the expected header and footer.
        Dim q As New VB2008Print With {.IsDrawPageHeaderLine = True, .IsDrawPageFooterLine = True}
        AddHandler q.HeaderFooterOut, Sub(total, cur)
                                          q.PrintFooter("服务器生成", "共" & total & "页 第" & cur & "页", "", New Font("宋体", 9), Color.Black)
                                          q.PrintHeader("VBprinter 网页示例", "", "第" & cur & "页", New Font("宋体", 9), Color.Gray)
                                      End Sub
        q.OpenReportByString(report)
        Assert.Equal(Png(q), shown)
    End Sub

    ' OpenReport sends the site's report file; a missing file returns False (the page says so) and registers no script.
    <Fact>
    Public Sub ReportJobSendsTheReportFileAndNothingForAMissingFile()
        Dim lines = ScriptHost.Read(ScriptHost.Fetch(site.Url("report")))
        Assert.Equal({"CreateObject", "OpenReport"}, lines.Select(Function(l) l.Method))
        Dim pages = 0
        RunScript(lines, Sub(frm) pages = CType(frm.Controls(0), VB2008Print).GetPages())
        Assert.Equal(2, pages)

        Dim page = ScriptHost.Fetch(site.Url("report&file=App_Data/没有.vbr"))
        Assert.Contains("没有这个报表文件：App_Data/没有.vbr", page)
        Assert.Empty(ScriptHost.Read(page))
    End Sub

    ' A server where CUPS does not answer has no printer: the control's Load registers its message script.
    <Fact>
    Public Sub ServerWithoutPrinterShowsItsMessage()
        Using noprinter As New SiteFixture(8941, "127.0.0.1:1")
            Dim lines = ScriptHost.Read(ScriptHost.Fetch(noprinter.Url("doc")))
            Assert.Equal("msgbox", lines(0).Method)
            Assert.Equal("服务器上没有安装打印机驱动程序，打印控件无法正常使用", lines(0).Arguments(0))
        End Using
    End Sub
End Class
