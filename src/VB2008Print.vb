''' <summary>
''' 绘制、分页、预览、打印和报表控件。文档由页组成，每页有自己的纸张、边距(1/100厘米)和方向；
''' 每页记下一串绘制项，同一个例程把它们画到预览和打印机上，保存报表时也是写这些项。
''' 坐标以 PageUnits 为单位，从可打印区域(边距以内)的左上角量起；内部一律用毫米。
''' 文字一律先排成路径再画：Mono 的 libgdiplus 在打印机(PostScript)表面上画不出带版面矩形的
''' DrawString，也不支持竖排，用路径时屏幕和打印机得到同样的结果。
''' </summary>
Public Class VB2008Print

    ''' <summary>页面坐标和尺寸所用的计量单位</summary>
    Public Enum PageExportUnit
        ''' <summary>
        ''' ToMM and FromMM handle MilliMeter and Inch explicitly and treat every other value as
        ''' centimetres through their Case Else branch, so CentiMeter scales by 10.
        ''' </summary>
        CentiMeter
        MilliMeter
        Inch
    End Enum

    ''' <summary>生成文档时触发，处理程序在其中用各 Draw 函数绘制文档</summary>
    Public Event PrintDocument()
    ''' <summary>文档生成后每页触发一次，处理程序用 PrintHeader、PrintFooter 输出该页的页眉页脚</summary>
    Public Event HeaderFooterOut(ByVal pages As Integer, ByVal curpage As Integer)
    ''' <summary>InvalidatePreview 生成文档前触发，处理程序可改变默认纸张、边距(1/100厘米)和方向</summary>
    Public Event QueryDefaultPageSettings(ByRef PaperSize As Printing.PaperSize, ByRef Margins As Printing.Margins, ByRef landscape As Boolean)
    ''' <summary>立即打印不预览时，发送到打印机之后触发</summary>
    Public Event EndPrintToPrinter()
    ''' <summary>单击自定义按钮时触发</summary>
    Public Event ZDYButtonClick()

    ''' <summary>
    ''' These values are written to the report as single bytes (CByte in ReportBytes, ReadByte in
    ''' LoadReport), so Text is 0 and Image is 5 on disk. Reordering or inserting members would
    ''' change how saved reports are read back.
    ''' </summary>
    Private Enum ItemKind As Byte
        Text
        Line
        Rect
        FillRect
        Arc
        Image
    End Enum

    ''' <summary>
    ''' 一个绘制项，尺寸为毫米，从可打印区域左上角量起。直线从 (X, Y) 画到 (Right, Bottom)；
    ''' 文字的字体已是缩小后的字体，Depth 为特效深度(毫米)；图片的 Bounds 已是缩放对齐后的位置。
    ''' </summary>
    Private Class PrintItem
        ''' <summary>
        ''' Kind decides which other fields matter. Text items use Text, Font, Color, the
        ''' alignments, Flags, Style and Depth. Line, Rect and Arc use Color and PenWidth; lines
        ''' also use Dash and arcs use the two angles. Image items use Image.
        ''' </summary>
        Public Kind As ItemKind
        ''' <summary>
        ''' For a Line item, Width and Height hold the signed deltas x2-x1 and y2-y1, so Right and
        ''' Bottom give back the end point. A line from (10,20) to (5,20) is stored as X=10,
        ''' Width=-5, and Right is 5.
        ''' </summary>
        Public Bounds As RectangleF
        Public Text As String = ""
        Public Font As Font
        Public Color As Color
        Public PenWidth As Single
        Public Dash As Drawing2D.DashStyle
        Public Alignment As StringAlignment
        Public LineAlignment As StringAlignment
        ''' <summary>
        ''' RenderText reads NoClip to decide whether to clip. TextPath passes DirectionVertical
        ''' through Upright, which removes it and stacks the characters instead.
        ''' </summary>
        Public Flags As StringFormatFlags
        ''' <summary>
        ''' Holds the textoutstyle number that RenderText switches on. Values outside 1 to 6 fall to
        ''' its plain fill branch.
        ''' </summary>
        Public Style As Integer
        Public Depth As Single
        Public StartAngle As Single
        Public SweepAngle As Single
        ''' <summary>
        ''' AddImage stores a new Bitmap built from the caller's image, so the item does not share
        ''' the caller's Image object.
        ''' </summary>
        Public Image As Image
    End Class

    ''' <summary>一页：纸张(1/100英寸)、边距(1/100厘米)、方向、正文项和输出时加上的页眉页脚项</summary>
    Private Class PrintPage
        ''' <summary>
        ''' Paper sizes are in 1/100 inch, as PaperSize uses. Margins are read by this control as
        ''' 1/100 cm and divided by 10 to get millimetres.
        ''' </summary>
        Public Paper As Printing.PaperSize
        Public Margins As Printing.Margins
        Public Landscape As Boolean
        ''' <summary>
        ''' Items is the body content. It is the only list written by ReportBytes and read by
        ''' LoadReport.
        ''' </summary>
        Public Items As New List(Of PrintItem)
        ''' <summary>
        ''' OutputDocument clears and refills HeaderFooter on every output. It is never saved, so
        ''' headers are regenerated through HeaderFooterOut after a report is opened.
        ''' </summary>
        Public HeaderFooter As New List(Of PrintItem)

        Public Sub New(ByVal paper As Printing.PaperSize, ByVal margins As Printing.Margins, ByVal landscape As Boolean)
            Me.Paper = paper
            ' The margins are cloned, so later changes to the Margins object that was passed in
            ' (for example myMargins or Current().Margins) do not move this page's content.
            Me.Margins = CType(margins.Clone(), Printing.Margins)
            Me.Landscape = landscape
        End Sub

        ''' <summary>纸张宽度(毫米)，已按方向交换</summary>
        Public ReadOnly Property Width() As Single
            Get
                ' The factor 0.254 turns 1/100 inch into millimetres. A4 portrait gives 827 ×
                ' 0.254 ≈ 210.06 mm; in landscape the height 1169 is used instead, giving ≈ 296.93
                ' mm.
                Return If(Landscape, Paper.Height, Paper.Width) * 0.254F
            End Get
        End Property

        ''' <summary>
        ''' Paper height in millimetres, with the two sides swapped for landscape in the same way as
        ''' Width.
        ''' </summary>
        Public ReadOnly Property Height() As Single
            Get
                Return If(Landscape, Paper.Width, Paper.Height) * 0.254F
            End Get
        End Property

        ''' <summary>
        ''' Margins in 1/100 cm divided by 10 give millimetres. With the default 254 + 254, A4
        ''' portrait gives 210.06 − 50.8 ≈ 159.26 mm of printable width.
        ''' </summary>
        Public ReadOnly Property PrintWidth() As Single
            Get
                Return Width - (Margins.Left + Margins.Right) / 10.0F
            End Get
        End Property

        ''' <summary>
        ''' Same subtraction for the height. A4 portrait with default margins gives 296.93 − 50.8 ≈
        ''' 246.13 mm, the limit used by IsNewPage and AtCursor.
        ''' </summary>
        Public ReadOnly Property PrintHeight() As Single
            Get
                Return Height - (Margins.Top + Margins.Bottom) / 10.0F
            End Get
        End Property
    End Class

    ''' <summary>
    ''' ReportBytes writes this string first and LoadReport rejects data that does not start with
    ''' it. Changing it makes previously saved reports unreadable.
    ''' </summary>
    Private Const ReportMark As String = "VBprinter报表"
    Private Const ReportFilter As String = "报表文件(*.vbr)|*.vbr|所有文件(*.*)|*.*"
    ''' <summary>“不限”的版面尺寸，毫米</summary>
    Private Const Unbounded As Single = 10000

    ''' <summary>
    ''' Each page holds its own paper, margins and items. The list is emptied by ClearPages and
    ''' refilled by the Draw calls or by LoadReport.
    ''' </summary>
    Private pages As New List(Of PrintPage)
    ''' <summary>
    ''' -1 means the document has no page yet. Current() then returns a temporary default page, and
    ''' Target or AtCursor create the first real page when drawing starts.
    ''' </summary>
    Private curIndex As Integer = -1
    ''' <summary>
    ''' Cursor and last-drawn size, in millimetres measured from the top-left corner of the
    ''' printable area. They are converted to PageUnits only at the public properties.
    ''' </summary>
    Private curX, curY, lastW, lastH As Single
    ''' <summary>
    ''' True only inside OutputDocument's loop. While set, Target sends items to HeaderFooter,
    ''' NewPage does nothing and AtCursor does not break pages.
    ''' </summary>
    Private inHeaderFooter As Boolean
    ''' <summary>
    ''' Index of the page shown in the preview. It is kept separate from curIndex, which points at
    ''' the page being drawn.
    ''' </summary>
    Private shownIndex As Integer
    ''' <summary>文档来自报表时的报表内容，页面设置后据此重建</summary>
    Private reportData As Byte()
    ''' <summary>
    ''' An empty string means GetCurrentPrinterName falls back to the system default printer.
    ''' </summary>
    Private printerName As String = ""
    Private pageBackground As Image
    ''' <summary>
    ''' Exists only while BuildDocument raises PrintDocument, so StartPage's progress text updates
    ''' happen only during generation.
    ''' </summary>
    Private progressForm As progress2
    ''' <summary>量文字用的画布，96 DPI</summary>
    Private measureg As Graphics = Graphics.FromImage(New Bitmap(1, 1))

    ''' <summary>
    ''' 827 × 1169 hundredths of an inch is A4 portrait. RawKind is set so that PaperKind reports
    ''' A4.
    ''' </summary>
    Private myPaperSize As New Printing.PaperSize("A4", 827, 1169) With {.RawKind = Printing.PaperKind.A4}
    ''' <summary>
    ''' In this control's convention, 254 means 2.54 cm on each side.
    ''' </summary>
    Private myMargins As New Printing.Margins(254, 254, 254, 254)
    Private myLandscape As Boolean
    ''' <summary>
    ''' Read in 1/100 cm by MeasureBox and CellInner. Zero means cell text touches the border.
    ''' </summary>
    Private myCellMargin As New Printing.Margins(0, 0, 0, 0)
    Private myCanOpenReport As Boolean = True
    Private myCanSaveReport As Boolean = True
    Private myEnabledPageSetting As Boolean = True
    Private myIsShowContextMenu As Boolean = True
    Private myToolBarVisible As Boolean = True
    Private myZDYButtonText As String = ""
    Private myZDYButtonToolTipText As String = ""
    Private myZDYButtonVisible As Boolean = True

    ''' <summary>
    ''' InitializeComponent comes first because the next lines use its controls. Setting the zoom
    ''' can raise ZoomChanged, and ShowPage copes with an empty document by clearing the picture.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Zoom reads this text with Val, so "100%" gives a factor of 1.
        cboZoom.SelectedItem = "100%"
        ' The scroll margin matches the 10-pixel offsets PlacePage uses, so the scroll range keeps
        ' the same gap below and right of the page.
        PanelPages.AutoScrollMargin = New Size(10, 10)
        UpdateCommands()
    End Sub

#Region "属性"
    ''' <summary>
    ''' This setter and the other display switches below call UpdateCommands straight away, so the
    ''' toolbar and menu change without waiting for the document to be rebuilt.
    ''' </summary>
    <ComponentModel.Description("预览窗口中是否显示""打开报表""按钮")>
    Public Property CanOpenReport() As Boolean
        Get
            Return myCanOpenReport
        End Get
        Set(ByVal value As Boolean)
            myCanOpenReport = value
            UpdateCommands()
        End Set
    End Property

    <ComponentModel.Description("预览窗口中是否显示""保存报表""按钮")>
    Public Property CanSaveReport() As Boolean
        Get
            Return myCanSaveReport
        End Get
        Set(ByVal value As Boolean)
            myCanSaveReport = value
            UpdateCommands()
        End Set
    End Property

    <ComponentModel.Description("预览窗口中是否可以进行页面设置，设置后文档重新生成")>
    Public Property EnabledPageSetting() As Boolean
        Get
            Return myEnabledPageSetting
        End Get
        Set(ByVal value As Boolean)
            myEnabledPageSetting = value
            UpdateCommands()
        End Set
    End Property

    <ComponentModel.Description("预览区是否有右键菜单")>
    Public Property IsShowContextMenu() As Boolean
        Get
            Return myIsShowContextMenu
        End Get
        Set(ByVal value As Boolean)
            myIsShowContextMenu = value
            UpdateCommands()
        End Set
    End Property

    <ComponentModel.Description("是否显示工具栏")>
    Public Property ToolBarVisible() As Boolean
        Get
            Return myToolBarVisible
        End Get
        Set(ByVal value As Boolean)
            myToolBarVisible = value
            UpdateCommands()
        End Set
    End Property

    ''' <summary>
    ''' UpdateCommands hides the custom button and its menu item while this text is empty, even if
    ''' ZDYButtonVisible is True.
    ''' </summary>
    <ComponentModel.Description("自定义按钮的文字，为空时不显示该按钮")>
    Public Property ZDYButtonText() As String
        Get
            Return myZDYButtonText
        End Get
        Set(ByVal value As String)
            myZDYButtonText = value
            UpdateCommands()
        End Set
    End Property

    <ComponentModel.Description("自定义按钮的提示文字")>
    Public Property ZDYButtonToolTipText() As String
        Get
            Return myZDYButtonToolTipText
        End Get
        Set(ByVal value As String)
            myZDYButtonToolTipText = value
            UpdateCommands()
        End Set
    End Property

    <ComponentModel.Description("是否显示自定义按钮")>
    Public Property ZDYButtonVisible() As Boolean
        Get
            Return myZDYButtonVisible
        End Get
        Set(ByVal value As Boolean)
            myZDYButtonVisible = value
            UpdateCommands()
        End Set
    End Property

    <ComponentModel.Description("单元格边距(1/100厘米)，单元格文字与边框之间的距离")>
    Public Property CellMargin() As Printing.Margins
        Get
            ' Returns the live Margins object. Changing its fields affects later measurements and
            ' CellInner without going through this setter.
            Return myCellMargin
        End Get
        Set(ByVal value As Printing.Margins)
            myCellMargin = value
        End Set
    End Property

    <ComponentModel.Description("当前打印位置的横坐标"), ComponentModel.Browsable(False)>
    Public Property Currentx() As Single
        Get
            ' curX is kept in millimetres. Changing PageUnits later changes only the number
            ' reported here, not where the cursor is.
            Return FromMM(curX)
        End Get
        Set(ByVal value As Single)
            curX = ToMM(value)
        End Set
    End Property

    <ComponentModel.Description("当前打印位置的纵坐标"), ComponentModel.Browsable(False)>
    Public Property Currenty() As Single
        Get
            Return FromMM(curY)
        End Get
        Set(ByVal value As Single)
            curY = ToMM(value)
        End Set
    End Property

    ''' <summary>最后一次在光标处或矩形中输出的文字、单元格、图片的宽度</summary>
    Public ReadOnly Property LastDrawTextWidth() As Single
        Get
            ' Updated by AtCursor for cursor-based output and by SetLast for rectangle-based
            ' output.
            Return FromMM(lastW)
        End Get
    End Property

    Public ReadOnly Property LastDrawTextHeight() As Single
        Get
            Return FromMM(lastH)
        End Get
    End Property

    <ComponentModel.Description("打印文档名称，作为打印作业名")>
    Public Property DocumentName() As String = "VB2008打印控件"

    <ComponentModel.Description("打印表格时单元格文字是否统一垂直居中")>
    Public Property IsDGVCellValignmentCenter() As Boolean = True

    <ComponentModel.Description("预览时是否画出页边距")>
    Public Property IsDrawmargin() As Boolean = True

    <ComponentModel.Description("是否在页眉与正文之间画一条横线")>
    Public Property IsDrawPageHeaderLine() As Boolean

    <ComponentModel.Description("是否在正文与页脚之间画一条横线")>
    Public Property IsDrawPageFooterLine() As Boolean

    <ComponentModel.Description("生成文档后直接打印而不预览")>
    Public Property IsImmediatePrintNotPreview() As Boolean

    <ComponentModel.Description("直接打印时是否先显示打印对话框")>
    Public Property IsImmediatePrintNotPreviewShowPrintDialog() As Boolean

    <ComponentModel.Description("出错时是否显示错误信息")>
    Public Property IsShowErrorMSG() As Boolean = True

    <ComponentModel.Description("打印机不支持文档所用纸张时，打印前是否给出提示")>
    Public Property IsShowMessageIfPrinterNotSupportPaper() As Boolean

    <ComponentModel.Description("打印时是否显示打印状态窗口")>
    Public Property IsShowPrintStatusDialog() As Boolean

    <ComponentModel.Description("生成文档时是否显示进度窗口")>
    Public Property IsShowProgess() As Boolean

    <ComponentModel.Description("是否使用API的页面设置和打印对话框(此处两者都用.NET的对话框)")>
    Public Property IsUseAPIprintDialog() As Boolean

    ''' <summary>
    ''' Every public coordinate is converted on each call, so changing units between Draw calls is
    ''' allowed. Items already added stay where they were placed.
    ''' </summary>
    <ComponentModel.Description("页面坐标和尺寸的计量单位")>
    Public Property PageUnits() As PageExportUnit = PageExportUnit.CentiMeter

    <ComponentModel.Description("默认纸张类型")>
    Public Property PaperKind() As Printing.PaperKind
        Get
            ' The getter reports the Kind of whatever PaperSize is stored. The setter keeps the
            ' old paper when the current printer has no paper of that kind.
            Return myPaperSize.Kind
        End Get
        Set(ByVal value As Printing.PaperKind)
            Dim ps As Printing.PaperSize = GetPaperSize(value)
            If ps IsNot Nothing Then myPaperSize = ps
        End Set
    End Property

    <ComponentModel.Description("默认纸张(以百分之一英寸为单位)，可以是自定义纸张")>
    Public Property PaperSize() As Printing.PaperSize
        Get
            Return myPaperSize
        End Get
        Set(ByVal value As Printing.PaperSize)
            If value IsNot Nothing Then myPaperSize = value
        End Set
    End Property

    <ComponentModel.Description("默认页边距(1/100厘米，254即2.54厘米)")>
    Public Property PaperMargins() As Printing.Margins
        Get
            Return myMargins
        End Get
        Set(ByVal value As Printing.Margins)
            If value IsNot Nothing Then myMargins = value
        End Set
    End Property

    <ComponentModel.Description("默认纸张方向是否为横向")>
    Public Property PaperLandscape() As Boolean
        Get
            Return myLandscape
        End Get
        Set(ByVal value As Boolean)
            myLandscape = value
        End Set
    End Property

    ''' <summary>当前页(还没有页时为默认设置)的纸张宽度，按方向，PageUnits 为单位</summary>
    Public ReadOnly Property PaperWidth() As Single
        Get
            ' Before any page exists, Current() builds a temporary page from the default paper,
            ' margins and orientation. These values then describe the page that would be created
            ' next.
            Return FromMM(Current().Width)
        End Get
    End Property

    Public ReadOnly Property PaperHeight() As Single
        Get
            Return FromMM(Current().Height)
        End Get
    End Property

    ''' <summary>当前页可打印区域(边距以内)的宽度</summary>
    Public ReadOnly Property PaperPrintWidth() As Single
        Get
            Return FromMM(Current().PrintWidth)
        End Get
    End Property

    Public ReadOnly Property PaperPrintHeight() As Single
        Get
            Return FromMM(Current().PrintHeight)
        End Get
    End Property

    ''' <summary>
    ''' AddText divides this by 10 when it creates an item, so the default 20 gives a 2 mm effect.
    ''' Items added earlier keep their old depth.
    ''' </summary>
    <ComponentModel.Description("特效文字(textoutstyle 不为0)的深度，单位1/10毫米")>
    Public Property ShapeDepth() As Integer = 20

    <ComponentModel.Description("默认文字颜色")>
    Public Property TextColor() As Color = Color.Black

    <ComponentModel.Description("默认字体")>
    Public Property TextFont() As Font = New Font("宋体", 9)

    <ComponentModel.Description("是否以抗锯齿方式绘制")>
    Public Property UseAntiAlias() As Boolean = True

    <ComponentModel.Description("水印文字，为空时不打印水印")>
    Public Property WaterMarkText() As String = ""

    <ComponentModel.Description("水印字体")>
    Public Property WaterMarkFont() As Font = New Font("华文行楷", 80, FontStyle.Bold)

    <ComponentModel.Description("水印颜色")>
    Public Property WaterMarkColor() As Color = Color.Red

    ''' <summary>
    ''' Used as the alpha value in Color.FromArgb when the watermark is drawn. 0 is invisible and
    ''' 255 is opaque.
    ''' </summary>
    <ComponentModel.Description("水印不透明度，0到255")>
    Public Property WaterMarkOpacity() As Byte = 128

    <ComponentModel.Description("水印横向(True)还是竖向(False)")>
    Public Property WaterMarkLandscape() As Boolean = True
#End Region

#Region "单位、纸张和打印机"
    ''' <summary>
    ''' Plain unit helpers that do not use PageUnits; for example 2 inches give 5.08 cm.
    ''' </summary>
    Public Function ConvertInchToCm(ByVal xx As Single) As Single
        Return xx * 2.54F
    End Function

    Public Function ConvertInchToMm(ByVal xx As Single) As Single
        Return xx * 25.4F
    End Function

    Public Function ConvertCmToInch(ByVal xx As Single) As Single
        Return xx / 2.54F
    End Function

    Public Function ConvertMmToInch(ByVal xx As Single) As Single
        Return xx / 25.4F
    End Function

    ''' <summary>把屏幕像素换成 PageUnits，IsHorizontal 为 True 时按水平 DPI，否则按垂直 DPI</summary>
    Public Function ConvFromDisplay(ByVal displayvalue As Single, ByVal IsHorizontal As Boolean) As Single
        ' Pixels divided by DPI give inches, and multiplying by 25.4 gives millimetres. For
        ' example, 96 pixels at 96 DPI is 25.4 mm, returned as 2.54 when PageUnits is CentiMeter.
        Return FromMM(displayvalue / If(IsHorizontal, measureg.DpiX, measureg.DpiY) * 25.4F)
    End Function

    ''' <summary>PageUnits 换成毫米</summary>
    Private Function ToMM(ByVal v As Single) As Single
        ' Converts a value in PageUnits to millimetres: 1.5 cm gives 15 mm and 2 inches give 50.8
        ' mm.
        Select Case PageUnits
            Case PageExportUnit.MilliMeter
                Return v
            Case PageExportUnit.Inch
                Return v * 25.4F
            Case Else
                Return v * 10
        End Select
    End Function

    ''' <summary>
    ''' Inverse of ToMM, used wherever an internal millimetre value is reported back to the caller.
    ''' </summary>
    Private Function FromMM(ByVal v As Single) As Single
        Select Case PageUnits
            Case PageExportUnit.MilliMeter
                Return v
            Case PageExportUnit.Inch
                Return v / 25.4F
            Case Else
                Return v / 10
        End Select
    End Function

    ''' <summary>
    ''' All four parts are converted, so a caller's rectangle becomes a rectangle in millimetres
    ''' relative to the printable area.
    ''' </summary>
    Private Function RectMM(ByVal r As RectangleF) As RectangleF
        Return New RectangleF(ToMM(r.X), ToMM(r.Y), ToMM(r.Width), ToMM(r.Height))
    End Function

    ''' <summary>当前打印机名，没有指定时为默认打印机</summary>
    Public Function GetCurrentPrinterName() As String
        ' A new PrinterSettings object names the system default printer when no printer has been
        ' chosen.
        If printerName <> "" Then Return printerName
        Return New Printing.PrinterSettings().PrinterName
    End Function

    ''' <summary>指定打印用的打印机，名称无效时不变</summary>
    Public Sub SetCurrentPrinterName(ByVal printername As String)
        ' The stored name changes only when IsValidPrinterName accepts it; otherwise the previous
        ' choice, possibly the default, stays.
        If IsValidPrinterName(printername) Then Me.printerName = printername
    End Sub

    Public Function IsValidPaper(ByVal papername As String) As Boolean
        Return Module1.IsValidPaper(GetCurrentPrinterName(), papername)
    End Function

    ''' <summary>当前打印机上指定名称的纸张(含自定义纸张)，没有时为 Nothing</summary>
    Public Function GetPaperSize(ByVal papername As String) As Printing.PaperSize
        ' The lookup is made against whichever printer GetCurrentPrinterName returns, so the
        ' result can change after SetCurrentPrinterName or a print dialog.
        Return definepaper.GetPrintForm(GetCurrentPrinterName(), papername)
    End Function

    Public Function GetPaperSize(ByVal paperkind As Printing.PaperKind) As Printing.PaperSize
        Return definepaper.GetPrintForm(GetCurrentPrinterName(), paperkind)
    End Function

    ''' <summary>每页铺满整张纸的背景图片，文件不存在时取消背景</summary>
    Public Sub SetPageBackGroundImage(ByVal imagefilename As String)
        ' The file's bytes are loaded into a MemoryStream, so the image does not keep the file
        ' open or locked. The stream is left undisposed because GDI+ reads from it while the image
        ' is alive.
        If IO.File.Exists(imagefilename) Then
            pageBackground = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(imagefilename)))
        Else
            pageBackground = Nothing
        End If
    End Sub

    Public Sub SetPageBackGroundImage(ByVal img As Image)
        pageBackground = img
    End Sub

    Public Sub SetDoucumentName(ByVal tt As String)
        DocumentName = tt
    End Sub
#End Region

#Region "文档周期"
    ''' <summary>
    ''' 重新生成文档：清空各页，触发 QueryDefaultPageSettings 取默认纸张设置，触发 PrintDocument 绘制，
    ''' 每页触发一次 HeaderFooterOut，然后在控件中预览，或者(IsImmediatePrintNotPreview)直接打印。
    ''' </summary>
    Public Sub InvalidatePreview()
        ' Clearing reportData means a later page setup regenerates through PrintDocument instead
        ' of reloading an earlier report.
        reportData = Nothing
        Dim ps As Printing.PaperSize = myPaperSize
        Dim pm As Printing.Margins = myMargins
        Dim pl As Boolean = myLandscape
        ' Handlers change local copies through ByRef. The values are written back through the
        ' PaperSize and PaperMargins setters, which ignore Nothing, so a handler that sets them to
        ' Nothing keeps the previous defaults.
        RaiseEvent QueryDefaultPageSettings(ps, pm, pl)
        PaperSize = ps
        PaperMargins = pm
        myLandscape = pl
        BuildDocument()
    End Sub

    ''' <summary>开始一个空文档，不触发事件，随后的绘制直接进入文档</summary>
    Public Sub NewDoc()
        ' No events are raised and nothing is shown. The following Draw calls create pages through
        ' Target or AtCursor until something outputs the document.
        reportData = Nothing
        ClearPages()
    End Sub

    ''' <summary>
    ''' Only document state is reset. Default paper, margins, printer and all properties are kept.
    ''' </summary>
    Private Sub ClearPages()
        pages.Clear()
        curIndex = -1
        curX = 0
        curY = 0
        lastW = 0
        lastH = 0
        shownIndex = 0
    End Sub

    Private Sub BuildDocument()
        ' Pages are cleared before the progress window opens, so PrintDocument handlers always
        ' start from an empty document.
        ClearPages()
        If IsShowProgess Then
            progressForm = New progress2
            progressForm.Label1.Text = "正在生成打印文档..."
            progressForm.Show()
            progressForm.Refresh()
        End If
        ' The progress window is closed in Finally even if a handler throws. The exception still
        ' propagates, so OutputDocument is skipped and the preview is not refreshed.
        Try
            RaiseEvent PrintDocument()
        Finally
            If progressForm IsNot Nothing Then progressForm.Close()
            progressForm = Nothing
        End Try
        OutputDocument()
    End Sub

    ''' <summary>文档生成或打开后：每页输出页眉页脚，再预览或直接打印</summary>
    Private Sub OutputDocument()
        ' Setting inHeaderFooter sends the handlers' Draw calls into each page's HeaderFooter list
        ' and stops them from adding pages.
        inHeaderFooter = True
        Try
            For i As Integer = 0 To pages.Count - 1
                ' Clearing first prevents headers from piling up when Rebuild or a reopened report
                ' outputs the same pages again.
                pages(i).HeaderFooter.Clear()
                ' curIndex is moved to each page so Current() and GetCurrentPage in the handler
                ' refer to the page being decorated.
                curIndex = i
                RaiseEvent HeaderFooterOut(pages.Count, i + 1)
            Next
        Finally
            inHeaderFooter = False
            ' Afterwards curIndex points at the last page, so any later Draw calls add to the end
            ' of the document.
            curIndex = pages.Count - 1
        End Try
        ' 立即打印取消了(没有送到打印机)时仍显示预览
        If IsImmediatePrintNotPreview AndAlso PrintToPrinter(IsImmediatePrintNotPreviewShowPrintDialog) Then
            RaiseEvent EndPrintToPrinter()
        Else
            ShowPage(0)
        End If
    End Sub

    ''' <summary>页面设置后重建：生成的文档重新生成，打开的报表各页改用新的纸张设置</summary>
    Private Sub Rebuild()
        ' Without saved report bytes, the document is regenerated from scratch, which also uses
        ' the new default paper that PageSetup just stored.
        If reportData Is Nothing Then
            BuildDocument()
            Return
        End If
        ' Reloading discards the old headers and any per-page paper from the report. The loop then
        ' gives every page the new defaults while the items keep their millimetre positions, so
        ' content is not laid out again.
        LoadReport(reportData)
        For Each p As PrintPage In pages
            p.Paper = myPaperSize
            p.Margins = CType(myMargins.Clone(), Printing.Margins)
            p.Landscape = myLandscape
        Next
        OutputDocument()
    End Sub

    ''' <summary>当前页号，从1开始；HeaderFooterOut 中为正在输出页眉页脚的页</summary>
    Public Function GetCurrentPage() As Integer
        ' During HeaderFooterOut this is the page being decorated; otherwise it is the last page
        ' created.
        Return curIndex + 1
    End Function

    Public Function GetPages() As Integer
        Return pages.Count
    End Function
#End Region

#Region "分页和光标"
    ''' <summary>当前页，还没有页时为一张按默认设置的空页(不加入文档)</summary>
    Private Function Current() As PrintPage
        ' A new temporary page is built on each call and never added to the list. Reading paper
        ' sizes or calling NewPage() before the first page therefore uses the defaults.
        If curIndex < 0 Then Return New PrintPage(myPaperSize, myMargins, myLandscape)
        Return pages(curIndex)
    End Function

    ''' <summary>绘制项要加入的列表：当前页正文，HeaderFooterOut 中为该页的页眉页脚</summary>
    Private Function Target() As List(Of PrintItem)
        ' Drawing without calling NewPage first creates the first page with the defaults here.
        ' Shapes and lines depend on this because they do not go through AtCursor.
        If pages.Count = 0 Then StartPage(myPaperSize, myMargins, myLandscape)
        If inHeaderFooter Then Return pages(curIndex).HeaderFooter
        Return pages(curIndex).Items
    End Function

    ''' <summary>
    ''' The cursor goes back to the top-left of the new printable area. lastW and lastH are kept.
    ''' </summary>
    Private Sub StartPage(ByVal paper As Printing.PaperSize, ByVal margins As Printing.Margins, ByVal landscape As Boolean)
        pages.Add(New PrintPage(paper, margins, landscape))
        curIndex = pages.Count - 1
        curX = 0
        curY = 0
        If progressForm IsNot Nothing Then
            progressForm.Label1.Text = "正在生成第 " & pages.Count & " 页..."
            progressForm.Label1.Refresh()
        End If
    End Sub

    ''' <summary>按纸张类型找纸张，当前打印机没有时沿用当前页的纸张</summary>
    Private Function KindPaper(ByVal kind As Printing.PaperKind) As Printing.PaperSize
        ' Returns the current page's paper (or the default, if there is no page) when the printer
        ' has no paper of that kind, so NewPage never receives Nothing from here.
        Dim ps As Printing.PaperSize = GetPaperSize(kind)
        If ps Is Nothing Then Return Current().Paper
        Return ps
    End Function

    ''' <summary>新起一页，沿用当前页的纸张、边距和方向；文档还没有页时这就是第一页</summary>
    Public Sub NewPage()
        ' Every NewPage overload ends in the three-argument PaperSize version. Missing arguments
        ' are copied from Current(), and PrintPage clones the margins it receives.
        Dim p As PrintPage = Current()
        NewPage(p.Paper, p.Margins, p.Landscape)
    End Sub

    Public Sub NewPage(ByVal isPaperLandscape As Boolean)
        Dim p As PrintPage = Current()
        NewPage(p.Paper, p.Margins, isPaperLandscape)
    End Sub

    Public Sub NewPage(ByVal mypaperkind As Printing.PaperKind, ByVal isPaperLandscape As Boolean)
        NewPage(KindPaper(mypaperkind), Current().Margins, isPaperLandscape)
    End Sub

    Public Sub NewPage(ByVal mypaperkind As Printing.PaperKind)
        NewPage(KindPaper(mypaperkind), Current().Margins, Current().Landscape)
    End Sub

    Public Sub NewPage(ByVal mypaperkind As Printing.PaperKind, ByVal thePaperMargin As Printing.Margins, ByVal isPaperLandscape As Boolean)
        NewPage(KindPaper(mypaperkind), thePaperMargin, isPaperLandscape)
    End Sub

    Public Sub NewPage(ByVal mypaperkind As Printing.PaperKind, ByVal thePaperMargin As Printing.Margins)
        NewPage(KindPaper(mypaperkind), thePaperMargin, Current().Landscape)
    End Sub

    Public Sub NewPage(ByVal thePaperMargin As Printing.Margins, ByVal isPaperLandscape As Boolean)
        NewPage(Current().Paper, thePaperMargin, isPaperLandscape)
    End Sub

    Public Sub NewPage(ByVal thePaperMargin As Printing.Margins)
        NewPage(Current().Paper, thePaperMargin, Current().Landscape)
    End Sub

    Public Sub NewPage(ByVal newpapersize As Printing.PaperSize, ByVal isPaperLandscape As Boolean)
        NewPage(newpapersize, Current().Margins, isPaperLandscape)
    End Sub

    Public Sub NewPage(ByVal newpapersize As Printing.PaperSize)
        NewPage(newpapersize, Current().Margins, Current().Landscape)
    End Sub

    Public Sub NewPage(ByVal newpapersize As Printing.PaperSize, ByVal thePaperMargin As Printing.Margins)
        NewPage(newpapersize, thePaperMargin, Current().Landscape)
    End Sub

    Public Sub NewPage(ByVal newpapersize As Printing.PaperSize, ByVal thePaperMargin As Printing.Margins, ByVal isPaperLandscape As Boolean)
        ' Pages cannot be added while headers and footers are output, because that loop walks the
        ' page list.
        If inHeaderFooter Then Return
        StartPage(newpapersize, thePaperMargin, isPaperLandscape)
    End Sub

    ''' <summary>换行：光标下移 currentrowheight，回到行首</summary>
    Public Sub NewRow(ByVal currentrowheight As Single)
        ' Only moves the cursor; it does not check the page height. Callers use IsNewPage or rely
        ' on AtCursor's automatic break.
        curY += ToMM(currentrowheight)
        curX = 0
    End Sub

    ''' <summary>
    ''' 当前页从光标处起是否已放不下高度 theheight(放不下返回 True)。autonewpage 为 True 且放不下时新起一页，
    ''' newpageUsePriorPageset 为 True 时沿用当前页的纸张设置，否则用默认设置。
    ''' </summary>
    Public Function IsNewPage(ByVal theheight As Single, Optional ByVal autonewpage As Boolean = False, Optional ByVal newpageUsePriorPageset As Boolean = True) As Boolean
        ' The 0.01 mm allowance absorbs float rounding so an exact fit does not count as full. On
        ' default A4 (PrintHeight ≈ 246.13 mm) with curY = 240 mm, a height of 0.7 cm gives 247 >
        ' 246.14, so the page is full.
        Dim full As Boolean = curY + ToMM(theheight) > Current().PrintHeight + 0.01F
        If full AndAlso autonewpage Then
            If newpageUsePriorPageset Then
                NewPage()
            Else
                ' Without the previous page's settings, the new page uses the control's default
                ' paper, margins and orientation.
                NewPage(myPaperSize, myMargins, myLandscape)
            End If
        End If
        Return full
    End Function

    ''' <summary>
    ''' 在光标处占一个 w×h(毫米)的框：本页放不下时先换页(横坐标不变)，记下最后尺寸，光标右移 w。
    ''' </summary>
    Private Function AtCursor(ByVal w As Single, ByVal h As Single) As RectangleF
        ' Cursor output can start without NewPage; the first page is created with the defaults.
        If pages.Count = 0 Then StartPage(myPaperSize, myMargins, myLandscape)
        ' The break needs curY > 0, so an item taller than the page placed at the top stays there
        ' instead of breaking page after page. Header and footer output never breaks.
        If Not inHeaderFooter AndAlso curY > 0 AndAlso curY + h > Current().PrintHeight + 0.01F Then
            ' The horizontal position survives the break, so a row of cells split across pages
            ' continues in the same column at the top of the next page.
            Dim x As Single = curX
            NewPage()
            curX = x
        End If
        Dim r As New RectangleF(curX, curY, w, h)
        lastW = w
        lastH = h
        curX += w
        Return r
    End Function

    ''' <summary>光标处文字或单元格的框：宽或高为0时按量出的文字尺寸(没有宽度时至多排到可打印区右边)</summary>
    Private Function BoxAtCursor(ByVal text As String, ByVal w As Single, ByVal h As Single, ByVal myf As Font, ByVal myformat As StringFormat, ByVal cell As Boolean) As RectangleF
        ' A missing width is measured against the space from the cursor to the right edge of the
        ' printable area, but at least 1 mm. With PrintWidth 159.26 and curX 150, the text wraps
        ' at 9.26 mm.
        If w <= 0 OrElse h <= 0 Then
            Dim s As SizeF = MeasureBox(text, myf, New SizeF(If(w > 0, w, Math.Max(Current().PrintWidth - curX, 1)), Unbounded), myformat, cell, 0, 0)
            If w <= 0 Then w = s.Width
            If h <= 0 Then h = s.Height
        End If
        Return AtCursor(w, h)
    End Function

    ''' <summary>矩形形式的输出不移动光标，只记下最后尺寸</summary>
    Private Sub SetLast(ByVal myrect As RectangleF)
        ' The caller's rectangle is in PageUnits, so it is converted here; the rectangle overloads
        ' leave the cursor unchanged.
        lastW = ToMM(myrect.Width)
        lastH = ToMM(myrect.Height)
    End Sub
#End Region

#Region "测量"
    Private Function NewFormat(ByVal myHalg As StringAlignment, ByVal myValg As StringAlignment) As StringFormat
        ' A new StringFormat is made on each call. Items keep only its alignments and flags, so
        ' the object itself is not shared with stored items.
        Return New StringFormat With {.Alignment = myHalg, .LineAlignment = myValg}
    End Function

    Private Function MakeFormat(ByVal myHalg As StringAlignment, ByVal myValg As StringAlignment, ByVal mulline As Boolean, ByVal overflow As Boolean, ByVal directrighttoleft As Boolean, ByVal directionVertical As Boolean) As StringFormat
        ' mulline False adds NoWrap, overflow adds NoClip (which RenderText uses to skip
        ' clipping), and the direction flags are passed through for Upright and GDI+.
        Dim fmt As StringFormat = NewFormat(myHalg, myValg)
        If Not mulline Then fmt.FormatFlags = fmt.FormatFlags Or StringFormatFlags.NoWrap
        If overflow Then fmt.FormatFlags = fmt.FormatFlags Or StringFormatFlags.NoClip
        If directrighttoleft Then fmt.FormatFlags = fmt.FormatFlags Or StringFormatFlags.DirectionRightToLeft
        If directionVertical Then fmt.FormatFlags = fmt.FormatFlags Or StringFormatFlags.DirectionVertical
        Return fmt
    End Function

    ''' <summary>
    ''' 竖排文字排成一列直立的字(libgdiplus 不支持 DirectionVertical)：每字一行，原来的水平对齐管
    ''' 上下位置，垂直对齐管列的左右位置。横排时原样返回。
    ''' </summary>
    Private Shared Function Upright(ByRef text As String, ByVal fmt As StringFormat) As StringFormat
        ' Horizontal formats are returned unchanged and the text is not touched, so callers can
        ' pass any format.
        If (fmt.FormatFlags And StringFormatFlags.DirectionVertical) = 0 Then Return fmt
        ' Each character becomes its own line, so "ABC" becomes "A", "B" and "C" stacked. text is
        ' ByRef, so the caller measures or draws the stacked string.
        text = String.Join(vbLf, text.Select(Function(ch) ch.ToString()))
        Dim v As New StringFormat(fmt)
        v.FormatFlags = fmt.FormatFlags And Not StringFormatFlags.DirectionVertical
        ' The alignments are swapped: the original horizontal alignment now places the column
        ' top-to-bottom, and the vertical alignment places it left-to-right.
        v.Alignment = fmt.LineAlignment
        v.LineAlignment = fmt.Alignment
        Return v
    End Function

    ''' <summary>
    ''' 量文字(毫米)。在 1/100 毫米的尺度上量：libgdiplus 把量得的尺寸取成整数；宽高各加一个单位，按量得的框排时每行都放得下(LineLimit 不丢行)。
    ''' </summary>
    Private Function MeasureMM(ByVal text As String, ByVal myf As Font, ByVal layout As SizeF, ByVal myformat As StringFormat, ByRef charactersFitted As Integer, ByRef linesFilled As Integer) As SizeF
        ' An empty string is measured as a space so the result still has one line's height; the
        ' width is then reported as 0.
        Dim t As String = If(text = "", " ", text)
        Dim fmt As StringFormat = Upright(t, myformat)
        Dim s As SizeF
        ' 2540/72 turns points into hundredths of a millimetre used as pixels, so 9 pt becomes a
        ' 317.5-unit font. The layout is multiplied by 100 to match, and the result is divided
        ' back to millimetres.
        Using lf As New Font(myf.FontFamily, myf.SizeInPoints * 2540 / 72, myf.Style, GraphicsUnit.Pixel)
            s = measureg.MeasureString(t, lf, New SizeF(layout.Width * 100, layout.Height * 100), fmt, charactersFitted, linesFilled)
        End Using
        If text = "" Then
            charactersFitted = 0
            Return New SizeF(0, s.Height / 100)
        End If
        ' The extra unit adds 0.01 mm to each side. This is the margin that lets a box built from
        ' this size hold every measured line.
        Return New SizeF((s.Width + 1) / 100, (s.Height + 1) / 100)
    End Function

    ''' <summary>量文字或单元格(cell 为 True 时加上 CellMargin)，版面和结果都是毫米</summary>
    Private Function MeasureBox(ByVal text As String, ByVal myf As Font, ByVal layout As SizeF, ByVal myformat As StringFormat, ByVal cell As Boolean, ByRef charactersFitted As Integer, ByRef linesFilled As Integer) As SizeF
        Dim padW As Single = 0, padH As Single = 0
        If cell Then
            ' CellMargin is in 1/100 cm, so /10 gives millimetres. Left and right of 50 each give
            ' 10 mm of padding, taken from the layout before measuring and added back afterwards.
            padW = (myCellMargin.Left + myCellMargin.Right) / 10.0F
            padH = (myCellMargin.Top + myCellMargin.Bottom) / 10.0F
        End If
        ' A Nothing font falls back to TextFont and a Nothing format to Near/Near, so the public
        ' Measure overloads accept both.
        Dim s As SizeF = MeasureMM(text, If(myf, TextFont), New SizeF(layout.Width - padW, layout.Height - padH), If(myformat, NewFormat(StringAlignment.Near, StringAlignment.Near)), charactersFitted, linesFilled)
        Return New SizeF(s.Width + padW, s.Height + padH)
    End Function

    Private Function Measure(ByVal txt As String, ByVal myf As Font, ByVal mysize As SizeF, ByVal myformat As StringFormat, ByVal cell As Boolean, ByRef charactersFitted As Integer, ByRef linesFilled As Integer) As SizeF
        Dim layout As SizeF
        ' An empty size means no layout was given: the text wraps at the remaining printable width
        ' from the cursor and has no height limit.
        If mysize.IsEmpty Then
            layout = New SizeF(Math.Max(Current().PrintWidth - curX, 1), Unbounded)
        Else
            layout = New SizeF(ToMM(mysize.Width), ToMM(mysize.Height))
        End If
        Dim s As SizeF = MeasureBox(txt, myf, layout, myformat, cell, charactersFitted, linesFilled)
        Return New SizeF(FromMM(s.Width), FromMM(s.Height))
    End Function

    ''' <summary>文字在页面上占的尺寸(PageUnits)；不给版面时按光标处到可打印区右边的宽度排</summary>
    Public Function MeasureText(ByVal txt As String) As SizeF
        Return Measure(txt, TextFont, SizeF.Empty, Nothing, False, 0, 0)
    End Function

    Public Function MeasureText(ByVal txt As String, ByVal myf As Font) As SizeF
        Return Measure(txt, myf, SizeF.Empty, Nothing, False, 0, 0)
    End Function

    Public Function MeasureText(ByVal txt As String, ByVal myf As Font, ByVal mysize As SizeF) As SizeF
        Return Measure(txt, myf, mysize, Nothing, False, 0, 0)
    End Function

    Public Function MeasureText(ByVal txt As String, ByVal myf As Font, ByVal mywidth As Single) As SizeF
        ' FromMM(Unbounded) is converted back to 10000 mm in Measure, so only the given width
        ' limits the layout.
        Return Measure(txt, myf, New SizeF(mywidth, FromMM(Unbounded)), Nothing, False, 0, 0)
    End Function

    Public Function MeasureText(ByVal txt As String, ByVal myf As Font, ByVal mywidth As Single, ByVal myformat As StringFormat) As SizeF
        Return Measure(txt, myf, New SizeF(mywidth, FromMM(Unbounded)), myformat, False, 0, 0)
    End Function

    Public Function MeasureText(ByVal txt As String, ByVal myf As Font, ByVal myformat As StringFormat) As SizeF
        Return Measure(txt, myf, SizeF.Empty, myformat, False, 0, 0)
    End Function

    Public Function MeasureText(ByVal txt As String, ByVal myf As Font, ByVal mysize As SizeF, ByVal myformat As StringFormat) As SizeF
        Return Measure(txt, myf, mysize, myformat, False, 0, 0)
    End Function

    Public Function MeasureText(ByVal txt As String, ByVal myf As Font, ByVal mysize As SizeF, ByVal myformat As StringFormat, ByRef charactersFitted As Integer, ByRef linesFilled As Integer) As SizeF
        Return Measure(txt, myf, mysize, myformat, False, charactersFitted, linesFilled)
    End Function

    ''' <summary>单元格的尺寸：文字尺寸加上 CellMargin，给出的版面也包括 CellMargin</summary>
    Public Function MeasureCell(ByVal txt As String) As SizeF
        Return Measure(txt, TextFont, SizeF.Empty, Nothing, True, 0, 0)
    End Function

    Public Function MeasureCell(ByVal txt As String, ByVal myf As Font) As SizeF
        Return Measure(txt, myf, SizeF.Empty, Nothing, True, 0, 0)
    End Function

    Public Function MeasureCell(ByVal txt As String, ByVal myf As Font, ByVal mysize As SizeF) As SizeF
        Return Measure(txt, myf, mysize, Nothing, True, 0, 0)
    End Function

    Public Function MeasureCell(ByVal txt As String, ByVal myf As Font, ByVal mywidth As Single) As SizeF
        Return Measure(txt, myf, New SizeF(mywidth, FromMM(Unbounded)), Nothing, True, 0, 0)
    End Function

    Public Function MeasureCell(ByVal txt As String, ByVal myf As Font, ByVal mywidth As Single, ByVal myformat As StringFormat) As SizeF
        Return Measure(txt, myf, New SizeF(mywidth, FromMM(Unbounded)), myformat, True, 0, 0)
    End Function

    Public Function MeasureCell(ByVal txt As String, ByVal myf As Font, ByVal myformat As StringFormat) As SizeF
        Return Measure(txt, myf, SizeF.Empty, myformat, True, 0, 0)
    End Function

    Public Function MeasureCell(ByVal txt As String, ByVal myf As Font, ByVal mysize As SizeF, ByVal myformat As StringFormat) As SizeF
        Return Measure(txt, myf, mysize, myformat, True, 0, 0)
    End Function

    Public Function MeasureCell(ByVal txt As String, ByVal myf As Font, ByVal mysize As SizeF, ByVal myformat As StringFormat, ByRef charactersFitted As Integer, ByRef linesFilled As Integer) As SizeF
        Return Measure(txt, myf, mysize, myformat, True, charactersFitted, linesFilled)
    End Function

    ''' <summary>
    ''' 缩小字体直到文字放进 box(毫米)，每次0.5磅，最小到 minfontsize；minfontsize 为0时不缩小。
    ''' </summary>
    Private Function FitFont(ByVal text As String, ByVal myf As Font, ByVal box As SizeF, ByVal myformat As StringFormat, ByVal minfontsize As Single) As Font
        ' No shrinking happens for empty text, a minimum of 0 or less, or a minimum not below the
        ' current size; the caller's font object is returned as is.
        If minfontsize <= 0 OrElse text = "" OrElse minfontsize >= myf.SizeInPoints Then Return myf
        ' NoWrap text is measured on one unlimited line and compared with the box width. Wrapping
        ' text is laid out at the box width and mostly fails on height.
        Dim nowrap As Boolean = (myformat.FormatFlags And StringFormatFlags.NoWrap) <> 0
        Dim size As Single = myf.SizeInPoints
        Dim f As Font = myf
        Do
            Dim s As SizeF = MeasureMM(text, f, New SizeF(If(nowrap, Unbounded, box.Width), Unbounded), myformat, 0, 0)
            ' Stops at the first size that fits within 0.01 mm, or once the minimum has been
            ' reached, even if the text still does not fit.
            If (s.Width <= box.Width + 0.01F AndAlso s.Height <= box.Height + 0.01F) OrElse size <= minfontsize Then Return f
            ' Steps down by 0.5 pt but never below the minimum. 12 pt with a minimum of 9 tries
            ' 12, 11.5, … 9, at most seven measurements.
            size = Math.Max(minfontsize, size - 0.5F)
            ' The Font constructor without a unit uses points, so size keeps the same meaning as
            ' SizeInPoints.
            f = New Font(myf.FontFamily, size, myf.Style)
        Loop
    End Function
#End Region

#Region "文字"
    Public Sub DrawText(ByVal text As String)
        ' The short overloads fill in TextFont, TextColor and Near/Near alignment and end in the
        ' cursor-sized version.
        DrawText(text, TextFont, TextColor, NewFormat(StringAlignment.Near, StringAlignment.Near), 0)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal textoutstyle As Integer)
        DrawText(text, TextFont, TextColor, NewFormat(StringAlignment.Near, StringAlignment.Near), textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal myf As Font, Optional ByVal textoutstyle As Integer = 0)
        DrawText(text, myf, TextColor, NewFormat(StringAlignment.Near, StringAlignment.Near), textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal myf As Font, ByVal textforecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        DrawText(text, myf, textforecolor, NewFormat(StringAlignment.Near, StringAlignment.Near), textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal myf As Font, ByVal myformat As StringFormat, Optional ByVal textoutstyle As Integer = 0)
        DrawText(text, myf, TextColor, myformat, textoutstyle)
    End Sub

    ''' <summary>在光标处按文字本身的尺寸输出，超过可打印区右边时折行</summary>
    Public Sub DrawText(ByVal text As String, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, Optional ByVal textoutstyle As Integer = 0)
        ' The box is the measured text size, so the cursor moves right by the text's own width,
        ' and lastW and lastH become that size.
        AddText(text, BoxAtCursor(text, 0, 0, myf, myformat, False), myf, textforecolor, myformat, 0, textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal mywidth As Single, Optional ByVal textoutstyle As Integer = 0)
        DrawText(text, mywidth, TextFont, TextColor, NewFormat(StringAlignment.Near, StringAlignment.Near), textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal mywidth As Single, ByVal myf As Font, Optional ByVal textoutstyle As Integer = 0)
        DrawText(text, mywidth, myf, TextColor, NewFormat(StringAlignment.Near, StringAlignment.Near), textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal mywidth As Single, ByVal textforecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        DrawText(text, mywidth, TextFont, textforecolor, NewFormat(StringAlignment.Near, StringAlignment.Near), textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal mywidth As Single, ByVal myf As Font, ByVal textforecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        DrawText(text, mywidth, myf, textforecolor, NewFormat(StringAlignment.Near, StringAlignment.Near), textoutstyle)
    End Sub

    ''' <summary>在光标处以宽度 mywidth 折行输出，高度按文字</summary>
    Public Sub DrawText(ByVal text As String, ByVal mywidth As Single, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, Optional ByVal textoutstyle As Integer = 0)
        ' The given width is converted to millimetres; only the height is measured, after wrapping
        ' at that width.
        AddText(text, BoxAtCursor(text, ToMM(mywidth), 0, myf, myformat, False), myf, textforecolor, myformat, 0, textoutstyle)
    End Sub

    ''' <summary>
    ''' 在光标处的 mywidth×myheight 框中输出。mulline 折行，overflow 允许超出框(不裁剪)，
    ''' minfontsize 大于0时缩小字体直到放得下，最小到该字号。
    ''' </summary>
    Public Sub DrawText(ByVal s As String, ByVal mywidth As Single, ByVal myheight As Single, ByVal myf As Font, ByVal textforecolor As Color,
            Optional ByVal myHalg As StringAlignment = StringAlignment.Near, Optional ByVal myValg As StringAlignment = StringAlignment.Center,
            Optional ByVal mulline As Boolean = True, Optional ByVal overflow As Boolean = False, Optional ByVal directrighttoleft As Boolean = False,
            Optional ByVal directionVertical As Boolean = False, Optional ByVal minfontsize As Single = 0, Optional ByVal textoutstyle As Integer = 0)
        ' The box is taken exactly as given and not measured. Text that does not fit is clipped
        ' unless overflow is set, or shrunk when minfontsize is above zero.
        AddText(s, AtCursor(ToMM(mywidth), ToMM(myheight)), myf, textforecolor, MakeFormat(myHalg, myValg, mulline, overflow, directrighttoleft, directionVertical), minfontsize, textoutstyle)
    End Sub

    Public Sub DrawText(ByVal s As String, ByVal mywidth As Single, ByVal myheight As Single, ByVal myf As Font,
        Optional ByVal myHalg As StringAlignment = StringAlignment.Near, Optional ByVal myValg As StringAlignment = StringAlignment.Center,
        Optional ByVal mulline As Boolean = True, Optional ByVal overflow As Boolean = False, Optional ByVal directrighttoleft As Boolean = False,
        Optional ByVal directionVertical As Boolean = False, Optional ByVal minfontsize As Single = 0, Optional ByVal textoutstyle As Integer = 0)
        ' Same as the full overload, using TextColor.
        DrawText(s, mywidth, myheight, myf, TextColor, myHalg, myValg, mulline, overflow, directrighttoleft, directionVertical, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawText(ByVal s As String, ByVal mywidth As Single, ByVal myheight As Single,
        Optional ByVal myHalg As StringAlignment = StringAlignment.Near, Optional ByVal myValg As StringAlignment = StringAlignment.Center,
        Optional ByVal mulline As Boolean = True, Optional ByVal overflow As Boolean = False, Optional ByVal directrighttoleft As Boolean = False,
        Optional ByVal directionVertical As Boolean = False, Optional ByVal minfontsize As Single = 0, Optional ByVal textoutstyle As Integer = 0)
        DrawText(s, mywidth, myheight, TextFont, TextColor, myHalg, myValg, mulline, overflow, directrighttoleft, directionVertical, minfontsize, textoutstyle)
    End Sub

    ''' <summary>在给定矩形中输出，不移动光标</summary>
    Public Sub DrawText(ByVal text As String, ByVal myrect As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        ' The text goes into a millimetre copy of the rectangle. SetLast records the size, and the
        ' cursor stays where it was.
        AddText(text, RectMM(myrect), myf, textforecolor, myformat, minfontsize, textoutstyle)
        SetLast(myrect)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal myrect As RectangleF, ByVal textforecolor As Color, ByVal myformat As StringFormat, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        DrawText(text, myrect, TextFont, textforecolor, myformat, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal myrect As RectangleF, ByVal textforecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        DrawText(text, myrect, TextFont, textforecolor, NewFormat(StringAlignment.Near, StringAlignment.Near), minfontsize, textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal myrect As RectangleF, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        DrawText(text, myrect, TextFont, TextColor, NewFormat(StringAlignment.Near, StringAlignment.Near), minfontsize, textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal myrect As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        DrawText(text, myrect, myf, textforecolor, NewFormat(StringAlignment.Near, StringAlignment.Near), minfontsize, textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal myrect As RectangleF, ByVal myf As Font, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        DrawText(text, myrect, myf, TextColor, NewFormat(StringAlignment.Near, StringAlignment.Near), minfontsize, textoutstyle)
    End Sub
#End Region

#Region "单元格"
    Public Sub DrawCell(ByVal text As String, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal myborder As String, Optional ByVal textoutstyle As Integer = 0)
        ' Border lines default to black in this overload.
        DrawCell(text, myf, textforecolor, myformat, myborder, Color.Black, textoutstyle)
    End Sub

    ''' <summary>
    ''' 在光标处按文字尺寸(加 CellMargin)输出一个单元格。myborder 为四位的边框串，依次是左、上、右、下，
    ''' 为"1"的边画线，颜色 linecolor。
    ''' </summary>
    Public Sub DrawCell(ByVal text As String, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        ' Measured with cell set to True, so the box includes CellMargin on all sides around the
        ' text.
        AddCell(text, BoxAtCursor(text, 0, 0, myf, myformat, True), myf, textforecolor, myformat, myborder, linecolor, Color.Empty, 0, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal mywidth As Single, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        ' Width-only cells default to Near horizontally and Center vertically, and use TextFont
        ' and TextColor where not given.
        DrawCell(text, mywidth, TextFont, TextColor, NewFormat(StringAlignment.Near, StringAlignment.Center), myborder, linecolor, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal mywidth As Single, ByVal myf As Font, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        DrawCell(text, mywidth, myf, TextColor, NewFormat(StringAlignment.Near, StringAlignment.Center), myborder, linecolor, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal mywidth As Single, ByVal textforecolor As Color, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        DrawCell(text, mywidth, TextFont, textforecolor, NewFormat(StringAlignment.Near, StringAlignment.Center), myborder, linecolor, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal mywidth As Single, ByVal myf As Font, ByVal textforecolor As Color, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        DrawCell(text, mywidth, myf, textforecolor, NewFormat(StringAlignment.Near, StringAlignment.Center), myborder, linecolor, textoutstyle)
    End Sub

    ''' <summary>在光标处输出宽 mywidth 的单元格，高度按折行后的文字加 CellMargin</summary>
    Public Sub DrawCell(ByVal text As String, ByVal mywidth As Single, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        ' Height comes from the wrapped text plus CellMargin, so tall content makes a taller cell
        ' and a taller lastH for the row.
        AddCell(text, BoxAtCursor(text, ToMM(mywidth), 0, myf, myformat, True), myf, textforecolor, myformat, myborder, linecolor, Color.Empty, 0, textoutstyle)
    End Sub

    ''' <summary>在光标处输出 mywidth×myheight 的单元格，backcolor 不为空时先填充底色</summary>
    Public Sub DrawCell(ByVal s As String, ByVal mywidth As Single, ByVal myheight As Single, ByVal myf As Font, ByVal textforecolor As Color, ByVal myborder As String,
    ByVal myHalg As StringAlignment, ByVal myValg As StringAlignment, ByVal mulline As Boolean, ByVal overflow As Boolean, ByVal directrighttoleft As Boolean,
    ByVal directionVertical As Boolean, ByVal minfontsize As Single, ByVal backcolor As Color, ByVal linecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        ' A fixed-size cell; backcolor is passed to AddCell, which fills it before drawing text
        ' and borders.
        AddCell(s, AtCursor(ToMM(mywidth), ToMM(myheight)), myf, textforecolor, MakeFormat(myHalg, myValg, mulline, overflow, directrighttoleft, directionVertical), myborder, linecolor, backcolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal s As String, ByVal mywidth As Single, ByVal myheight As Single, ByVal myf As Font, ByVal textforecolor As Color, ByVal myborder As String,
        ByVal linecolor As Color, Optional ByVal myHalg As StringAlignment = StringAlignment.Near, Optional ByVal myValg As StringAlignment = StringAlignment.Center,
        Optional ByVal mulline As Boolean = True, Optional ByVal overflow As Boolean = True, Optional ByVal directrighttoleft As Boolean = False,
        Optional ByVal directionVertical As Boolean = False, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        ' In this overload overflow defaults to True, while the neighbouring overloads default it
        ' to False.
        DrawCell(s, mywidth, myheight, myf, textforecolor, myborder, myHalg, myValg, mulline, overflow, directrighttoleft, directionVertical, minfontsize, Color.Empty, linecolor, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal s As String, ByVal mywidth As Single, ByVal myheight As Single, ByVal myf As Font, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal myHalg As StringAlignment = StringAlignment.Near,
    Optional ByVal myValg As StringAlignment = StringAlignment.Center, Optional ByVal mulline As Boolean = True, Optional ByVal overflow As Boolean = False,
    Optional ByVal directrighttoleft As Boolean = False, Optional ByVal directionVertical As Boolean = False, Optional ByVal minfontsize As Single = 0.0,
        Optional ByVal textoutstyle As Integer = 0)
        DrawCell(s, mywidth, myheight, myf, TextColor, myborder, myHalg, myValg, mulline, overflow, directrighttoleft, directionVertical, minfontsize, Color.Empty, linecolor, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal s As String, ByVal mywidth As Single, ByVal myheight As Single, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal myHalg As StringAlignment = StringAlignment.Near,
    Optional ByVal myValg As StringAlignment = StringAlignment.Center, Optional ByVal mulline As Boolean = True, Optional ByVal overflow As Boolean = False,
    Optional ByVal directrighttoleft As Boolean = False, Optional ByVal directionVertical As Boolean = False, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        DrawCell(s, mywidth, myheight, TextFont, TextColor, myborder, myHalg, myValg, mulline, overflow, directrighttoleft, directionVertical, minfontsize, Color.Empty, linecolor, textoutstyle)
    End Sub

    ''' <summary>在给定矩形中输出单元格，不移动光标</summary>
    Public Sub DrawCell(ByVal text As String, ByVal myrect As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        ' Rectangle cells go through RectMM and SetLast like the rectangle text overloads, so the
        ' cursor does not move.
        AddCell(text, RectMM(myrect), myf, textforecolor, myformat, myborder, linecolor, Color.Empty, minfontsize, textoutstyle)
        SetLast(myrect)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal myrect As RectangleF, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        DrawCell(text, myrect, TextFont, textforecolor, myformat, myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal myrect As RectangleF, ByVal textforecolor As Color, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        ' The rectangle cell overloads without a format use Near horizontally and Center
        ' vertically.
        DrawCell(text, myrect, TextFont, textforecolor, NewFormat(StringAlignment.Near, StringAlignment.Center), myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal myrect As RectangleF, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        DrawCell(text, myrect, TextFont, TextColor, NewFormat(StringAlignment.Near, StringAlignment.Center), myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal myrect As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        DrawCell(text, myrect, myf, textforecolor, NewFormat(StringAlignment.Near, StringAlignment.Center), myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal myrect As RectangleF, ByVal myf As Font, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        DrawCell(text, myrect, myf, TextColor, NewFormat(StringAlignment.Near, StringAlignment.Center), myborder, linecolor, minfontsize, textoutstyle)
    End Sub
#End Region

#Region "多格"
    ''' <summary>
    ''' 把文字一格一字地放进 number 个单元格(Hdirection 为 True 时横排，否则竖排)，如金额格。
    ''' 字数少于格数时，rowcolalignmentleft 为 True 从第一格起放，否则靠最后一格放；多于格数时截去多出的字。
    ''' </summary>
    Public Sub DrawMultiCell(ByVal text As String, ByVal number As Long, ByVal Hdirection As Boolean, ByVal rowcolalignmentleft As Boolean, ByVal myrect As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        ' MultiCells works in millimetres, so the rectangle is converted first. SetLast records
        ' the whole block, not one cell.
        MultiCells(text, number, Hdirection, rowcolalignmentleft, RectMM(myrect), myf, textforecolor, myformat, myborder, linecolor, minfontsize, textoutstyle)
        SetLast(myrect)
    End Sub

    ''' <summary>多格从光标处起占 mywidth×myheight，光标右移</summary>
    Public Sub DrawMultiCell(ByVal text As String, ByVal number As Long, ByVal Hdirection As Boolean, ByVal rowcolalignmentleft As Boolean, ByVal mywidth As Single, ByVal myheight As Single, ByVal myf As Font, ByVal textforecolor As Color, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        ' The whole block takes one cursor slot, so the cursor moves right by mywidth. Each
        ' character is centred in its cell.
        MultiCells(text, number, Hdirection, rowcolalignmentleft, AtCursor(ToMM(mywidth), ToMM(myheight)), myf, textforecolor, NewFormat(StringAlignment.Center, StringAlignment.Center), myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawMultiCell(ByVal text As String, ByVal number As Long, ByVal Hdirection As Boolean, ByVal rowcolalignmentleft As Boolean, ByVal myrect As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal linecolor As Color, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        ' The overloads without a format centre each character both ways.
        DrawMultiCell(text, number, Hdirection, rowcolalignmentleft, myrect, myf, textforecolor, NewFormat(StringAlignment.Center, StringAlignment.Center), myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawMultiCell(ByVal text As String, ByVal number As Long, ByVal Hdirection As Boolean, ByVal rowcolalignmentleft As Boolean, ByVal myrect As RectangleF, ByVal myf As Font, ByVal linecolor As Color, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        DrawMultiCell(text, number, Hdirection, rowcolalignmentleft, myrect, myf, TextColor, NewFormat(StringAlignment.Center, StringAlignment.Center), myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawMultiCell(ByVal text As String, ByVal number As Long, ByVal Hdirection As Boolean, ByVal rowcolalignmentleft As Boolean, ByVal myrect As RectangleF, ByVal linecolor As Color, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        DrawMultiCell(text, number, Hdirection, rowcolalignmentleft, myrect, TextFont, TextColor, NewFormat(StringAlignment.Center, StringAlignment.Center), myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    ''' <summary>不给格数时每个字一格</summary>
    Public Sub DrawMultiCell(ByVal text As String, ByVal Hdirection As Boolean, ByVal myrect As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal linecolor As Color, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        ' The cell count is Len(text). Nothing or an empty string gives 0, and MultiCells then
        ' draws nothing, not even borders.
        DrawMultiCell(text, Len(text), Hdirection, True, myrect, myf, textforecolor, myformat, myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawMultiCell(ByVal text As String, ByVal Hdirection As Boolean, ByVal myrect As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal linecolor As Color, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        DrawMultiCell(text, Len(text), Hdirection, True, myrect, myf, textforecolor, NewFormat(StringAlignment.Center, StringAlignment.Center), myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawMultiCell(ByVal text As String, ByVal Hdirection As Boolean, ByVal myrect As RectangleF, ByVal myf As Font, ByVal linecolor As Color, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        DrawMultiCell(text, Len(text), Hdirection, True, myrect, myf, TextColor, NewFormat(StringAlignment.Center, StringAlignment.Center), myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawMultiCell(ByVal text As String, ByVal Hdirection As Boolean, ByVal myrect As RectangleF, ByVal linecolor As Color, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        DrawMultiCell(text, Len(text), Hdirection, True, myrect, TextFont, TextColor, NewFormat(StringAlignment.Center, StringAlignment.Center), myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Private Sub MultiCells(ByVal text As String, ByVal number As Long, ByVal Hdirection As Boolean, ByVal rowcolalignmentleft As Boolean, ByVal r As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal myborder As String, ByVal linecolor As Color, ByVal minfontsize As Single, ByVal textoutstyle As Integer)
        ' A cell count of zero or less draws nothing.
        If number <= 0 Then Return
        text = If(text, "")
        ' Surplus characters are dropped from the far end. With 4 cells, "123456" keeps "1234"
        ' when aligned left and "3456" when aligned right.
        If Len(text) > number Then text = If(rowcolalignmentleft, Strings.Left(text, CInt(number)), Strings.Right(text, CInt(number)))
        ' first is the index of the cell that takes the first character. "123" in 5 right-aligned
        ' cells gives first = 2, so cells 0 and 1 stay empty.
        Dim first As Integer = If(rowcolalignmentleft, 0, CInt(number) - Len(text))
        ' The rectangle is split evenly along the chosen direction: a 50 mm wide row of 5 gives 10
        ' mm cells, and the other dimension is shared.
        Dim w As Single = If(Hdirection, r.Width / number, r.Width)
        Dim h As Single = If(Hdirection, r.Height, r.Height / number)
        For i As Integer = 0 To CInt(number) - 1
            Dim ch As String = If(i >= first AndAlso i - first < Len(text), Mid(text, i - first + 1, 1), "")
            Dim cellrect As New RectangleF(r.X + If(Hdirection, i * w, 0), r.Y + If(Hdirection, 0, i * h), w, h)
            ' Empty cells still get borders, because AddText returns early on empty text while
            ' AddBorder still runs.
            AddCell(ch, cellrect, myf, textforecolor, myformat, myborder, linecolor, Color.Empty, minfontsize, textoutstyle)
        Next
    End Sub
#End Region

#Region "线、框、图片"
    ''' <summary>画线，mywidth 为线宽(1/100英寸)</summary>
    Public Sub DrawLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal mycolor As Color, ByVal mywidth As Single)
        ' Line width is given in 1/100 inch and stored in millimetres: a width of 1 becomes 0.254
        ' mm.
        AddLine(ToMM(x1), ToMM(y1), ToMM(x2), ToMM(y2), mycolor, mywidth * 0.254F, Drawing2D.DashStyle.Solid)
    End Sub

    Public Sub DrawDashLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal mycolor As Color, ByVal mywidth As Single, ByVal dashstyle As Drawing2D.DashStyle)
        AddLine(ToMM(x1), ToMM(y1), ToMM(x2), ToMM(y2), mycolor, mywidth * 0.254F, dashstyle)
    End Sub

    Public Sub DrawRect(ByVal x1 As Single, ByVal y1 As Single, ByVal mywidth As Single, ByVal myheight As Single, ByVal mycolor As Color, ByVal linewidth As Single)
        ' Outline rectangle with a solid pen; the item's Dash keeps its default value.
        Target().Add(New PrintItem With {.Kind = ItemKind.Rect, .Bounds = RectMM(New RectangleF(x1, y1, mywidth, myheight)), .Color = mycolor, .PenWidth = linewidth * 0.254F})
    End Sub

    Public Sub DrawFillRect(ByVal x1 As Single, ByVal y1 As Single, ByVal mywidth As Single, ByVal myheight As Single, ByVal mycolor As Color)
        AddFill(RectMM(New RectangleF(x1, y1, mywidth, myheight)), mycolor)
    End Sub

    ''' <summary>画椭圆弧，角度以度为单位，从 x 轴正向顺时针量起；默认画整个椭圆</summary>
    Public Sub DrawArc(ByVal x1 As Single, ByVal y1 As Single, ByVal mywidth As Single, ByVal myheight As Single, ByVal mycolor As Color, ByVal linewidth As Single, Optional ByVal startangle As Single = 0.0, Optional ByVal sweepAngle As Single = 360.0#)
        ' Angles are stored in degrees and passed unchanged to Graphics.DrawArc when rendering.
        Target().Add(New PrintItem With {.Kind = ItemKind.Arc, .Bounds = RectMM(New RectangleF(x1, y1, mywidth, myheight)), .Color = mycolor, .PenWidth = linewidth * 0.254F, .StartAngle = startangle, .SweepAngle = sweepAngle})
    End Sub

    ''' <summary>在光标处按图片的屏幕尺寸输出，光标右移</summary>
    Public Sub DrawImage(ByVal myimage As Image)
        ' The size comes from the pixel size at screen DPI. A 96 × 48 pixel image at 96 DPI takes
        ' 25.4 × 12.7 mm and moves the cursor 25.4 mm.
        Dim s As SizeF = ImageSizeMM(myimage)
        AddImage(myimage, AtCursor(s.Width, s.Height), False, StringAlignment.Near, StringAlignment.Near)
    End Sub

    Public Sub DrawImage(ByVal myimage As Image, ByVal x As Single, ByVal y As Single)
        Dim s As SizeF = ImageSizeMM(myimage)
        ' Placed at the given point at screen size. Neither the cursor nor lastW and lastH change.
        AddImage(myimage, New RectangleF(ToMM(x), ToMM(y), s.Width, s.Height), False, StringAlignment.Near, StringAlignment.Near)
    End Sub

    ''' <summary>
    ''' 在框中输出图片：autoscaled 为 True 时保持比例缩放到放得下，否则按屏幕尺寸；再按两个对齐方式放在框中
    ''' </summary>
    Public Sub DrawImage(ByVal myimage As Image, ByVal x As Single, ByVal y As Single, ByVal mywidth As Single, ByVal myheight As Single, Optional ByVal autoscaled As Boolean = True, Optional ByVal Halignment As StringAlignment = StringAlignment.Center, Optional ByVal Valignment As StringAlignment = StringAlignment.Center)
        AddImage(myimage, RectMM(New RectangleF(x, y, mywidth, myheight)), autoscaled, Halignment, Valignment)
    End Sub

    Public Sub DrawImage(ByVal myimage As Image, ByVal myrect As Rectangle, Optional ByVal autoscaled As Boolean = True, Optional ByVal Halignment As StringAlignment = StringAlignment.Center, Optional ByVal Valignment As StringAlignment = StringAlignment.Center)
        ' Integer rectangle overload; its values are still in PageUnits.
        DrawImage(myimage, myrect.X, myrect.Y, myrect.Width, myrect.Height, autoscaled, Halignment, Valignment)
    End Sub

    Public Sub DrawCellImage(ByVal myimage As Image, ByVal x As Single, ByVal y As Single, ByVal mywidth As Single, ByVal myheight As Single, Optional ByVal myborder As String = "1111", Optional ByVal autoscaled As Boolean = True, Optional ByVal Halignment As StringAlignment = StringAlignment.Center, Optional ByVal Valignment As StringAlignment = StringAlignment.Center)
        DrawCellImage(myimage, x, y, mywidth, myheight, Color.Black, myborder, autoscaled, Halignment, Valignment)
    End Sub

    ''' <summary>单元格中的图片：框内缩进 CellMargin 放图片，再按边框串画边框</summary>
    Public Sub DrawCellImage(ByVal myimage As Image, ByVal x As Single, ByVal y As Single, ByVal mywidth As Single, ByVal myheight As Single, ByVal linecolor As Color, Optional ByVal myborder As String = "1111", Optional ByVal autoscaled As Boolean = True, Optional ByVal Halignment As StringAlignment = StringAlignment.Center, Optional ByVal Valignment As StringAlignment = StringAlignment.Center)
        ' The full rectangle carries the border, while the image goes into the inner box reduced
        ' by CellMargin, so the border is not covered.
        Dim r As RectangleF = RectMM(New RectangleF(x, y, mywidth, myheight))
        AddImage(myimage, CellInner(r), autoscaled, Halignment, Valignment)
        AddBorder(r, myborder, linecolor)
    End Sub

    Private Function ImageSizeMM(ByVal myimage As Image) As SizeF
        ' Uses the screen DPI rather than the image's own resolution, so the same pixels give the
        ' same millimetres on screen and paper.
        Return New SizeF(myimage.Width / measureg.DpiX * 25.4F, myimage.Height / measureg.DpiY * 25.4F)
    End Function
#End Region

#Region "页眉页脚"
    ''' <summary>在本页上边距中输出左、中、右三段页眉，IsDrawPageHeaderLine 时在正文上方画线</summary>
    Public Sub PrintHeader(ByVal lefttext As String, ByVal middletext As String, ByVal righttext As String, ByVal myf As Font, ByVal textforecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        ' During HeaderFooterOut, Current() is the page being decorated, so each page's own
        ' margins and width are used.
        Dim p As PrintPage = Current()
        Dim top As Single = p.Margins.Top / 10.0F
        ' The box runs from the paper's top edge (−top in printable coordinates) to 1 mm above the
        ' body, with text aligned to its bottom. With a 254 margin it spans −25.4 to −1 mm.
        MarginTexts(lefttext, middletext, righttext, New RectangleF(0, -top, p.PrintWidth, top - 1), StringAlignment.Far, myf, textforecolor, textoutstyle)
        ' The line sits 0.5 mm above the body. A missing text colour falls back to TextColor for
        ' it.
        If IsDrawPageHeaderLine Then AddLine(0, -0.5F, p.PrintWidth, -0.5F, If(textforecolor.IsEmpty, TextColor, textforecolor), 0.254F, Drawing2D.DashStyle.Solid)
    End Sub

    ''' <summary>在本页下边距中输出左、中、右三段页脚，IsDrawPageFooterLine 时在正文下方画线</summary>
    Public Sub PrintFooter(ByVal lefttext As String, ByVal middletext As String, ByVal righttext As String, ByVal myf As Font, ByVal textforecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        Dim p As PrintPage = Current()
        Dim bottom As Single = p.Margins.Bottom / 10.0F
        ' The footer box starts 1 mm below the body and fills the bottom margin less 1 mm, with
        ' text aligned to its top, close to the body.
        MarginTexts(lefttext, middletext, righttext, New RectangleF(0, p.PrintHeight + 1, p.PrintWidth, bottom - 1), StringAlignment.Near, myf, textforecolor, textoutstyle)
        If IsDrawPageFooterLine Then AddLine(0, p.PrintHeight + 0.5F, p.PrintWidth, p.PrintHeight + 0.5F, If(textforecolor.IsEmpty, TextColor, textforecolor), 0.254F, Drawing2D.DashStyle.Solid)
    End Sub

    Private Sub MarginTexts(ByVal lefttext As String, ByVal middletext As String, ByVal righttext As String, ByVal box As RectangleF, ByVal valign As StringAlignment, ByVal myf As Font, ByVal textforecolor As Color, ByVal textoutstyle As Integer)
        ' All three parts share one box and are set NoWrap and NoClip, so long texts run past the
        ' box and can overlap each other.
        AddText(lefttext, box, myf, textforecolor, MakeFormat(StringAlignment.Near, valign, False, True, False, False), 0, textoutstyle)
        AddText(middletext, box, myf, textforecolor, MakeFormat(StringAlignment.Center, valign, False, True, False, False), 0, textoutstyle)
        AddText(righttext, box, myf, textforecolor, MakeFormat(StringAlignment.Far, valign, False, True, False, False), 0, textoutstyle)
    End Sub
#End Region

#Region "绘制项(毫米)"
    ''' <summary>文字项；字体为 Nothing 时用 TextFont，颜色为空时用 TextColor，minfontsize 大于0时缩小到放得下</summary>
    Private Sub AddText(ByVal text As String, ByVal r As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal minfontsize As Single, ByVal textoutstyle As Integer)
        ' Empty or Nothing text adds no item, which keeps empty cells down to their fill and
        ' borders.
        If String.IsNullOrEmpty(text) Then Return
        If myf Is Nothing Then myf = TextFont
        If textforecolor.IsEmpty Then textforecolor = TextColor
        ' FitFont is applied now, so the stored font is the final size. RenderText and saved
        ' reports never need the box size or minimum again.
        Target().Add(New PrintItem With {.Kind = ItemKind.Text, .Bounds = r, .Text = text, .Font = FitFont(text, myf, r.Size, myformat, minfontsize),
                     .Color = textforecolor, .Alignment = myformat.Alignment, .LineAlignment = myformat.LineAlignment, .Flags = myformat.FormatFlags,
                     .Style = textoutstyle, .Depth = ShapeDepth / 10.0F})
    End Sub

    Private Function CellInner(ByVal r As RectangleF) As RectangleF
        ' Reduces the cell by CellMargin converted to millimetres: a left margin of 100 moves the
        ' text 10 mm to the right.
        Return New RectangleF(r.X + myCellMargin.Left / 10.0F, r.Y + myCellMargin.Top / 10.0F,
                              r.Width - (myCellMargin.Left + myCellMargin.Right) / 10.0F, r.Height - (myCellMargin.Top + myCellMargin.Bottom) / 10.0F)
    End Function

    ''' <summary>单元格：底色、缩进 CellMargin 的文字、边框</summary>
    Private Sub AddCell(ByVal text As String, ByVal r As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal myborder As String, ByVal linecolor As Color, ByVal backcolor As Color, ByVal minfontsize As Single, ByVal textoutstyle As Integer)
        ' Fill first, then text, then borders, so lines stay visible on top of the background.
        If Not backcolor.IsEmpty Then AddFill(r, backcolor)
        AddText(text, CellInner(r), myf, textforecolor, myformat, minfontsize, textoutstyle)
        AddBorder(r, myborder, linecolor)
    End Sub

    ''' <summary>边框串四位依次为左、上、右、下，为"1"的边画线</summary>
    Private Sub AddBorder(ByVal r As RectangleF, ByVal myborder As String, ByVal linecolor As Color)
        ' Mid returns an empty string past the end, so "11" draws only the left and top edges and
        ' Nothing draws none.
        Dim b As String = If(myborder, "")
        If Mid(b, 1, 1) = "1" Then AddLine(r.Left, r.Top, r.Left, r.Bottom, linecolor, 0.254F, Drawing2D.DashStyle.Solid)
        If Mid(b, 2, 1) = "1" Then AddLine(r.Left, r.Top, r.Right, r.Top, linecolor, 0.254F, Drawing2D.DashStyle.Solid)
        If Mid(b, 3, 1) = "1" Then AddLine(r.Right, r.Top, r.Right, r.Bottom, linecolor, 0.254F, Drawing2D.DashStyle.Solid)
        If Mid(b, 4, 1) = "1" Then AddLine(r.Left, r.Bottom, r.Right, r.Bottom, linecolor, 0.254F, Drawing2D.DashStyle.Solid)
    End Sub

    Private Sub AddLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal mycolor As Color, ByVal penwidth As Single, ByVal dash As Drawing2D.DashStyle)
        ' The second point is stored as deltas, as PrintItem describes. An empty colour becomes
        ' black so the pen always has a colour.
        Target().Add(New PrintItem With {.Kind = ItemKind.Line, .Bounds = New RectangleF(x1, y1, x2 - x1, y2 - y1), .Color = If(mycolor.IsEmpty, Color.Black, mycolor), .PenWidth = penwidth, .Dash = dash})
    End Sub

    Private Sub AddFill(ByVal r As RectangleF, ByVal mycolor As Color)
        Target().Add(New PrintItem With {.Kind = ItemKind.FillRect, .Bounds = r, .Color = mycolor})
    End Sub

    ''' <summary>图片放进框 box：autoscaled 时保持比例缩到框内，否则用屏幕尺寸，再按对齐方式定位</summary>
    Private Sub AddImage(ByVal myimage As Image, ByVal box As RectangleF, ByVal autoscaled As Boolean, ByVal Halignment As StringAlignment, ByVal Valignment As StringAlignment)
        ' A Nothing image adds no item and leaves the cursor as AtCursor already moved it.
        If myimage Is Nothing Then Return
        Dim s As SizeF = ImageSizeMM(myimage)
        If autoscaled Then
            ' The smaller ratio keeps the aspect ratio and can also enlarge. A 50 × 25 mm image in
            ' a 100 × 100 mm box gets k = min(2, 4) = 2 and becomes 100 × 50 mm.
            Dim k As Single = Math.Min(box.Width / s.Width, box.Height / s.Height)
            s = New SizeF(s.Width * k, s.Height * k)
        End If
        ' Near, Center and Far are 0, 1 and 2, so halving gives none, half or all of the spare
        ' space. In the example above, Center vertical alignment adds (100 − 50)/2 = 25 mm to Y.
        Dim x As Single = box.X + (box.Width - s.Width) * CInt(Halignment) / 2
        Dim y As Single = box.Y + (box.Height - s.Height) * CInt(Valignment) / 2
        ' The item keeps its own Bitmap, so disposing or changing the caller's image later does
        ' not affect the document.
        Target().Add(New PrintItem With {.Kind = ItemKind.Image, .Bounds = New RectangleF(x, y, s.Width, s.Height), .Image = New Bitmap(myimage)})
    End Sub
#End Region

#Region "输出到预览和打印机"
    ''' <summary>
    ''' 把一页画到 g 上(g 的世界单位为毫米，原点在纸张左上角)：背景图片、预览时的边距框、水印、
    ''' 正文项、页眉页脚项。预览和打印都用这一个例程。
    ''' </summary>
    Private Sub RenderPage(ByVal g As Graphics, ByVal p As PrintPage, ByVal preview As Boolean)
        If UseAntiAlias Then g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias Else g.SmoothingMode = Drawing2D.SmoothingMode.Default
        ' The background is drawn before the margin shift, so it covers the whole sheet rather
        ' than only the printable area.
        If pageBackground IsNot Nothing Then g.DrawImage(pageBackground, New RectangleF(0, 0, p.Width, p.Height))
        ' From here on the origin is the top-left of the printable area, matching every stored
        ' item's coordinates.
        g.TranslateTransform(p.Margins.Left / 10.0F, p.Margins.Top / 10.0F)
        If preview AndAlso IsDrawmargin Then
            Using pen As New Pen(Color.Silver, 0.2F) With {.DashStyle = Drawing2D.DashStyle.Dash}
                g.DrawRectangle(pen, 0, 0, p.PrintWidth, p.PrintHeight)
            End Using
        End If
        ' The watermark is drawn before the items so the content covers it. It is centred in the
        ' printable area and never clipped.
        If WaterMarkText <> "" Then
            RenderText(g, New PrintItem With {.Kind = ItemKind.Text, .Bounds = New RectangleF(0, 0, p.PrintWidth, p.PrintHeight), .Text = WaterMarkText,
                .Font = WaterMarkFont, .Color = Color.FromArgb(WaterMarkOpacity, WaterMarkColor), .Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center,
                .Flags = If(WaterMarkLandscape, StringFormatFlags.NoClip, StringFormatFlags.NoClip Or StringFormatFlags.DirectionVertical)})
        End If
        ' Body items come first and header/footer items after, in the order they were added, so
        ' later items paint over earlier ones.
        For Each it As PrintItem In p.Items.Concat(p.HeaderFooter)
            RenderItem(g, it)
        Next
    End Sub

    Private Sub RenderItem(ByVal g As Graphics, ByVal it As PrintItem)
        Select Case it.Kind
            Case ItemKind.Text
                RenderText(g, it)
            Case ItemKind.FillRect
                Using b As New SolidBrush(it.Color)
                    g.FillRectangle(b, it.Bounds)
                End Using
            Case ItemKind.Image
                g.DrawImage(it.Image, it.Bounds)
            Case Else
                ' Line, Rect and Arc share one pen built from the item's colour, width and dash
                ' style.
                Using pen As New Pen(it.Color, it.PenWidth) With {.DashStyle = it.Dash}
                    Select Case it.Kind
                        Case ItemKind.Line
                            ' Right and Bottom rebuild the end point from the stored deltas.
                            g.DrawLine(pen, it.Bounds.Left, it.Bounds.Top, it.Bounds.Right, it.Bounds.Bottom)
                        Case ItemKind.Rect
                            g.DrawRectangle(pen, it.Bounds.X, it.Bounds.Y, it.Bounds.Width, it.Bounds.Height)
                        Case ItemKind.Arc
                            g.DrawArc(pen, it.Bounds, it.StartAngle, it.SweepAngle)
                    End Select
                End Using
        End Select
    End Sub

    ''' <summary>文字排成路径(在 1/100 毫米的尺度上排，再缩回毫米)，竖排先变成直立的一列</summary>
    Private Function TextPath(ByVal it As PrintItem) As Drawing2D.GraphicsPath
        Dim text As String = it.Text
        ' A StringFormat is rebuilt from the stored flags and alignments, because the item does
        ' not keep the caller's format object.
        Dim fmt As StringFormat = Upright(text, New StringFormat(it.Flags) With {.Alignment = it.Alignment, .LineAlignment = it.LineAlignment})
        Dim gp As New Drawing2D.GraphicsPath
        Dim r As RectangleF = it.Bounds
        ' The em size and the layout rectangle use the same 1/100 mm scale as MeasureMM, so text
        ' wraps here exactly where it was measured.
        gp.AddString(text, it.Font.FontFamily, CInt(it.Font.Style), it.Font.SizeInPoints * 2540 / 72, New RectangleF(r.X * 100, r.Y * 100, r.Width * 100, r.Height * 100), fmt)
        ' Scaling by 0.01 brings the path back to millimetres for the graphics object.
        Using m As New Drawing2D.Matrix(0.01F, 0, 0, 0.01F, 0, 0)
            gp.Transform(m)
        End Using
        Return gp
    End Function

    ''' <summary>
    ''' 画文字，样式：0普通文字 1空心文字 2普通阴影 3空心阴影 4浮雕一 5浮雕二 6块文本，深度 Depth 毫米。
    ''' 不带 NoClip 时裁剪在框(放宽特效深度)内。
    ''' </summary>
    Private Sub RenderText(ByVal g As Graphics, ByVal it As PrintItem)
        ' Saving the state lets the clip set below be undone by Restore, so it does not affect the
        ' items drawn after this one.
        Dim state As Drawing2D.GraphicsState = g.Save()
        Dim d As Single = it.Depth
        If (it.Flags And StringFormatFlags.NoClip) = 0 Then
            Dim clip As RectangleF = it.Bounds
            ' The clip box is widened by the effect depth so shadows and relief offsets are not
            ' cut off at the box edge.
            clip.Inflate(d, d)
            g.SetClip(clip, Drawing2D.CombineMode.Intersect)
        End If
        Using gp As Drawing2D.GraphicsPath = TextPath(it)
            Select Case it.Style
                Case 1
                    OutlinePath(g, gp, it.Color)
                Case 2
                    ' Shadow: grey copy offset by the depth, then the text colour on top at the
                    ' original position.
                    FillPath(g, gp, Color.Gray, d)
                    FillPath(g, gp, it.Color, 0)
                Case 3
                    FillPath(g, gp, Color.Gray, d)
                    FillPath(g, gp, Color.White, 0)
                    OutlinePath(g, gp, it.Color)
                Case 4
                    FillPath(g, gp, it.Color, d)
                    ' Relief: the colour offset down-right, then a much lighter colour on top.
                    ' Style 5 uses a negative offset so the edge shows up-left instead.
                    FillPath(g, gp, ControlPaint.LightLight(it.Color), 0)
                Case 5
                    FillPath(g, gp, it.Color, -d)
                    FillPath(g, gp, ControlPaint.LightLight(it.Color), 0)
                Case 6
                    ' Block text stacks grey copies from the full depth down toward 0.1 mm in 0.1
                    ' mm steps, about twenty layers for the default 2 mm.
                    For s As Single = d To 0.1F Step -0.1F
                        FillPath(g, gp, Color.Gray, s)
                    Next
                    FillPath(g, gp, it.Color, 0)
                Case Else
                    FillPath(g, gp, it.Color, 0)
            End Select
        End Using
        g.Restore(state)
    End Sub

    ''' <summary>把路径向右下错开 offset 毫米填充</summary>
    Private Shared Sub FillPath(ByVal g As Graphics, ByVal gp As Drawing2D.GraphicsPath, ByVal mycolor As Color, ByVal offset As Single)
        ' The shift is undone after filling so the next layer or item starts from the same
        ' transform.
        g.TranslateTransform(offset, offset)
        Using b As New SolidBrush(mycolor)
            g.FillPath(b, gp)
        End Using
        g.TranslateTransform(-offset, -offset)
    End Sub

    Private Shared Sub OutlinePath(ByVal g As Graphics, ByVal gp As Drawing2D.GraphicsPath, ByVal mycolor As Color)
        ' A pen width of 0.2 is in world units, which are millimetres here.
        Using pen As New Pen(mycolor, 0.2F)
            g.DrawPath(pen, gp)
        End Using
    End Sub

    ''' <summary>
    ''' 打印全部页。纸张按各页设置(Mono 的 CUPS 打印整个作业只用第一页的纸张)；纸一律纵向，横向的页转90度打在纸上
    ''' (Mono 打横向作业时把第一页之后的各页转了向)。
    ''' showPrintDialog 时先让用户选打印机，选定的打印机成为当前打印机。送到打印机时返回 True。
    ''' </summary>
    Private Function PrintToPrinter(ByVal showPrintDialog As Boolean) As Boolean
        ' An empty document is not printed; OutputDocument then shows the (empty) preview.
        If pages.Count = 0 Then Return False
        Dim pd As New Printing.PrintDocument
        pd.DocumentName = DocumentName
        pd.PrinterSettings.PrinterName = GetCurrentPrinterName()
        ' The job starts with the first page's paper. QueryPageSettings below sets each page's own
        ' paper.
        pd.DefaultPageSettings.PaperSize = pages(0).Paper
        If showPrintDialog Then
            Using dlg As New PrintDialog
                dlg.Document = pd
                dlg.UseEXDialog = True
                ' Cancelling the dialog returns False before any printing starts.
                If dlg.ShowDialog() <> DialogResult.OK Then Return False
            End Using
            ' The printer chosen in the dialog is remembered, so later paper lookups and printing
            ' use it.
            printerName = pd.PrinterSettings.PrinterName
        End If
        If IsShowMessageIfPrinterNotSupportPaper Then
            Dim missing As String = MissingPaper(pd.PrinterSettings)
            ' Only the first unsupported paper name is reported. Answering No cancels the whole
            ' job.
            If missing <> "" AndAlso MsgBox("打印机 " & pd.PrinterSettings.PrinterName & " 不支持纸张 " & missing & "，是否继续打印？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Return False
        End If
        If IsShowPrintStatusDialog Then
            ' PrintDocument's default controller shows a status window, so a bare
            ' StandardPrintController is set to suppress it when not wanted.
            pd.PrintController = New PrintControllerWithStatusDialog(New Printing.StandardPrintController, DocumentName)
        Else
            pd.PrintController = New Printing.StandardPrintController
        End If
        ' index is shared by both handlers. QueryPageSettings runs before each PrintPage, so
        ' pages(index) is the page about to print, and PrintPage then moves index forward.
        Dim index As Integer = 0
        AddHandler pd.QueryPageSettings, Sub(sender As Object, e As Printing.QueryPageSettingsEventArgs)
                                              ' Only the paper is set per page; orientation stays
                                              ' portrait, and rotation is done in PrintPage.
                                              e.PageSettings.PaperSize = pages(index).Paper
                                          End Sub
        AddHandler pd.PrintPage, Sub(sender As Object, e As Printing.PrintPageEventArgs)
                                      Dim g As Graphics = e.Graphics
                                      ' Display units are 1/100 inch on a printer, so scaling by
                                      ' 100/25.4 makes one world unit one millimetre.
                                      g.PageUnit = GraphicsUnit.Display
                                      g.ResetTransform() ' Mono 各页共用一个 Graphics，上一页的变换还在
                                      g.ScaleTransform(100 / 25.4F, 100 / 25.4F)
                                      ' HardMargin is in 1/100 inch; shifting back by it moves the
                                      ' origin from the printable corner to the physical corner of
                                      ' the paper, which RenderPage expects.
                                      g.TranslateTransform(-e.PageSettings.HardMarginX * 0.254F, -e.PageSettings.HardMarginY * 0.254F)
                                      If pages(index).Landscape Then
                                          ' Shift by the page height (the sheet's short side),
                                          ' then rotate 90°. A point (x, y) lands at (Height − y,
                                          ' x), so the page's top runs down the right edge of the
                                          ' sheet.
                                          g.TranslateTransform(pages(index).Height, 0)
                                          g.RotateTransform(90)
                                      End If
                                      RenderPage(g, pages(index), False)
                                      index += 1
                                      ' The last page stops the job when index reaches the page
                                      ' count.
                                      e.HasMorePages = index < pages.Count
                                  End Sub
        Try
            ' Errors from the printer system are caught and shown. Returning False makes
            ' OutputDocument show the preview instead.
            pd.Print()
            Return True
        Catch ex As Exception
            ShowError("打印失败：" & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>打印机纸张中找不到(按尺寸，差2以内)的第一种文档纸张名，都有时为空串</summary>
    Private Function MissingPaper(ByVal ps As Printing.PrinterSettings) As String
        For Each p As PrintPage In pages
            Dim found As Boolean = False
            For Each s As Printing.PaperSize In ps.PaperSizes
                ' The tolerance is 2 hundredths of an inch, about 0.5 mm, and the unrotated paper
                ' sizes are compared, which suits portrait-only printing.
                If Math.Abs(s.Width - p.Paper.Width) <= 2 AndAlso Math.Abs(s.Height - p.Paper.Height) <= 2 Then found = True
            Next
            If Not found Then Return p.Paper.PaperName
        Next
        Return ""
    End Function

    Private Sub ShowError(ByVal msg As String)
        If IsShowErrorMSG Then MsgBox(msg, MsgBoxStyle.Exclamation)
    End Sub
#End Region

#Region "报表"
    ''' <summary>把各页内容(不含页眉页脚，它们在输出时由 HeaderFooterOut 加上)保存为报表文件</summary>
    Public Function SaveReport(ByVal myfilename As String, Optional ByVal isoverrite As Boolean = False) As Boolean
        Try
            ' Without isoverrite an existing file is left alone and False is returned; the error
            ' is shown only if IsShowErrorMSG is set.
            If IO.File.Exists(myfilename) AndAlso Not isoverrite Then
                ShowError("文件 " & myfilename & " 已经存在")
                Return False
            End If
            ' Only body items are saved. Headers and footers are rebuilt by HeaderFooterOut when
            ' the report is opened.
            IO.File.WriteAllBytes(myfilename, ReportBytes())
            Return True
        Catch ex As Exception
            ShowError("保存报表失败：" & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>报表内容的 Base64 串</summary>
    Public Function SaveReportAsString() As String
        ' Base64 of the same bytes SaveReport writes, so OpenReportByString can read it back.
        Return Convert.ToBase64String(ReportBytes())
    End Function

    ''' <summary>
    ''' 打开报表文件，然后像生成的文档一样输出页眉页脚并预览或直接打印。IsShowOpenFileDialog 为 True 时
    ''' 先让用户选文件。文件不存在或不是报表时返回 False。
    ''' </summary>
    Public Function OpenReport(ByVal myfilename As String, Optional ByVal IsShowOpenFileDialog As Boolean = False) As Boolean
        If IsShowOpenFileDialog Then
            Using dlg As New OpenFileDialog
                dlg.Filter = ReportFilter
                ' The given name only seeds the dialog; the file chosen by the user replaces it.
                dlg.FileName = myfilename
                If dlg.ShowDialog() <> DialogResult.OK Then Return False
                myfilename = dlg.FileName
            End Using
        End If
        Try
            ' Read errors and the InvalidDataException from LoadReport are both caught here and
            ' turned into False.
            Return OpenReportData(IO.File.ReadAllBytes(myfilename))
        Catch ex As Exception
            ShowError("打开报表失败：" & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>打开 SaveReportAsString 得到的串</summary>
    Public Function OpenReportByString(ByVal reportstring As String) As Boolean
        Try
            ' Malformed Base64 raises FormatException, which is caught like any other load error.
            Return OpenReportData(Convert.FromBase64String(reportstring))
        Catch ex As Exception
            ShowError("打开报表失败：" & ex.Message)
            Return False
        End Try
    End Function

    Private Function OpenReportData(ByVal data As Byte()) As Boolean
        ' The data is loaded before reportData is set, so a rejected file does not become the
        ' report that Rebuild reloads.
        LoadReport(data)
        reportData = data
        OutputDocument()
        Return True
    End Function

    Private Function ReportBytes() As Byte()
        Using ms As New IO.MemoryStream
            Using w As New IO.BinaryWriter(ms, System.Text.Encoding.UTF8)
                ' BinaryWriter writes strings length-prefixed in UTF-8. The field order below must
                ' match LoadReport's reads exactly.
                w.Write(ReportMark)
                w.Write(pages.Count)
                For Each p As PrintPage In pages
                    w.Write(If(p.Paper.PaperName, ""))
                    w.Write(p.Paper.Width)
                    w.Write(p.Paper.Height)
                    w.Write(p.Paper.RawKind)
                    ' Margins are written Left, Right, Top, Bottom, the order of the Margins
                    ' constructor that LoadReport uses.
                    w.Write(p.Margins.Left)
                    w.Write(p.Margins.Right)
                    w.Write(p.Margins.Top)
                    w.Write(p.Margins.Bottom)
                    w.Write(p.Landscape)
                    w.Write(p.Items.Count)
                    For Each it As PrintItem In p.Items
                        w.Write(CByte(it.Kind))
                        w.Write(it.Bounds.X)
                        w.Write(it.Bounds.Y)
                        w.Write(it.Bounds.Width)
                        w.Write(it.Bounds.Height)
                        w.Write(it.Text)
                        ' Items without a font (lines, fills, images) store an empty string.
                        w.Write(If(it.Font Is Nothing, "", ConvertFontToString(it.Font)))
                        w.Write(it.Color.ToArgb())
                        w.Write(it.PenWidth)
                        w.Write(CInt(it.Dash))
                        w.Write(CInt(it.Alignment))
                        w.Write(CInt(it.LineAlignment))
                        w.Write(CInt(it.Flags))
                        w.Write(it.Style)
                        w.Write(it.Depth)
                        w.Write(it.StartAngle)
                        w.Write(it.SweepAngle)
                        ' Images are stored as PNG with a length prefix; a length of 0 means the
                        ' item has no image.
                        Dim img As Byte() = {}
                        If it.Image IsNot Nothing Then
                            Using ims As New IO.MemoryStream
                                it.Image.Save(ims, Imaging.ImageFormat.Png)
                                img = ims.ToArray()
                            End Using
                        End If
                        w.Write(img.Length)
                        w.Write(img)
                    Next
                Next
            End Using
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>读报表，替换当前文档的各页；不是报表时抛出异常</summary>
    Private Sub LoadReport(ByVal data As Byte())
        Using r As New IO.BinaryReader(New IO.MemoryStream(data), System.Text.Encoding.UTF8)
            ' The mark is checked before ClearPages, so data with a wrong mark leaves the current
            ' document untouched.
            If r.ReadString() <> ReportMark Then Throw New IO.InvalidDataException("不是报表文件")
            ClearPages()
            ' The upper bound of a For loop is evaluated once, so the page count is read once
            ' before the pages.
            For i As Integer = 1 To r.ReadInt32()
                ' Visual Basic evaluates arguments left to right, so the name, width and height
                ' are read in the order they were written.
                Dim paper As New Printing.PaperSize(r.ReadString(), r.ReadInt32(), r.ReadInt32())
                paper.RawKind = r.ReadInt32()
                ' StartPage adds the page, makes it current and resets the cursor, so items can be
                ' added to pages(curIndex).
                StartPage(paper, New Printing.Margins(r.ReadInt32(), r.ReadInt32(), r.ReadInt32(), r.ReadInt32()), r.ReadBoolean())
                For j As Integer = 1 To r.ReadInt32()
                    Dim it As New PrintItem
                    it.Kind = CType(r.ReadByte(), ItemKind)
                    it.Bounds = New RectangleF(r.ReadSingle(), r.ReadSingle(), r.ReadSingle(), r.ReadSingle())
                    it.Text = r.ReadString()
                    it.Font = ConvertStringToFont(r.ReadString())
                    it.Color = Color.FromArgb(r.ReadInt32())
                    it.PenWidth = r.ReadSingle()
                    it.Dash = CType(r.ReadInt32(), Drawing2D.DashStyle)
                    it.Alignment = CType(r.ReadInt32(), StringAlignment)
                    it.LineAlignment = CType(r.ReadInt32(), StringAlignment)
                    it.Flags = CType(r.ReadInt32(), StringFormatFlags)
                    it.Style = r.ReadInt32()
                    it.Depth = r.ReadSingle()
                    it.StartAngle = r.ReadSingle()
                    it.SweepAngle = r.ReadSingle()
                    ' The image length is read first and then exactly that many bytes, keeping the
                    ' stream aligned for the next item.
                    Dim img As Byte() = r.ReadBytes(r.ReadInt32())
                    If img.Length > 0 Then it.Image = Image.FromStream(New IO.MemoryStream(img))
                    pages(curIndex).Items.Add(it)
                Next
            Next
        End Using
    End Sub
#End Region

#Region "预览"
    Private Function Zoom(ByVal p As PrintPage) As Single
        ' Page size in screen pixels at 100%, the base the zoom modes scale from.
        Dim pw As Single = p.Width * measureg.DpiX / 25.4F
        Dim ph As Single = p.Height * measureg.DpiY / 25.4F
        Select Case CStr(cboZoom.SelectedItem)
            Case "整页"
                ' Whole-page mode fits both width and height with 20 pixels to spare, never going
                ' below 5%.
                Return Math.Max(0.05F, Math.Min((PanelPages.ClientSize.Width - 20) / pw, (PanelPages.ClientSize.Height - 20) / ph))
            Case "页宽"
                ' Page-width mode fits only the width, with 40 pixels to spare; the height may
                ' scroll.
                Return Math.Max(0.05F, (PanelPages.ClientSize.Width - 40) / pw)
            Case Else
                ' Val reads the leading number and stops at "%", so "150%" gives 1.5.
                Return CSng(Val(cboZoom.SelectedItem)) / 100
        End Select
    End Function

    ''' <summary>在控件中显示第 index 页(从0起)</summary>
    Private Sub ShowPage(ByVal index As Integer)
        ' The index is clamped into range. With no pages, Math.Min gives −1, which the outer Max
        ' raises to 0.
        shownIndex = Math.Max(0, Math.Min(index, pages.Count - 1))
        Dim old As Image = PicPage.Image
        If pages.Count = 0 Then
            PicPage.Image = Nothing
        Else
            Dim p As PrintPage = pages(shownIndex)
            ' k is bitmap pixels per millimetre. A4 width at 96 DPI and 100% gives about 3.78, a
            ' bitmap about 794 pixels wide.
            Dim k As Single = measureg.DpiX / 25.4F * Zoom(p)
            Dim bmp As New Bitmap(Math.Max(1, CInt(p.Width * k)), Math.Max(1, CInt(p.Height * k)))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                ' Scaling by k lets RenderPage draw in millimetres, exactly as for the printer.
                g.ScaleTransform(k, k)
                RenderPage(g, p, True)
            End Using
            PicPage.Image = bmp
            PicPage.Size = bmp.Size
        End If
        ' The old bitmap is disposed only after the new one is in place, so the picture box never
        ' shows a disposed image.
        If old IsNot Nothing Then old.Dispose()
        PlacePage()
        UpdateCommands()
    End Sub

    Private Sub PlacePage()
        ' Centred horizontally, but at least 10 pixels from the left. AutoScrollPosition is
        ' negative when scrolled, so adding it keeps the page in place relative to the scrolled
        ' content.
        PicPage.Location = New Point(Math.Max(10, (PanelPages.ClientSize.Width - PicPage.Width) \ 2) + PanelPages.AutoScrollPosition.X, 10 + PanelPages.AutoScrollPosition.Y)
    End Sub

    Private Sub UpdateCommands()
        ToolStrip1.Visible = myToolBarVisible
        btnPageSetup.Visible = myEnabledPageSetting
        mnuPageSetup.Visible = myEnabledPageSetting
        btnSave.Visible = myCanSaveReport
        mnuSave.Visible = myCanSaveReport
        btnOpen.Visible = myCanOpenReport
        mnuOpen.Visible = myCanOpenReport
        ' The custom button needs both the visible flag and non-empty text; the menu item follows
        ' the button.
        btnZDY.Visible = myZDYButtonVisible AndAlso myZDYButtonText <> ""
        mnuZDY.Visible = btnZDY.Visible
        btnZDY.Text = myZDYButtonText
        mnuZDY.Text = myZDYButtonText
        btnZDY.ToolTipText = myZDYButtonToolTipText
        mnuZDY.ToolTipText = myZDYButtonToolTipText
        PanelPages.ContextMenuStrip = If(myIsShowContextMenu, ContextMenuStrip1, Nothing)
        PicPage.ContextMenuStrip = PanelPages.ContextMenuStrip
        ' With no pages the label shows page 0 of 0.
        lblPage.Text = "第 " & If(pages.Count = 0, 0, shownIndex + 1) & " 页 / 共 " & pages.Count & " 页"
        btnPrint.Enabled = pages.Count > 0
        mnuPrint.Enabled = pages.Count > 0
        btnSave.Enabled = pages.Count > 0
        mnuSave.Enabled = pages.Count > 0
        ' Navigation is enabled only when there is a page in that direction, so a one-page
        ' document disables all four.
        btnFirst.Enabled = shownIndex > 0
        btnPrev.Enabled = shownIndex > 0
        mnuFirst.Enabled = shownIndex > 0
        mnuPrev.Enabled = shownIndex > 0
        btnNext.Enabled = shownIndex < pages.Count - 1
        btnLast.Enabled = shownIndex < pages.Count - 1
        mnuNext.Enabled = shownIndex < pages.Count - 1
        mnuLast.Enabled = shownIndex < pages.Count - 1
    End Sub

    ''' <summary>页面设置：改默认纸张、方向和边距，再重建文档</summary>
    Private Sub PageSetup()
        ' The page settings are tied to the current printer so the dialog lists that printer's
        ' papers.
        Dim ps As New Printing.PageSettings(New Printing.PrinterSettings With {.PrinterName = GetCurrentPrinterName()})
        ps.PaperSize = myPaperSize
        ps.Landscape = myLandscape
        ' The dialog works in 1/100 inch, so margins are converted from this control's 1/100 cm:
        ' 254 becomes 100.
        ps.Margins = ScaleMargins(myMargins, 1 / 2.54)
        Using dlg As New PageSetupDialog
            dlg.PageSettings = ps
            dlg.EnableMetric = True
            If dlg.ShowDialog() <> DialogResult.OK Then Return
        End Using
        myPaperSize = ps.PaperSize
        myLandscape = ps.Landscape
        ' The round trip through CInt can move a margin by one unit. 250 becomes 98 in the dialog
        ' and comes back as 249.
        myMargins = ScaleMargins(ps.Margins, 2.54)
        ' The new defaults take effect through Rebuild, which either regenerates the document or
        ' reapplies them to the opened report.
        Rebuild()
    End Sub

    ''' <summary>边距换算：1/100厘米乘 1/2.54 为 1/100英寸，反之乘 2.54</summary>
    Private Shared Function ScaleMargins(ByVal m As Printing.Margins, ByVal k As Double) As Printing.Margins
        Return New Printing.Margins(CInt(m.Left * k), CInt(m.Right * k), CInt(m.Top * k), CInt(m.Bottom * k))
    End Function

    Private Sub PrintClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click, mnuPrint.Click
        ' The toolbar print always shows the print dialog. The result is ignored because the
        ' preview stays open either way.
        PrintToPrinter(True)
    End Sub

    Private Sub PageSetupClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnPageSetup.Click, mnuPageSetup.Click
        PageSetup()
    End Sub

    Private Sub SaveClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click, mnuSave.Click
        Using dlg As New SaveFileDialog
            dlg.Filter = ReportFilter
            dlg.FileName = DocumentName
            ' The file dialog has already confirmed the name, so the save overwrites without
            ' asking again.
            If dlg.ShowDialog() = DialogResult.OK Then SaveReport(dlg.FileName, True)
        End Using
    End Sub

    Private Sub OpenClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpen.Click, mnuOpen.Click
        ' An empty name with the dialog enabled lets the user pick any report.
        OpenReport("", True)
    End Sub

    Private Sub FirstClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnFirst.Click, mnuFirst.Click
        ShowPage(0)
    End Sub

    Private Sub PrevClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrev.Click, mnuPrev.Click
        ShowPage(shownIndex - 1)
    End Sub

    Private Sub NextClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click, mnuNext.Click
        ShowPage(shownIndex + 1)
    End Sub

    Private Sub LastClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnLast.Click, mnuLast.Click
        ShowPage(pages.Count - 1)
    End Sub

    Private Sub ZDYClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnZDY.Click, mnuZDY.Click
        RaiseEvent ZDYButtonClick()
    End Sub

    Private Sub ZoomChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboZoom.SelectedIndexChanged
        ' Changing the zoom renders the same page again at the new scale.
        ShowPage(shownIndex)
    End Sub

    Private Sub PanelPagesResize(ByVal sender As Object, ByVal e As EventArgs) Handles PanelPages.Resize
        ' When the selected entry is one of the first two in the list, or none is selected, the
        ' page is rendered again because the scale may depend on the panel size; otherwise it is
        ' only moved to stay centred.
        If cboZoom.SelectedIndex < 2 Then ShowPage(shownIndex) Else PlacePage()
    End Sub
#End Region
End Class
