Imports VBprinter

''' <summary>
''' Tests of VB2008Print, the page-drawing component: each test builds a fresh instance through
''' NewPrint, draws either directly after NewDoc or inside a PrintDocument handler that
''' InvalidatePreview runs, then checks the cursor, the page count, the preview bitmap or the report
''' string. The handler route also raises HeaderFooterOut once per page with the total and the
''' current page. The saved report, as a file or a string, is checked by reopening it in a second
''' instance and comparing its pages, strings or pixels. The tests also cover unit conversion,
''' shrinking text to fit, cell borders and the cancelled immediate print.
''' </summary>
Public Class VB2008PrintTests
    Private Shared Function NewPrint() As VB2008Print
        ' Error messages are off, so failing calls such as SaveReport return False instead of
        ' showing a box. As ConvertsPageUnits shows, margin values count tenths of a millimetre,
        ' so 200 leaves 2 cm on every side, the offset the px helper in the border test adds.
        Return New VB2008Print With {.IsShowErrorMSG = False, .PaperMargins = New Printing.Margins(200, 200, 200, 200)}
    End Function

    ' The page as the preview shows it (100%, 96 dpi).
    Friend Shared Function Preview(ByVal p As VB2008Print) As Bitmap
        ' Finds the PicPage control anywhere under the component, takes the first match and
        ' returns its image as drawn for the preview.
        Return CType(CType(p.Controls.Find("PicPage", True)(0), PictureBox).Image, Bitmap)
    End Function

    ' The job: PrintDocument draws 60 rows of 1 cm that flow over three pages, HeaderFooterOut sees each
    ' page with the total, and the saved report opens as the same three pages, headers added again.
    <Fact>
    Public Sub BuildsTheDocumentAndReopensItsReport()
        Dim p = NewPrint()
        Dim seen As New List(Of String)
        AddHandler p.PrintDocument, Sub()
                                        ' A4 portrait less 2 cm margins leaves 25.7 cm, so about
                                        ' 25 rows of 1 cm fit a page: 25 + 25 + 10 gives the three
                                        ' pages asserted below.
                                        For i = 1 To 60
                                            p.DrawCell("第" & i & "行", 5, 1, "1111", Color.Black)
                                            p.NewRow(1)
                                        Next
                                    End Sub
        ' The handler receives the total first and the current page second, so seen records
        ' "total/current".
        AddHandler p.HeaderFooterOut, Sub(pages, cur)
                                          seen.Add(pages & "/" & cur)
                                          p.PrintFooter("", "共" & pages & "页 第" & cur & "页", "", Nothing, Color.Empty)
                                      End Sub
        p.InvalidatePreview()
        Assert.Equal(3, p.GetPages())
        Assert.Equal({"3/1", "3/2", "3/3"}, seen)

        Dim file = IO.Path.GetTempFileName()
        ' GetTempFileName has already created the file, so the test expects SaveReport to refuse
        ' it until the overwrite flag is passed.
        Assert.False(p.SaveReport(file))
        Assert.True(p.SaveReport(file, True))
        Dim q = NewPrint()
        Dim reopened As New List(Of String)
        ' This handler draws nothing, yet the report strings compared below must match, so the
        ' report string is expected to hold the document without what HeaderFooterOut draws.
        AddHandler q.HeaderFooterOut, Sub(pages, cur) reopened.Add(pages & "/" & cur)
        Assert.True(q.OpenReport(file))
        IO.File.Delete(file)
        Assert.Equal(3, q.GetPages())
        Assert.Equal(seen, reopened)
        Assert.Equal(p.SaveReportAsString(), q.SaveReportAsString())
    End Sub

    ' An immediate print whose print dialog is cancelled sends nothing: no EndPrintToPrinter; the preview shows the page.
    <Fact>
    Public Sub CancelledImmediatePrintRaisesNoEndPrintToPrinter()
        Dim p = NewPrint(), ended As Boolean
        p.IsImmediatePrintNotPreview = True
        p.IsImmediatePrintNotPreviewShowPrintDialog = True
        AddHandler p.PrintDocument, Sub() p.DrawText("一")
        AddHandler p.EndPrintToPrinter, Sub() ended = True
        ' The driver closes the first form InvalidatePreview opens, the print dialog, which counts
        ' as cancelling it.
        Call New ModalDriver().Step(Of Form)(Sub(f) f.Close()).Run(AddressOf p.InvalidatePreview)
        Assert.False(ended)
        Assert.NotNull(Preview(p))
    End Sub

    <Fact>
    Public Sub CursorFlowsAndBreaksPages()
        Dim p = NewPrint()
        p.NewDoc()
        ' A cell advances x by its width (0 to 3) and leaves y alone; the row height is kept as
        ' LastDrawTextHeight.
        p.DrawCell("A", 3, 1.5F, "1111", Color.Black)
        Assert.Equal(3, p.Currentx, 3)
        Assert.Equal(0, p.Currenty, 3)
        Assert.Equal(1.5, p.LastDrawTextHeight, 3)
        p.DrawText("B", 2.0F)
        Assert.Equal(5, p.Currentx, 3)
        Assert.Equal(2, p.LastDrawTextWidth, 3)
        p.NewRow(1.5F)
        Assert.Equal(0, p.Currentx, 3)
        Assert.Equal(1.5, p.Currenty, 3)

        ' Asked only, IsNewPage starts no page; an item that no longer fits goes to the next page, same x.
        p.Currenty = p.PaperPrintHeight - 0.5F
        ' With 0.5 cm left, an item 1 cm high does not fit, so IsNewPage reports True, yet the
        ' page count stays 1.
        Assert.True(p.IsNewPage(1))
        Assert.Equal(1, p.GetPages())
        p.Currentx = 2
        ' Drawing at x 2 with width 4 breaks the page; the cell lands at y 0 on page 2 and x ends
        ' at 2 + 4 = 6.
        p.DrawCell("C", 4, 1, "1111", Color.Black)
        Assert.Equal(2, p.GetPages())
        Assert.Equal(2, p.GetCurrentPage())
        Assert.Equal(6, p.Currentx, 3)
        Assert.Equal(0, p.Currenty, 3)

        ' A landscape page; the automatic break from it keeps landscape unless told to use the defaults.
        p.NewPage(True)
        p.Currenty = p.PaperPrintHeight
        ' Pages 3 (from NewPage(True)) and now 4 are landscape; the third argument False at the
        ' next break makes page 5 portrait again.
        p.IsNewPage(1, True)
        Assert.True(p.PaperWidth > p.PaperHeight)
        p.Currenty = p.PaperPrintHeight
        p.IsNewPage(1, True, False)
        Assert.Equal(5, p.GetPages())
        Assert.True(p.PaperWidth < p.PaperHeight)
    End Sub

    ' Text that cannot fit ends at minfontsize exactly; text that fits keeps its font.
    <Fact>
    Public Sub ShrinksTextToFitDownToMinFontSize()
        Dim text = "一段很长的文字，无论如何也放不进这个很小的框里面。"
        Dim box As New RectangleF(0, 0, 3, 0.5F)
        Dim shrunk = NewPrint(), atMin = NewPrint()
        shrunk.NewDoc()
        ' The last argument is the minimum font size: 12 pt shrinks until the text fits or 6 pt is
        ' reached, so the result must equal drawing at 6 pt directly.
        shrunk.DrawText(text, box, New Font("宋体", 12), Color.Black, 6)
        atMin.NewDoc()
        atMin.DrawText(text, box, New Font("宋体", 6), Color.Black)
        Assert.Equal(atMin.SaveReportAsString(), shrunk.SaveReportAsString())

        Dim fits = NewPrint(), plain = NewPrint()
        fits.NewDoc()
        fits.DrawText("短", New RectangleF(0, 0, 3, 1), New Font("宋体", 12), Color.Black, 6)
        plain.NewDoc()
        plain.DrawText("短", New RectangleF(0, 0, 3, 1), New Font("宋体", 12), Color.Black)
        Assert.Equal(plain.SaveReportAsString(), fits.SaveReportAsString())
    End Sub

    <Fact>
    Public Sub ConvertsPageUnits()
        Dim p = NewPrint()
        p.PaperMargins = New Printing.Margins(254, 254, 254, 254)
        Assert.Equal(VB2008Print.PageExportUnit.CentiMeter, p.PageUnits)
        ' A4 is 21 × 29.7 cm; margins of 254 take 2.54 cm from each side, 5.08 cm in all.
        Assert.Equal(21.0, p.PaperWidth, 1)
        Assert.Equal(21.0 - 5.08, p.PaperPrintWidth, 1)
        p.PageUnits = VB2008Print.PageExportUnit.MilliMeter
        Assert.Equal(297.0, p.PaperHeight, 0)
        Assert.Equal(297.0 - 50.8, p.PaperPrintHeight, 0)
        p.PageUnits = VB2008Print.PageExportUnit.Inch
        Assert.Equal(8.27, p.PaperWidth, 2)
        p.PaperLandscape = True
        Assert.Equal(11.69, p.PaperWidth, 2)
        ' Display units are 96 per inch, so 96 converts to 1 inch.
        Assert.Equal(1, p.ConvFromDisplay(96, True), 3)

        p.PageUnits = VB2008Print.PageExportUnit.CentiMeter
        ' Currentx keeps its position across a unit change: 2 cm reads as 20 mm, and 1 inch later
        ' reads as 2.54 cm.
        p.Currentx = 2
        p.PageUnits = VB2008Print.PageExportUnit.MilliMeter
        Assert.Equal(20, p.Currentx, 3)
        p.PageUnits = VB2008Print.PageExportUnit.Inch
        p.Currentx = 1
        p.PageUnits = VB2008Print.PageExportUnit.CentiMeter
        Assert.Equal(2.54, p.Currentx, 3)
        Assert.Equal(2.54, p.ConvertInchToCm(1), 4)
        Assert.Equal(25.4, p.ConvertInchToMm(1), 4)
        Assert.Equal(1, p.ConvertCmToInch(2.54), 4)
        Assert.Equal(1, p.ConvertMmToInch(25.4), 4)
    End Sub

    ' The border string is left, top, right, bottom: only the sides marked 1 show in the preview.
    <Theory>
    <InlineData("1100", True, True, False, False)>
    <InlineData("0011", False, False, True, True)>
    Public Sub DrawsTheSidesTheBorderStringNames(ByVal border As String, ByVal left As Boolean, ByVal top As Boolean, ByVal right As Boolean, ByVal bottom As Boolean)
        Dim p = NewPrint()
        p.IsDrawmargin = False
        AddHandler p.PrintDocument, Sub() p.DrawCell("", New RectangleF(1, 1, 4, 2), border, Color.Black)
        p.InvalidatePreview()
        Dim bmp = Preview(p)
        ' Converts centimetres from the printable origin to preview pixels at 96 dpi; for example
        ' 1 cm gives (2 + 1) × 96 / 2.54 ≈ 113.
        Dim px = Function(cm As Single) CInt((2 + cm) * 96 / 2.54)
        ' Counts a point as inked if any pixel on a 5-pixel cross through it (offsets −2 to 2) has
        ' brightness under 0.8, which tolerates line width and rounding.
        Dim ink = Function(x As Integer, y As Integer) Enumerable.Range(-2, 5).Any(Function(d) bmp.GetPixel(x + d, y).GetBrightness() < 0.8 OrElse bmp.GetPixel(x, y + d).GetBrightness() < 0.8)
        ' The cell spans x 1–5 and y 1–3, so each probe sits at the middle of one side: left (1,
        ' 2), top (3, 1), right (5, 2), bottom (3, 3).
        Assert.Equal(left, ink(px(1), px(2)))
        Assert.Equal(top, ink(px(3), px(1)))
        Assert.Equal(right, ink(px(5), px(2)))
        Assert.Equal(bottom, ink(px(3), px(3)))
    End Sub

    ' A report string opens as the same pages (texts, styles, shapes, images); a bad string is refused.
    <Fact>
    Public Sub ReportStringRoundTrips()
        Dim p = NewPrint()
        AddHandler p.PrintDocument, Sub()
                                        p.DrawText("标题", New Font("黑体", 20, FontStyle.Bold), Color.Navy, 2)
                                        p.NewRow(2)
                                        p.DrawMultiCell("1234", 6, True, False, 6, 1, p.TextFont, Color.Black, "1111", Color.Gray)
                                        p.DrawArc(1, 4, 3, 2, Color.Red, 2)
                                        Dim img As New Bitmap(30, 20)
                                        Graphics.FromImage(img).Clear(Color.Green)
                                        p.DrawImage(img, 5, 4, 2, 2)
                                        p.NewPage(True)
                                        p.DrawDashLine(0, 1, 10, 1, Color.Blue, 2, Drawing2D.DashStyle.Dot)
                                    End Sub
        p.InvalidatePreview()
        Dim s = p.SaveReportAsString()
        Dim q = NewPrint()
        Assert.True(q.OpenReportByString(s))
        Assert.Equal(2, q.GetPages())
        Assert.Equal(s, q.SaveReportAsString())
        Dim a = Preview(p), b = Preview(q)
        ' Compares every third pixel in both directions rather than every pixel.
        Assert.True(Enumerable.Range(0, a.Width \ 3).All(Function(x) Enumerable.Range(0, a.Height \ 3).All(Function(y) a.GetPixel(x * 3, y * 3) = b.GetPixel(x * 3, y * 3))))

        ' Valid Base64 holding arbitrary bytes and text that is not Base64 at all must both be
        ' refused.
        Assert.False(q.OpenReportByString(Convert.ToBase64String({1, 2, 3})))
        Assert.False(q.OpenReportByString("不是报表"))
    End Sub
End Class
