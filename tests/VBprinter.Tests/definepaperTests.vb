Imports System.Drawing.Printing
Imports VBprinter

Public Class definepaperTests
    ' Needs a printer (the CUPS printer PDF of .ci/run). The custom form keeps its name from run to run, so the
    ' spooler stand-in's file holds one test form whose size each run changes.
    <Fact>
    Public Sub FindsPapersByKindAndNameAndTheCustomFormsSetPrintFormAddsOrChanges()
        Dim a4 = definepaper.GetPrintForm("", PaperKind.A4)
        Assert.Equal({"A4", "1169"}, {a4.PaperName, CStr(a4.Height)})
        Assert.Equal(a4.Height, definepaper.GetPrintForm("没有这台打印机", "a4").Height)
        Assert.Null(definepaper.GetPrintForm("", "没有这种纸"))
        definepaper.SetPrintForm("", "VBprinter测试纸", 100, 150)
        Dim custom = definepaper.GetPrintForm("", "VBprinter测试纸")
        Assert.Equal({394, 591}, {custom.Width, custom.Height})
        Module1.CreatePaper("", "VBprinter测试纸", 120, 150)
        Assert.Equal(472, definepaper.GetPrintForm("", "VBprinter测试纸").Width)
        Assert.True(Module1.IsValidPaper("", "VBprinter测试纸"))
    End Sub
End Class
