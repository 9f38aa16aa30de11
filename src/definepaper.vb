''' <summary>
''' 纸张：先查打印机自己的纸张(PrinterSettings.PaperSizes)，再查打印服务(Spooler)中该打印机的自定义纸张。
''' 打印机名为空或未安装时用默认打印机。PaperSize的宽高以百分之一英寸为单位。
''' </summary>
Public Module definepaper
    Private Function GetPrinter(ByVal printername As String) As Printing.PrinterSettings
        Dim ps As New Printing.PrinterSettings
        ' An empty or failing name leaves the settings on the default printer, so later lookups
        ' use that printer's name.
        If printername <> "" AndAlso IsValidPrinterName(printername) Then ps.PrinterName = printername
        Return ps
    End Function

    ''' <summary>按名称(不区分大小写)找纸张，没有时返回Nothing</summary>
    Public Function GetPrintForm(ByVal printername As String, ByVal papername As String) As Printing.PaperSize
        Dim ps As Printing.PrinterSettings = GetPrinter(printername)
        For Each p As Printing.PaperSize In ps.PaperSizes
            ' The printer's own sizes are searched first, so a spooler form with the same name is
            ' reached only when none matches.
            If String.Compare(p.PaperName, papername, True) = 0 Then Return p
        Next
        Dim width, height As Integer
        ' Width and height come back in thousandths of a millimetre; e.g. 210000 / 254 = 826.77,
        ' which CInt rounds to 827.
        If Not Spooler.FormTable.GetForm(ps.PrinterName, papername, width, height) Then Return Nothing
        '千分之一毫米换成百分之一英寸
        Return New Printing.PaperSize(papername, CInt(width / 254), CInt(height / 254))
    End Function

    ''' <summary>按纸张类型找打印机的纸张(CUPS把多数标准纸张报为Custom，这时按类型的名称A4、B5等找)，没有时返回Nothing</summary>
    Public Function GetPrintForm(ByVal printername As String, ByVal kind As Printing.PaperKind) As Printing.PaperSize
        Dim sizes = GetPrinter(printername).PaperSizes.Cast(Of Printing.PaperSize)()
        ' A match by Kind wins; otherwise the enum's name is compared, e.g. PaperKind.A4 matches
        ' "A4".
        Return If(sizes.FirstOrDefault(Function(p) p.Kind = kind), sizes.FirstOrDefault(Function(p) String.Compare(p.PaperName, kind.ToString(), True) = 0))
    End Function

    ''' <summary>添加或修改自定义纸张，宽高以毫米为单位</summary>
    Public Sub SetPrintForm(ByVal printername As String, ByVal papername As String, ByVal width As Integer, ByVal height As Integer)
        ' Millimetres times 1000 give the thousandths unit that GetForm reads back, e.g. 210
        ' becomes 210000.
        Spooler.FormTable.SetForm(GetPrinter(printername).PrinterName, papername, width * 1000, height * 1000)
    End Sub
End Module
