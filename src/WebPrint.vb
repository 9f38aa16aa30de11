Imports System.ComponentModel
<Runtime.InteropServices.Guid("D8D8792A-AFC9-4892-AF1F-BACA935A69EA")> <Global.System.Drawing.ToolboxBitmap("H:\自编程序\VB2008\VB2008打印控件\VB打印控件\print2.ico")> <System.ComponentModel.Description("适合网页中打印文本和GridView及Table等表格的打印组件")> _
Partial Public Class WebPrint
    Implements objsafe.IObjectSafety
    ''' <summary>
    ''' Only the designer setup runs here. No printing state is prepared, so callers must still
    ''' start each document with NewDoc before any drawing, page or EndDoc call.
    ''' </summary>
    Public Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub
    ''这里先声明一系列属性，用于保存属性值(这些属性主要是用于打印时使用)
    Private MYSEPARATOR As String = Chr(0)
    Private LINESeparator As String = Chr(1) & Chr(3)
    ''' <summary>
    ''' Number of commands MyWrite has recorded since the last NewDoc. It is also the index of the
    ''' next free slot in the command array, so it must always equal the count of filled entries.
    ''' </summary>
    Private cmdcount As Integer = 0
    ''' <summary>
    ''' Number of tables PrintTableFa has queued since NewDoc, and the index of the next free table
    ''' slot. The "table" command stores this index as text, which ties each recorded command to its
    ''' own slot in the table array.
    ''' </summary>
    Private tablecount As Integer = 0
    ''' <summary>
    ''' NewDoc sets this and EndDoc clears it. MyCheck reads it, so drawing and page commands issued
    ''' outside a NewDoc…EndDoc pair are dropped instead of recorded.
    ''' </summary>
    Private myisstart As Boolean = False
    Private myPaperLandscape As Boolean = False
    Private ztitle As String = ""
    Private ftitle As String = ""
    Private ztitlefont As New Font("黑体", 16, FontStyle.Bold)
    Private ftitlefont As New Font("宋体", 12)
    ''' <summary>
    ''' Holds a mytype value as a plain Integer. The default of 1 corresponds to GeneralPrint, and
    ''' the PrintType property converts in both directions.
    ''' </summary>
    Private myprinttype As Integer = 1
    Private bgalignment As StringAlignment = StringAlignment.Center
    Private myzoomtopaperwidth As Boolean = True
    Private myautoresizerowheight As Boolean = True
    Private myminfontsize As Single = 6
    Private myreppagetitle As Boolean = True
    Private myprintbackcolor As Boolean = True
    ''' <summary>
    ''' One character per border edge. The Border setter only accepts four-character numeric
    ''' strings; anything else resets this to "1111".
    ''' </summary>
    Private myborder As String = "1111"
    Private mylinespace As Single = 50
    Private myprintzero As Boolean = False
    Private mycolumns As Integer = 2
    Private mycolumnspace As Single = 50
    Private mylastpagemode As Boolean = True
    Private myfixedcols As Integer = 1
    Private mydocumentname As String = "网页表格及文档打印"
    Private mypaperkind As Printing.PaperKind = Printing.PaperKind.A4
    Private mypapermargin As New Printing.Margins(254, 254, 254, 254)
    Private mypagel As String = ""
    Private mypagem As String = ""
    Private mypager As String = ""
    Private mypageleft As String = ""
    Private mypageright As String = ""
    ''' <summary>
    ''' Default page-footer text. EndDoc passes it to the preview unchanged, bracketed tokens
    ''' included.
    ''' </summary>
    Private mypagemiddle As String = "共[总页数]页 第[页码]页"
    Private mytablel As String = ""
    Private mytablem As String = ""
    Private mytabler As String = ""
    Private mytableleft As String = ""
    Private mytablemiddle As String = ""
    Private mytableright As String = ""
    Private myfooterfont As New Font("华文行楷", 9)
    Private myheaderfont As New Font("华文行楷", 9)
    Private mytopfont As New Font("宋体", 10)
    Private mybottomfont As New Font("宋体", 10)
    Private myfootercolor As Color = Drawing.Color.Black
    Private myheadercolor As Color = Drawing.Color.Black
    Private mydefaultcolor As Color = Drawing.Color.Black
    Private mygridcolor As Color = Drawing.Color.Black
    Private mywatermarktext As String = ""
    Private mywatermarkfont As New Font("华文行楷", 80, FontStyle.Bold)
    ''' <summary>
    ''' A Byte, so the opacity always lies between 0 and 255 without any range check. EndDoc hands
    ''' it to the preview's watermark settings.
    ''' </summary>
    Private mywatermarkopacity As Byte = 128
    Private mywatermarklandscape As Boolean = True
    Private mywatermarkcolor As Color = Drawing.Color.Red
    Private myshapedepth As Integer = 18
    Private mytitletextstyle As Integer = 0
    Private mysubtitlestyle As Integer = 0
    Private mytextfont As New Font("宋体", 12, FontStyle.Regular)
    Private myisimmediateprint As Boolean = False
    Private myisimmediateprintShowPrintDialog As Boolean = True
    Private mywindowTitle As String = "网页表格及文档打印预览"
    Private myIsDGVCellValignmentCenter As Boolean = True
    Private myisaddrowid As Boolean = False
    Private myisgroupnewrowid As Boolean = False
    Private mysumcolumns As String = ""
    Private mysumforecolor As Drawing.Color = Drawing.Color.Red
    ''' <summary>
    ''' Nothing for a Color structure gives Color.Empty, whose ToArgb is 0.
    ''' </summary>
    Private mysumbackcolor As Drawing.Color = Nothing
    Private mysumfont As Font = New Font("黑体", 12, FontStyle.Bold)
    Private mysortcolumn As String = ""
    Private mysortmode As System.ComponentModel.ListSortDirection = System.ComponentModel.ListSortDirection.Ascending
    Private mygroupcolumn As String = ""
    Private mygroupnewpage As Boolean = False
    Private mytablecolumnfont As Font = New Font("宋体", 11, FontStyle.Regular)
    Private mytabletextfont As Font = New Font("宋体", 10.5, FontStyle.Regular)
    Private mytablecolumnforecolor As Drawing.Color = Drawing.Color.Black
    Private mytabletextforecolor As Drawing.Color = Drawing.Color.Black
    Private mytablecolumnbackcolor As Drawing.Color = Drawing.Color.LightGray
    Private mytabletextbackcolor As Drawing.Color = Drawing.Color.White
    ''' <summary>
    ''' FromArgb(0) yields transparent black with ToArgb equal to 0. PrintTableFa treats that as
    ''' "not set", so alternating rows keep the parsed grid's colors until a SetAlternatingRows*
    ''' call stores an opaque color.
    ''' </summary>
    Private myalterforecolor As Drawing.Color = Drawing.Color.FromArgb(0)
    Private myalterbackcolor As Drawing.Color = Drawing.Color.FromArgb(0)
    Private myusetablestyle As Boolean = False

    Private mygvtoprint() As webprintcs
    Private mygvcoun As Integer = 0

    '这里声明属性保存的临时变量，用于每次打印时临时用
    Private tempmyPaperLandscape As Boolean = False
    ''' <summary>
    ''' SaveCS overwrites the initial values in this block at NewDoc before RestoreCS ever reads
    ''' them. EndDoc only reaches RestoreCS after MyCheck confirms that NewDoc ran, so these
    ''' defaults never surface as property values.
    ''' </summary>
    Private tempztitle As String = ""
    Private tempftitle As String = ""
    Private tempztitlefont As New Font("黑体", 16, FontStyle.Bold)
    Private tempftitlefont As New Font("宋体", 12)
    Private tempmyprinttype As Integer = 1
    Private tempbgalignment As StringAlignment = StringAlignment.Center
    Private tempmyzoomtopaperwidth As Boolean = True
    Private tempmyautoresizerowheight As Boolean = True
    Private tempmyminfontsize As Single = 6
    Private tempmyreppagetitle As Boolean = True
    Private tempmyprintbackcolor As Boolean = True
    Private tempmyborder As String = "1111"
    Private tempmylinespace As Single = 50
    Private tempmyprintzero As Boolean = False
    Private tempmycolumns As Integer = 2
    Private tempmycolumnspace As Single = 50
    Private tempmylastpagemode As Boolean = True
    Private tempmyfixedcols As Integer = 1
    Private tempmydocumentname As String = "网页表格打印"
    Private tempmypaperkind As Printing.PaperKind = Printing.PaperKind.A4
    Private tempmypapermargin As New Printing.Margins(254, 254, 254, 254)
    Private tempmypagemiddle As String = "共[总页数]页 第[页码]页"
    Private tempmypagel As String = ""
    Private tempmypagem As String = ""
    Private tempmypager As String = ""
    Private tempmypageleft As String = ""
    Private tempmypageright As String = ""
    Private tempmytablel As String = ""
    Private tempmytablem As String = ""
    Private tempmytabler As String = ""
    Private tempmytableleft As String = ""
    Private tempmytablemiddle As String = ""
    Private tempmytableright As String = ""
    Private tempmyfooterfont As New Font("华文行楷", 9)
    Private tempmyheaderfont As New Font("华文行楷", 9)
    Private tempmytopfont As New Font("宋体", 10)
    Private tempmybottomfont As New Font("宋体", 10)
    Private tempmyfootercolor As Color = Drawing.Color.Black
    Private tempmyheadercolor As Color = Drawing.Color.Black
    Private tempmydefaultcolor As Color = Drawing.Color.Black
    Private tempmygridcolor As Color = Drawing.Color.Black
    Private tempmywatermarktext As String = ""
    Private tempmywatermarkfont As New Font("华文行楷", 80, FontStyle.Bold)
    Private tempmywatermarkopacity As Byte = 128
    Private tempmywatermarklandscape As Boolean = True
    Private tempmywatermarkcolor As Color = Drawing.Color.Red
    Private tempmyshapedepth As Integer = 18
    Private tempmytitletextstyle As Integer = 0
    Private tempmysubtitlestyle As Integer = 0
    Private tempmytextfont As New Font("宋体", 12, FontStyle.Regular)
    Private tempmyisimmediateprint As Boolean = False
    Private tempmyisimmediateprintShowPrintDialog As Boolean = True
    Private tempmywindowTitle As String = "WEB网页DataGridView打印预览窗口"
    Private tempmyIsDGVCellValignmentCenter As Boolean = True
    Private tempmyisaddrowid As Boolean = False
    Private tempmyisgroupnewrowid As Boolean = False
    Private tempmysumcolumns As String = ""
    Private tempmysumforecolor As Drawing.Color = Nothing
    Private tempmysumbackcolor As Drawing.Color = Nothing
    Private tempmysumfont As Font = Nothing
    Private tempmysortcolumn As String = ""
    Private tempmysortmode As System.ComponentModel.ListSortDirection = System.ComponentModel.ListSortDirection.Ascending
    Private tempmygroupcolumn As String = ""
    Private tempmygroupnewpage As Boolean = False
    Private tempmytablecolumnfont As Font = New Font("宋体", 12, FontStyle.Regular)
    Private tempmytabletextfont As Font = New Font("宋体", 10.5, FontStyle.Regular)
    Private tempmytablecolumnforecolor As Drawing.Color = Drawing.Color.Black
    Private tempmytabletextforecolor As Drawing.Color = Drawing.Color.Black
    Private tempmytablecolumnbackcolor As Drawing.Color = Drawing.Color.LightGray
    Private tempmytabletextbackcolor As Drawing.Color = Drawing.Color.White
    Private tempmyalterforecolor As Drawing.Color = Drawing.Color.FromArgb(0)
    Private tempmyalterbackcolor As Drawing.Color = Drawing.Color.FromArgb(0)
    Private tempmyusetablestyle As Boolean = True

    ''' <summary>
    ''' Paper kind, margins and orientation are captured at NewDoc. EndDoc hands these captured
    ''' values, not the current properties, to the preview. Changing PaperKind, SetPaperMargins or
    ''' PaperLandscape after NewDoc therefore leaves the open document's page setup unchanged.
    ''' </summary>
    Private sourcepaperkind As Printing.PaperKind
    Private sourcepapermargin As Printing.Margins
    Private sourcepaperlandscape As Boolean
    ''' <summary>
    ''' Neither this flag nor mypapername below is part of SaveCS or RestoreCS, so a change made
    ''' while a document is open stays in effect after EndDoc.
    ''' </summary>
    Private myisuseAPIprintDialog As Boolean = False
    Private mypapername As String = ""

    ''' <summary>
    ''' Both option bits are reported as supported, 1 + 2 = 3, and the method returns whatever the
    ''' host last enabled. riid is not examined, so every interface id gets the same answer.
    ''' </summary>
    Public Sub GetInterfaceSafetyOptions(ByRef riid As System.Guid, ByRef supportedOptions As Integer, ByRef enabledOptions As Integer) Implements objsafe.IObjectSafety.GetInterfaceSafetyOptions
        Const INTERFACESAFE_FOR_UNTRUSTED_CALLER As Integer = &H1
        Const INTERFACESAFE_FOR_UNTRUSTED_DATA As Integer = &H2

        supportedOptions = (INTERFACESAFE_FOR_UNTRUSTED_CALLER + INTERFACESAFE_FOR_UNTRUSTED_DATA)
        enabledOptions = mysafetyoptions
    End Sub
    ''' <summary>
    ''' Bit set of the options the host has enabled. It starts at 0 and only
    ''' SetInterfaceSafetyOptions changes it.
    ''' </summary>
    Private mysafetyoptions As Integer = 0 '宿主(浏览器)设置了的安全选项

    Public Sub SetInterfaceSafetyOptions(ByRef riid As System.Guid, ByVal optionSetMask As Integer, ByVal enabledOptions As Integer) Implements objsafe.IObjectSafety.SetInterfaceSafetyOptions
        ' Only the bits inside optionSetMask are replaced, and "And 3" limits new bits to the two
        ' supported ones. Example: current 1, mask 2, enabled 3 gives (1 And Not 2) Or (3 And 2
        ' And 3) = 1 Or 2 = 3. A later call with mask 1 and enabled 0 gives (3 And Not 1) Or 0 =
        ' 2.
        mysafetyoptions = (mysafetyoptions And Not optionSetMask) Or (enabledOptions And optionSetMask And 3)
    End Sub
    <Description("设置或获取默认使用的打印纸张名称，注意，只有当PaperKind属性设置为Custom(0)时此属性才有效，该属性主要用于指定自定义纸张。")> _
    Public Property PaperName() As String
        Get
            Return mypapername
        End Get
        Set(ByVal value As String)
            ' Stored exactly as given. EndDoc passes it to the preview, and because RestoreCS does
            ' not save it, it survives across documents.
            mypapername = value
        End Set
    End Property
    <Description("指示是否使用调用API函数的页面设置和打印机选择对话框，为TRUE表示使用API的，为FALSE表示使用.NET自身的。如果没计划使用自定义纸张进行打印，建议设置为FALSE")> _
    Public Property IsUseAPIprintDialog() As Boolean
        Get
            Return myisuseAPIprintDialog
        End Get
        Set(ByVal value As Boolean)
            myisuseAPIprintDialog = value
        End Set
    End Property
    ''' <summary>
    ''' When False, PrintTableFa overwrites the parsed grid's header, cell, alternating-row and
    ''' grid-line fonts and colors with this control's table settings. When True those overrides are
    ''' skipped. The same value is also passed to the HTML parser's constructor.
    ''' </summary>
    Public Property IsUseTableStyle() As Boolean
        Get
            Return myusetablestyle
        End Get
        Set(ByVal value As Boolean)
            myusetablestyle = value
        End Set
    End Property
    <Description("DataGridView表格的打印格式,GeneralPrint表示普通表格,MulColsPrint表示多栏打印,MulPagesPrint跨页打印,GZTPrint表示工资条样式打印")> _
    Public Property PrintType() As mytype
        Get
            ' The stored Integer is cast back to the enum; the setter widens the enum to Integer.
            ' Values outside 1 to 4 pass through both conversions unchanged.
            Return CType(myprinttype, mytype)
        End Get
        Set(ByVal value As mytype)
            myprinttype = value
        End Set
    End Property
    ''' <summary>
    ''' The font comes from SetFont. If SetFont returns Nothing, the current summary font is kept.
    ''' PrintTableFa copies the result into each table's snapshot.
    ''' </summary>
    Public Sub SetSumFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim tempfont As Font
        tempfont = SetFont(fontname, fontsize, fontstyle)
        If tempfont Is Nothing Then
            Exit Sub
        Else
            mysumfont = tempfont
        End If
    End Sub
    <Description("如果要分组打印（指定了分组列GroupColumn），不同的组是否换新页打印，为TRUE表示不同的组换新页打印，为FALSE表示不同的分组连续打印")> _
    Public Property GroupNewPage() As Boolean
        Get
            Return mygroupnewpage
        End Get
        Set(ByVal value As Boolean)
            mygroupnewpage = value
        End Set
    End Property
    <Description("指定要分组的列（即显示文本），只能指定一个列，为空表示不分组。注意，如果要分组打印或汇总，您应当先按要分组的列排序，或都同时将要分组的列设置为排序列（SortColumn，请参见该列说明），否则本控件是不会自动按分组列进行排序的。")> _
    Public Property GroupColumn() As String
        Get
            Return mygroupcolumn
        End Get
        Set(ByVal value As String)
            ' Appending "" turns Nothing into "", so this setter never stores Nothing. An empty
            ' string means no grouping.
            mygroupcolumn = value & ""
        End Set
    End Property
    <Description("指定排序列（SortColumn）的排序方式，升序或降序,TRUE表示升序")> _
    Public Property SortMode() As Boolean
        Get
            ' Maps the stored ListSortDirection to a Boolean: Ascending reads as True and
            ' Descending as False. The setter maps back the same way.
            If mysortmode = System.ComponentModel.ListSortDirection.Ascending Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                mysortmode = System.ComponentModel.ListSortDirection.Ascending
            Else
                mysortmode = System.ComponentModel.ListSortDirection.Descending
            End If
        End Set
    End Property
    <Description("设置打印DataGridVie时要排序的列（指列的名标题显示文本），只能指定一个列，为空表示不排序。注意，控件总是将列当作文本列来排序，因此您应当指定文本列做为排序列，否则排序的结果可能不是您预期的结果。如果要排序的列不是文本列，您应当在调用本控件打印前先排好序，然后指定此属性为空")> _
    Public Property SortColumn() As String
        Get
            Return mysortcolumn
        End Get
        Set(ByVal value As String)
            ' Like GroupColumn, "& """ stores Nothing as an empty string, and an empty string
            ' means no sorting.
            mysortcolumn = value & ""
        End Set
    End Property
    ''' <summary>
    ''' Color.FromArgb(r, g, b) throws ArgumentException when any component lies outside 0–255. The
    ''' empty Catch then leaves the previous color, so (300, 0, 0) changes nothing. A successful
    ''' call always yields an opaque color.
    ''' </summary>
    Public Sub SetSumBackColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            mysumbackcolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same range handling as SetSumBackColor. The color is copied into each table snapshot as
    ''' tempmysumforecolor when PrintTableFa runs.
    ''' </summary>
    Public Sub SetSumForeColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            mysumforecolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try
    End Sub
    <Description("在分组打印的情况下（GroupColumn属性设置了要分组的列），如果要在第一列前添加行号（isaddrowid属性为TRUE），新的分组的行号是否从1开始重新编号。为TRUE表示不同的组重新从1开始算行号，为FALSE表示整个表格行号连续编号")> _
    Public Property IsGroupNewRowID() As Boolean
        Get
            Return myisgroupnewrowid
        End Get
        Set(ByVal value As Boolean)
            myisgroupnewrowid = value
        End Set
    End Property
    <Description("设置要进行汇总的列（指的是列的显示的文本），可以有多列，各列之间请用英文的分号;分隔。为空表示不汇总")> _
    Public Property SumColumns() As String
        Get
            Return mysumcolumns
        End Get
        Set(ByVal value As String)
            mysumcolumns = value & ""
        End Set
    End Property
    <Description("是否在第一列前添加行号")> _
    Public Property IsAddRowID() As Boolean
        Get
            Return myisaddrowid
        End Get
        Set(ByVal value As Boolean)
            myisaddrowid = value
        End Set
    End Property
    <Description("打印DataGridView时,单元格文本垂直对齐方式是统一使用居中对齐打印,还是和水平对齐一样都使用DataGridView单元格本身的格式设置")> _
    Public Property IsDGVCellValignmentCenter() As Boolean
        Get
            Return myIsDGVCellValignmentCenter
        End Get
        Set(ByVal value As Boolean)
            myIsDGVCellValignmentCenter = value
        End Set
    End Property
    <Description("打印预览窗口标题栏要显示的文本")> _
    Public Property WindowTitle() As String
        Get
            Return mywindowTitle
        End Get
        Set(ByVal value As String)
            mywindowTitle = value
        End Set
    End Property
    <Description("是否立即打印而不显示打印预览窗口")> _
    Public Property IsImmediatePrint() As Boolean
        Get
            Return myisimmediateprint
        End Get
        Set(ByVal value As Boolean)
            myisimmediateprint = value
        End Set
    End Property
    <Description("如果IsImmediatePrint属性为TRUE，打印前是否显示选择打印机打印的对话框，默认为TRUE")> _
    Public Property IsImmediatePrintShowPrintDialog() As Boolean
        Get
            Return myisimmediateprintShowPrintDialog
        End Get
        Set(ByVal value As Boolean)
            myisimmediateprintShowPrintDialog = value
        End Set
    End Property
    <Description("表格主标题文字的打印样式(为0到6,代表6种不同的文字打印方式,0表示普通文字,详情请参见帮助文件)")> _
    Public Property TitleTextStyle() As Integer
        Get
            Return mytitletextstyle
        End Get
        Set(ByVal value As Integer)
            ' Values outside 0 to 6 become 0, so 7 and -2 both store 0. The chosen style is copied
            ' into each table snapshot.
            If value < 0 Or value > 6 Then
                value = 0
            End If
            mytitletextstyle = value
        End Set
    End Property
    <Description("表格辅标题文字的打印样式(为0到6,代表6种不同的文字打印方式,0表示普通文字,详情请参见帮助文件)")> _
    Public Property SubTitleStyle() As Integer
        Get
            Return mysubtitlestyle
        End Get
        Set(ByVal value As Integer)
            ' Same clamping rule as TitleTextStyle: any value outside 0 to 6 is stored as 0.
            If value < 0 Or value > 6 Then
                value = 0
            End If
            mysubtitlestyle = value
        End Set
    End Property
    <Description("设置要打印水印的文字,为空字符串表示不打印水印")> _
    Public Property WaterMarkText() As String
        Get
            Return mywatermarktext
        End Get
        Set(ByVal value As String)
            mywatermarktext = value
        End Set
    End Property
    ''' <summary>
    ''' The resulting font reaches the preview's watermark in EndDoc. A Nothing result from SetFont
    ''' keeps the previous watermark font.
    ''' </summary>
    Public Sub SetWaterMarkFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim tempfont As Font
        tempfont = SetFont(fontname, fontsize, fontstyle)
        If tempfont Is Nothing Then
            Exit Sub
        Else
            mywatermarkfont = tempfont
        End If
    End Sub
    <Description("设置要打印的水印的文字方向,TRUE表示水印文字横着打印,为FALSE表示水印文字竖着打印")> _
    Public Property WaterMarkLandscape() As Boolean
        Get
            Return mywatermarklandscape
        End Get
        Set(ByVal value As Boolean)
            ' Read only in EndDoc, so the value in force when EndDoc runs applies to the whole
            ' document.
            mywatermarklandscape = value
        End Set
    End Property
    <Description("设置要打印的水印的透明程度,0表示完全透明,255表示完全不透明")> _
    Public Property WaterMarkOpacity() As Byte
        Get
            Return mywatermarkopacity
        End Get
        Set(ByVal value As Byte)
            mywatermarkopacity = value
        End Set
    End Property
    ''' <summary>
    ''' FromArgb(r, g, b) always gives alpha 255. Any see-through effect comes separately from
    ''' WaterMarkOpacity, which EndDoc also passes on.
    ''' </summary>
    Public Sub SetWaterMarkColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            mywatermarkcolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try
    End Sub
    <Description("用DrawText、DrawCell等函数打印输出文字时，如果最后一个参数textoutstyle不为0(即输出除普通文字外的其他形式的特效文字时),要打印特效文字的深度(1/100厘米)")> _
    Public Property ShapeDepth() As Integer
        Get
            Return myshapedepth
        End Get
        Set(ByVal value As Integer)
            ' Not range-checked. EndDoc copies it to the preview's ShapeDepth.
            myshapedepth = value
        End Set
    End Property
    <Description("是否打印表格的背景颜色")> _
    Public Property PrintBackColor() As Boolean
        Get
            Return myprintbackcolor
        End Get
        Set(ByVal value As Boolean)
            myprintbackcolor = value
        End Set
    End Property
    ''' <summary>
    ''' Out-of-range components are ignored as in the other color setters. An opaque color never has
    ''' ToArgb 0, so after any successful call PrintTableFa applies it to the grid lines, unless
    ''' IsUseTableStyle is True. Black, for example, is &amp;HFF000000.
    ''' </summary>
    Public Sub SetGridColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            mygridcolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try
    End Sub
    <Description("表格页脚右边要打印的内容，不会每页打印，仅在最后一页的尾部打印")> _
     Public Property TableFooterRight() As String
        Get
            ' The table header and footer texts are copied into each table's snapshot by
            ' PrintTableFa. The value in force when PrintTable is called is the one used for that
            ' table, even if it changes before EndDoc.
            Return mytableright
        End Get
        Set(ByVal value As String)
            mytableright = value
        End Set
    End Property
    <Description("表格页脚中间要打印的内容，不会每页打印，仅在最后一页的尾部打印")> _
    Public Property TableFooterMiddle() As String
        Get
            Return mytablemiddle
        End Get
        Set(ByVal value As String)
            mytablemiddle = value
        End Set
    End Property
    <Description("表格页脚左边要打印的内容，不会每页打印，仅在最后一页的尾部打印")> _
    Public Property TableFooterLeft() As String
        Get
            Return mytableleft
        End Get
        Set(ByVal value As String)
            mytableleft = value
        End Set
    End Property
    <Description("表格页眉右边要打印的内容，如果标题行设置为每页重复打印，则表格页眉也会每页重复打印，否则只在首页打印")> _
    Public Property TableHeaderRight() As String
        Get
            Return mytabler
        End Get
        Set(ByVal value As String)
            mytabler = value
        End Set
    End Property
    <Description("表格页眉中间要打印的内容，如果标题行设置为每页重复打印，则表格页眉也会每页重复打印，否则只在首页打印")> _
    Public Property TableHeaderMiddle() As String
        Get
            Return mytablem
        End Get
        Set(ByVal value As String)
            mytablem = value
        End Set
    End Property
    <Description("表格页眉左边要打印的内容，如果标题行设置为每页重复打印，则表格页眉也会每页重复打印，否则只在首页打印")> _
    Public Property TableHeaderLeft() As String
        Get
            Return mytablel
        End Get
        Set(ByVal value As String)
            mytablel = value
        End Set
    End Property
    <Description("页面页脚右边要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")> _
    Public Property PageFooterRight() As String
        Get
            ' The page header and footer texts, unlike the table ones, are read only in EndDoc.
            ' The last value set before EndDoc applies to every page of the document.
            Return mypageright
        End Get
        Set(ByVal value As String)
            mypageright = value
        End Set
    End Property
    <Description("页面页脚中间要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")> _
    Public Property PageFooterMiddle() As String
        Get
            Return mypagemiddle
        End Get
        Set(ByVal value As String)
            mypagemiddle = value
        End Set
    End Property
    <Description("页面页脚左边要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")> _
    Public Property PageFooterLeft() As String
        Get
            Return mypageleft
        End Get
        Set(ByVal value As String)
            mypageleft = value
        End Set
    End Property
    <Description("页面页眉右边要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")> _
    Public Property PageHeaderRight() As String
        Get
            Return mypager
        End Get
        Set(ByVal value As String)
            mypager = value
        End Set
    End Property
    <Description("页面页眉中间要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")> _
     Public Property PageHeaderMiddle() As String
        Get
            Return mypagem
        End Get
        Set(ByVal value As String)
            mypagem = value
        End Set
    End Property
    <Description("页面页眉左边要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")> _
    Public Property PageHeaderLeft() As String
        Get
            Return mypagel
        End Get
        Set(ByVal value As String)
            mypagel = value
        End Set
    End Property
    ''' <summary>
    ''' mydefaultcolor is serialized into every DrawText, DrawCell, DrawLine and similar command at
    ''' the moment of the call. Changing it later recolors only commands recorded afterwards.
    ''' </summary>
    Public Sub SetTextForeColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            mydefaultcolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The footer color is read in EndDoc and handed to the preview for all pages.
    ''' </summary>
    Public Sub SetPageFooterColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            myfootercolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The header color is handed to the preview in EndDoc, so the last successful call before
    ''' EndDoc wins.
    ''' </summary>
    Public Sub SetPageHeaderColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            myheadercolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The text font is converted to a string inside each DrawText, DrawCell and DrawMultiCell
    ''' call. Each command keeps the font that was current when it was recorded.
    ''' </summary>
    Public Sub SetTextFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim tempfont As Font
        tempfont = SetFont(fontname, fontsize, fontstyle)
        If tempfont Is Nothing Then
            Exit Sub
        Else
            mytextfont = tempfont
        End If
    End Sub
    ''' <summary>
    ''' The table footer font is stored in mybottomfont, which PrintTableFa copies into each table
    ''' snapshot.
    ''' </summary>
    Public Sub SetTableFooterFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim tempfont As Font
        tempfont = SetFont(fontname, fontsize, fontstyle)
        If tempfont Is Nothing Then
            Exit Sub
        Else
            mybottomfont = tempfont
        End If
    End Sub
    ''' <summary>
    ''' The table header font is stored in mytopfont, which is snapshotted per table like the footer
    ''' font.
    ''' </summary>
    Public Sub SetTableHeaderFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim tempfont As Font
        tempfont = SetFont(fontname, fontsize, fontstyle)
        If tempfont Is Nothing Then
            Exit Sub
        Else
            mytopfont = tempfont
        End If
    End Sub
    ''' <summary>
    ''' The page footer font is passed to the preview in EndDoc rather than per table.
    ''' </summary>
    Public Sub SetPageFooterFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim tempfont As Font
        tempfont = SetFont(fontname, fontsize, fontstyle)
        If tempfont Is Nothing Then
            Exit Sub
        Else
            myfooterfont = tempfont
        End If
    End Sub
    ''' <summary>
    ''' The page header font is also read only in EndDoc.
    ''' </summary>
    Public Sub SetPageHeaderFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim tempfont As Font
        tempfont = SetFont(fontname, fontsize, fontstyle)
        If tempfont Is Nothing Then
            Exit Sub
        Else
            myheaderfont = tempfont
        End If
    End Sub
    ''' <summary>
    ''' Creates a new Margins object. The open document uses the margins captured at NewDoc, so call
    ''' this before NewDoc for it to take effect on the next document.
    ''' </summary>
    Public Sub SetPaperMargins(ByVal leftmargin As Integer, ByVal rightmargin As Integer, ByVal topmargin As Integer, ByVal bottommargin As Integer)
        mypapermargin = New Printing.Margins(leftmargin, rightmargin, topmargin, bottommargin)
    End Sub
    <Description("设置打印纸张类型")> _
    Public Property PaperKind() As Printing.PaperKind
        Get
            Return mypaperkind
        End Get
        Set(ByVal value As Printing.PaperKind)
            ' Like the margins, the paper kind is captured at NewDoc. Setting it between NewDoc
            ' and EndDoc does not change the current document.
            mypaperkind = value
        End Set
    End Property
    <Description("设置要打印的文档的名称,该名称将显示在打印任务中")> _
    Public Property DocuMentName() As String
        Get
            Return mydocumentname
        End Get
        Set(ByVal value As String)
            ' Read in EndDoc, so the last value before EndDoc names the print job.
            mydocumentname = value
        End Set
    End Property
    <Description("在横向跨页打印DataGridView表格时,每页都要重复打印的左边固定列的列数,仅当PrintType属性为跨页打印MulPagesPrint时才有效")> _
    Public Property FixedCols() As Integer
        Get
            Return myfixedcols
        End Get
        Set(ByVal value As Integer)
            ' Negative counts are stored as 0. Zero is kept as given.
            If value <= 0 Then
                value = 0
            End If
            myfixedcols = value
        End Set
    End Property
    <Description("在以多栏形式打印DataGridView的情况下,最后一页的打印方式,为TRUE表示最后一页先打印满各栏上边的内容,为FALSE表示先打印满左边栏的内容,仅当PrintType属性为多栏打印MulColsPrint时才有效")> _
    Public Property LastPageMode() As Boolean
        Get
            Return mylastpagemode
        End Get
        Set(ByVal value As Boolean)
            mylastpagemode = value
        End Set
    End Property
    <Description("指定栏间距(以1/100厘米为单位),仅当PrintType属性为多栏打印MulColsPrint时才有效")> _
    Public Property ColumnSpace() As Single
        Get
            Return mycolumnspace
        End Get
        Set(ByVal value As Single)
            mycolumnspace = value
        End Set
    End Property
    <Description("指定每页要打印的栏数,仅当PrintType属性为多栏打印MulColsPrint时才有效")> _
    Public Property Columns() As Integer
        Get
            Return mycolumns
        End Get
        Set(ByVal value As Integer)
            ' Zero or negative column counts are stored as 1, so there is always at least one
            ' column.
            If value <= 0 Then
                value = 1
            End If
            mycolumns = value
        End Set
    End Property
    <Description("以工资条形式打印时,为零值和空值的列是否要打印,TRUE表示打印,FALSE表示不打印,仅对PrintType属性为工资条形式打印GZTPrint有效")> _
    Public Property PrintZero() As Boolean
        Get
            Return myprintzero
        End Get
        Set(ByVal value As Boolean)
            myprintzero = value
        End Set
    End Property
    <Description("以工资条形式打印时,每项工资条之间的行间距(以1/100厘米为单),仅对PrintType属性为工资条形式打印GZTPrint时有效")> _
    Public Property LineSpace() As Single
        Get
            Return mylinespace
        End Get
        Set(ByVal value As Single)
            mylinespace = value
        End Set
    End Property
    <Description("打印的表格边框样式,用4位数字表示(如1111,1221),分别代表左、上、右、下4条边框的宽度,0000表示无边框")> _
    Public Property Border() As String
        Get
            Return myborder
        End Get
        Set(ByVal value As String)
            ' A value is kept only if it is exactly four characters long and IsNumeric accepts it.
            ' "1221" is kept, while "12a4" or "111" reset the field to "1111".
            If value.Length <> 4 Then
                myborder = "1111"
            ElseIf Not IsNumeric(value) Then
                myborder = "1111"
            Else
                myborder = value
            End If
        End Set
    End Property
    <Description("如果表格无法在一页中打印完,是否每一页都重复打印标题(包括主标题.小标题等)")> _
    Public Property PrintTitlePerPage() As Boolean
        Get
            Return myreppagetitle
        End Get
        Set(ByVal value As Boolean)
            myreppagetitle = value
        End Set
    End Property
    <Description("如果表格单元格的内容太多而单元格太小时,程序会自动缩小字号打印,此处指定所能缩小到的最小字号")> _
    Public Property MinFontSize() As Single
        Get
            Return myminfontsize
        End Get
        Set(ByVal value As Single)
            ' Negative sizes are stored as 0.
            If value <= 0 Then
                value = 0
            End If
            myminfontsize = value
        End Set
    End Property
    <Description("打印纸张方向,为TRUE表示横向打印,为FALSE表示纵向打印")> _
    Public Property PaperLandscape() As Boolean
        Get
            Return myPaperLandscape
        End Get
        Set(ByVal value As Boolean)
            ' Captured into sourcepaperlandscape at NewDoc, so set it before NewDoc.
            myPaperLandscape = value
        End Set
    End Property
    <Description("要打印表格时显示的主标题内容")> _
    Public Property MainTitle() As String
        Get
            Return ztitle
        End Get
        Set(ByVal value As String)
            ' PrintTableFa uses a non-empty MainTitle in place of the title it gets back from the
            ' HTML parser. An empty value or Nothing keeps the parsed title.
            ztitle = value
        End Set
    End Property
    <Description("打印表格时的显示的辅标题(小标题)内容")> _
    Public Property SubTitle() As String
        Get
            Return ftitle
        End Get
        Set(ByVal value As String)
            ' Copied into each table snapshot, so every table printed while it is set carries the
            ' same subtitle.
            ftitle = value
        End Set
    End Property
    Public Sub SetMainTitleFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim tempfont As Font
        tempfont = SetFont(fontname, fontsize, fontstyle)
        If tempfont Is Nothing Then
            Exit Sub
        Else
            ztitlefont = tempfont
        End If
    End Sub
    Public Sub SetSubTitleFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim tempfont As Font
        tempfont = SetFont(fontname, fontsize, fontstyle)
        If tempfont Is Nothing Then
            Exit Sub
        Else
            ftitlefont = tempfont
        End If
    End Sub
    <Description("打印的DatagridView表格在页面中的水平对齐方式,分别用0,1,2表示左中右对齐")> _
    Public Property Alignment() As StringAlignment
        Get
            Return bgalignment
        End Get
        Set(ByVal value As StringAlignment)
            ' Stored without range checks. It is copied into each table snapshot as
            ' tempbgalignment.
            bgalignment = value
        End Set
    End Property
    <Description("打印的DataGridView表格是否自动调整为适合纸张宽度")> _
    Public Property ZoomToPaperWidth() As Boolean
        Get
            Return myzoomtopaperwidth
        End Get
        Set(ByVal value As Boolean)
            ' SaveCS and RestoreCS go through this property rather than the field; the setter only
            ' assigns, so the effect is the same.
            myzoomtopaperwidth = value
        End Set
    End Property
    <Description("打印的DataGridView表格是否自动调整行高(对于分栏打印的其他打印方式则只有在ZoomToPaperWidth为TRUE时才有效,对多栏打印总有效(建议设置为TRUE))")> _
    Public Property AutoResizeRowHeight() As Boolean
        Get
            Return myautoresizerowheight
        End Get
        Set(ByVal value As Boolean)
            myautoresizerowheight = value
        End Set
    End Property
    Public Sub SetTableColumnFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        ' Blank arguments are filled from the current font: an empty name, a size of 0 or less, or
        ' a style below 0 each take the existing value. SetTableColumnFont("", 14, -1) therefore
        ' keeps the name and style and changes only the size.
        If mytablecolumnfont Is Nothing Then
            Exit Sub
        Else
            If fontname = "" Then fontname = mytablecolumnfont.Name
            If fontsize <= 0 Then fontsize = mytablecolumnfont.Size
            If fontstyle < 0 Then fontstyle = mytablecolumnfont.Style
        End If
        Dim tempfont As Font
        tempfont = SetFont(fontname, fontsize, fontstyle)
        If tempfont Is Nothing Then
            Exit Sub
        Else
            mytablecolumnfont = tempfont
        End If
    End Sub
    Public Sub SetTableTextFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        ' Uses the same fill-from-current rule as SetTableColumnFont, applied to the body-cell
        ' font.
        If mytabletextfont Is Nothing Then
            Exit Sub
        Else
            If fontname = "" Then fontname = mytabletextfont.Name
            If fontsize <= 0 Then fontsize = mytabletextfont.Size
            If fontstyle < 0 Then fontstyle = mytabletextfont.Style
        End If
        Dim tempfont As Font
        tempfont = SetFont(fontname, fontsize, fontstyle)
        If tempfont Is Nothing Then
            Exit Sub
        Else
            mytabletextfont = tempfont
        End If
    End Sub
    ''' <summary>
    ''' The header foreground color is applied by PrintTableFa only when IsUseTableStyle is False
    ''' and the color's ToArgb is not 0.
    ''' </summary>
    Public Sub SetTableColumnForeColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            mytablecolumnforecolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try
    End Sub
    Public Sub SetTableColumnBackColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            mytablecolumnbackcolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try
    End Sub
    Public Sub SetTableTextForeColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            mytabletextforecolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The body background color defaults to opaque white, so its ToArgb is not 0 and PrintTableFa
    ''' applies it unless IsUseTableStyle is True.
    ''' </summary>
    Public Sub SetTableTextBackColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            mytabletextbackcolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try
    End Sub
    Public Sub SetAlternatingRowsForeColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            myalterforecolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Until this is called, the alternating back color has ToArgb 0 and is skipped. After a
    ''' successful call it is always opaque and therefore applied.
    ''' </summary>
    Public Sub SetAlternatingRowsBackColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            myalterbackcolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The numeric values matter: PrintType stores them as Integers, and myprinttype defaults to 1,
    ''' which is GeneralPrint.
    ''' </summary>
    Public Enum mytype
        GeneralPrint = 1
        MulColsPrint = 2
        MulPagesPrint = 3
        GZTPrint = 4
    End Enum

''以下是会使用到的所有子过程及函数的定义
    Public Sub NewDoc()
        ' Disposing a preview left from an earlier document is wrapped in Try, so NewDoc continues
        ' when no preview exists yet.
        Try
            WebPreview.Dispose()
        Catch ex As Exception

        End Try
        Try
            ' Both arrays are cleared before the ReDim below, which drops the previous document's
            ' commands and table grids.
            myprintstring = Nothing
        Catch ex As Exception

        End Try
        Try
            myprinttable = Nothing
        Catch ex As Exception

        End Try
        
        ' The page setup is captured here so that later property changes cannot alter this
        ' document's paper; EndDoc reads only these captured values.
        sourcepaperkind = mypaperkind
        sourcepapermargin = mypapermargin
        sourcepaperlandscape = myPaperLandscape
        Me.cmdcount = 0
        Me.tablecount = 0
        ' ReDim with upper bound 0 leaves each array with exactly one slot. MyWrite and
        ' PrintTableFa grow them as commands and tables arrive.
        ReDim myprintstring(Me.cmdcount)
        ReDim myprinttable(Me.cmdcount)

        ' SaveCS runs before the document is marked as started, so EndDoc's RestoreCS can revert
        ' every property changed between NewDoc and EndDoc. Per-document settings are therefore
        ' temporary.
        Me.SaveCS()
        myisstart = True
    End Sub
    Public Sub EndDoc()
        ' Without a preceding NewDoc, EndDoc does nothing.
        If Me.MyCheck = False Then Exit Sub
        ' A new preview form is built for every document, and the old one is not reused.
        WebPreview = New WebPrintShow() '防止反复打印时多次使用后两个窗体出错
        WebPreview.Visible = False
        WebPreview.Text = Me.WindowTitle
        WebPreview.myp.DocumentName = mydocumentname
        WebPreview.thepaperkind = Me.sourcepaperkind
        WebPreview.mypapername = Me.PaperName
        WebPreview.mypapermargin = Me.sourcepapermargin
        WebPreview.myispaperlandscape = Me.sourcepaperlandscape
        WebPreview.myp.ShapeDepth = myshapedepth
        WebPreview.myp.WaterMarkColor = mywatermarkcolor
        WebPreview.myp.WaterMarkFont = mywatermarkfont
        WebPreview.myp.WaterMarkLandscape = mywatermarklandscape
        WebPreview.myp.WaterMarkOpacity = mywatermarkopacity
        WebPreview.myp.WaterMarkText = mywatermarktext
        ' The page header and footer texts, fonts and colors are taken as they stand now, at
        ' EndDoc, not as they were at NewDoc.
        WebPreview.pagel = mypagel
        WebPreview.pagem = mypagem
        WebPreview.pager = mypager
        WebPreview.pageleft = mypageleft
        WebPreview.pagemiddle = mypagemiddle
        WebPreview.pageright = mypageright
        WebPreview.footercolor = myfootercolor
        WebPreview.footerfont = myfooterfont
        WebPreview.headerfont = myheaderfont
        WebPreview.headercolor = myheadercolor
        WebPreview.myp.IsUseAPIprintDialog = myisuseAPIprintDialog
        Try
            ' In immediate mode the preview stays hidden and its myp is told to print without
            ' preview, showing a printer dialog only if IsImmediatePrintShowPrintDialog is True.
            If Me.myisimmediateprint = True Then '立即打印不预览
                WebPreview.myp.IsImmediatePrintNotPreview = True
                WebPreview.myp.IsImmediatePrintNotPreviewShowPrintDialog = myisimmediateprintShowPrintDialog
                WebPreview.Visible = False
                WebPreview.myp.InvalidatePreview()
            Else
                WebPreview.myp.IsImmediatePrintNotPreview = False
                WebPreview.myp.InvalidatePreview()
                ' ShowDialog blocks until the preview is closed. The restore and dispose steps
                ' below therefore run only after the user closes it.
                WebPreview.WindowState = FormWindowState.Maximized
                WebPreview.ShowDialog()
            End If

        Catch ex As Exception

        End Try
        ' Any exception from printing or previewing is swallowed above so that these steps still
        ' run. The flag is cleared, properties revert to their NewDoc values and the preview is
        ' released.
        myisstart = False
        Me.RestoreCS()
        WebPreview.Dispose()
        
    End Sub
    ''' <summary>
    ''' Any single margin at -1 or below makes all four count as default. (0, 0, 0, 0) returns
    ''' False, so zero margins are treated as explicit values.
    ''' </summary>
    Private Function IsMarginDefault(ByVal lmargin As Single, ByVal rmargin As Single, ByVal tmargin As Single, ByVal bmargin As Single) As Boolean
        '检查边距是否有一个是-1(即默认边距,边距要四个都给出才使用,本函数用于返回边距是否是默认边距),默认值为-1(小于0的值都行)
        If lmargin <= -1 Or rmargin <= -1 Or tmargin <= -1 Or bmargin <= -1 Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Records one page-break command whose tag encodes which of paper kind, orientation and
    ''' margins were given. Orientation is written as "1" only when the argument is 1; every other
    ''' value, -1 included, becomes "0". The tag, not the value, is what tells "not given" apart
    ''' from portrait. Example: NewPage(9, 1) has a given kind, a given orientation and default
    ''' margins, and records "newpage8" with "9", "1" and four "-1" margins.
    ''' </summary>
    Public Sub NewPage(Optional ByVal thepaperkind As Integer = -1, Optional ByVal thepaperlandscape As Integer = -1, Optional ByVal theleftmargin As Single = -1, Optional ByVal therightmargin As Single = -1, Optional ByVal thetopmargin As Single = -1, Optional ByVal thebottommargin As Single = -1)
        If Me.MyCheck = False Then Exit Sub
        Dim ismarginskip As Boolean
        If thepaperkind = -1 And thepaperlandscape = -1 And theleftmargin = -1 And therightmargin = -1 And thetopmargin = -1 And thebottommargin = -1 Then
            ismarginskip = True '指定了默认边距
        Else
            ismarginskip = True
        End If
        If ismarginskip = True Then
            ' Tag table. With kind -1 and orientation -1, default margins give "newpage2" and
            ' explicit margins give "newpage3". With kind -1 and orientation given, the results
            ' are "newpage4" and "newpage5". With kind given and orientation -1 they are
            ' "newpage6" and "newpage7". With both given they are "newpage8" and "newpage9".
            If thepaperkind = -1 Then
                '纸张类型未知,
                If thepaperlandscape = -1 Then
                    If Me.IsMarginDefault(theleftmargin, therightmargin, thetopmargin, thebottommargin) = True Then
                        ' Nothing was specified, so the command carries only its tag and its other
                        ' slots stay "".
                        Me.MyWrite("newpage2")
                    Else
                        Me.MyWrite("newpage3", thepaperkind, IIf(thepaperlandscape = 1, "1", "0"), theleftmargin, therightmargin, thetopmargin, thebottommargin)
                    End If
                Else
                    If Me.IsMarginDefault(theleftmargin, therightmargin, thetopmargin, thebottommargin) = True Then
                        Me.MyWrite("newpage4", thepaperkind, IIf(thepaperlandscape = 1, "1", "0"), theleftmargin, therightmargin, thetopmargin, thebottommargin)
                    Else
                        Me.MyWrite("newpage5", thepaperkind, IIf(thepaperlandscape = 1, "1", "0"), theleftmargin, therightmargin, thetopmargin, thebottommargin)
                    End If
                End If
            Else
                '纸张类型已知
                If thepaperlandscape = -1 Then
                    If Me.IsMarginDefault(theleftmargin, therightmargin, thetopmargin, thebottommargin) = True Then
                        Me.MyWrite("newpage6", thepaperkind, IIf(thepaperlandscape = 1, "1", "0"), theleftmargin, therightmargin, thetopmargin, thebottommargin)
                    Else
                        Me.MyWrite("newpage7", thepaperkind, IIf(thepaperlandscape = 1, "1", "0"), theleftmargin, therightmargin, thetopmargin, thebottommargin)
                    End If
                Else
                    If Me.IsMarginDefault(theleftmargin, therightmargin, thetopmargin, thebottommargin) = True Then
                        Me.MyWrite("newpage8", thepaperkind, IIf(thepaperlandscape = 1, "1", "0"), theleftmargin, therightmargin, thetopmargin, thebottommargin)
                    Else
                        Me.MyWrite("newpage9", thepaperkind, IIf(thepaperlandscape = 1, "1", "0"), theleftmargin, therightmargin, thetopmargin, thebottommargin)
                    End If
                End If
            End If
        Else
            Me.MyWrite("newpage", thepaperkind, IIf(thepaperlandscape = 1, "1", "0"), theleftmargin, therightmargin, thetopmargin, thebottommargin)
        End If
        
    End Sub
    ''' <summary>
    ''' Passes an empty scheme file, which makes PrintTableFa skip the scheme download and set
    ''' IsUseScheme to False.
    ''' </summary>
    Public Sub PrintTable(ByVal tt As String, Optional ByVal tableheaderrows As Integer = 1, Optional ByVal curx As Single = -1, Optional ByVal cury As Single = -1)
        PrintTableFa(tt, "", tableheaderrows, curx, cury)
    End Sub
    ''' <summary>
    ''' Parses the HTML table text into a new DataGridView, applies this control's table formatting,
    ''' and records a "table" command carrying the slot index. It then stores the grid, the optional
    ''' scheme bytes and a snapshot of the current table-related settings in that slot. Unlike the
    ''' drawing methods, it does not call MyCheck.
    ''' </summary>
    Public Sub PrintTableFa(ByVal tt As String, ByVal schemefile As String, Optional ByVal tableheaderrows As Integer = 1, Optional ByVal curx As Single = -1, Optional ByVal cury As Single = -1)
        '保存要打印的DataGridView
        Dim tempdgv As DataGridView
        Dim tempscheme As Byte()
        Dim myweb As WebParmHtml
        Dim tempTreeView As TreeView
        Dim tempstring As String
        ' The progress form is shown and DoEvents is called so the form can paint before parsing
        ' occupies the UI thread.
        Dim myform As New progress2
        myform.Label1.Text = "正在分析要打印的表格，请稍侯……"
        myform.Show()
        Application.DoEvents()
        ' With user add and delete rows turned off, the grid does not append its blank new-row
        ' entry, and its rows match the parsed data.
        tempdgv = New DataGridView   '保存要打印的表格
        tempdgv.AllowUserToAddRows = False
        tempdgv.AllowUserToDeleteRows = False
        Application.DoEvents()
        myweb = New WebParmHtml(myusetablestyle)
        tempTreeView = Nothing
        ' The parser's return value becomes the table title unless MainTitle overrides it below.
        tempstring = myweb.ParaseHTML(tt, tempdgv, tempTreeView, tableheaderrows)
        myform.Close()
        myform.Dispose()
        If Me.MainTitle & "" <> "" Then '表格的标题只用于这个表格
            tempstring = Me.MainTitle
        End If
        ' The formatting overrides run only when IsUseTableStyle is False. Each color is applied
        ' only when its ToArgb is not 0. By default the header and body colors are opaque and
        ' applied, while the alternating-row colors are transparent and skipped.
        If Me.myusetablestyle = False Then
            If Me.mytablecolumnfont Is Nothing Then

            Else
                Try
                    tempdgv.ColumnHeadersDefaultCellStyle.Font = mytablecolumnfont
                Catch ex As Exception

                End Try
            End If
            If mytablecolumnforecolor.ToArgb <> 0 Then
                Try
                    tempdgv.ColumnHeadersDefaultCellStyle.ForeColor = mytablecolumnforecolor
                Catch ex As Exception

                End Try
            End If
            If Me.mytablecolumnbackcolor.ToArgb <> 0 Then
                Try
                    tempdgv.ColumnHeadersDefaultCellStyle.BackColor = mytablecolumnbackcolor
                Catch ex As Exception

                End Try
            End If
            If Me.mytabletextfont Is Nothing Then
            Else
                Try
                    tempdgv.DefaultCellStyle.Font = mytabletextfont
                Catch ex As Exception

                End Try
            End If
            If Me.mytabletextforecolor.ToArgb <> 0 Then
                Try
                    tempdgv.DefaultCellStyle.ForeColor = mytabletextforecolor
                Catch ex As Exception

                End Try
            End If
            If Me.mytabletextbackcolor.ToArgb <> 0 Then
                Try
                    tempdgv.DefaultCellStyle.BackColor = mytabletextbackcolor
                Catch ex As Exception

                End Try
            End If
            If Me.myalterforecolor.ToArgb <> 0 Then
                Try
                    tempdgv.AlternatingRowsDefaultCellStyle.ForeColor = myalterforecolor
                Catch ex As Exception

                End Try
            End If
            If Me.myalterbackcolor.ToArgb <> 0 Then
                Try
                    tempdgv.AlternatingRowsDefaultCellStyle.BackColor = myalterbackcolor
                Catch ex As Exception

                End Try
            End If
            If Me.mygridcolor.ToArgb <> 0 Then
                Try
                    tempdgv.GridColor = mygridcolor
                Catch ex As Exception

                End Try
            End If
        End If
        ' Columns and rows are sized after the fonts are set, so the measured widths and heights
        ' reflect the fonts that will actually print.
        tempdgv.AutoResizeColumns(Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells)
        tempdgv.AutoResizeRows(Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells)
        ' The table array grows by one slot when needed. With tablecount 1 and length 1, ReDim
        ' Preserve to upper bound 1 gives length 2 and keeps slot 0.
        If tablecount >= myprinttable.Length Then
            '重置要保存表格的数组的长度(默认是在开始处设置为只有一个元素)
            ReDim Preserve myprinttable(tablecount)
        End If
        ' The index is recorded as text and the position as curx and cury. The default -1 values
        ' become "-1" through implicit conversion to String.
        Me.MyWrite("table", CStr(tablecount), curx, cury)
        tempscheme = Nothing
        
        ' Trim on the value with "" appended treats Nothing, empty and whitespace-only names alike
        ' and skips the download for all of them.
        If Trim(schemefile & "") <> "" Then
            Dim myform2 As New progress2
            myform2.Label1.Text = "正在下载打印方案文件，请稍侯……"
            myform2.Show()
            Application.DoEvents()
            ' IsUseScheme follows DownLoadFile's Boolean result, so a failed download leaves the
            ' table marked as not using a scheme.
            If DownLoadFile(schemefile, tempscheme) = True Then
                myprinttable(tablecount).IsUseScheme = True
            Else
                myprinttable(tablecount).IsUseScheme = False
            End If
            myform2.Close()
            myform2.Dispose()
        Else
            myprinttable(tablecount).IsUseScheme = False
        End If

        ' The snapshot fixes the settings for this table. Property changes after this call, and
        ' the restore in EndDoc, do not alter a table already queued.
        myprinttable(tablecount).DGV = tempdgv
        myprinttable(tablecount).tempztitle = tempstring
        myprinttable(tablecount).tempftitle = Me.ftitle
        myprinttable(tablecount).tempztitlefont = Me.ztitlefont
        myprinttable(tablecount).tempftitlefont = Me.ftitlefont
        myprinttable(tablecount).tempmyprinttype = Me.myprinttype
        myprinttable(tablecount).tempbgalignment = Me.bgalignment
        myprinttable(tablecount).tempmyzoomtopaperwidth = Me.ZoomToPaperWidth
        myprinttable(tablecount).tempmyautoresizerowheight = Me.myautoresizerowheight
        myprinttable(tablecount).tempmyminfontsize = Me.myminfontsize
        myprinttable(tablecount).tempmyreppagetitle = Me.myreppagetitle
        myprinttable(tablecount).tempmyprintbackcolor = Me.myprintbackcolor
        myprinttable(tablecount).tempmyborder = Me.myborder
        myprinttable(tablecount).tempmylinespace = Me.mylinespace
        myprinttable(tablecount).tempmyprintzero = Me.myprintzero
        myprinttable(tablecount).tempmycolumns = Me.mycolumns
        myprinttable(tablecount).tempmycolumnspace = Me.mycolumnspace
        myprinttable(tablecount).tempmylastpagemode = Me.mylastpagemode
        myprinttable(tablecount).tempmyfixedcols = Me.myfixedcols
        myprinttable(tablecount).tempmytablel = Me.mytablel
        myprinttable(tablecount).tempmytablem = Me.mytablem
        myprinttable(tablecount).tempmytabler = Me.mytabler
        myprinttable(tablecount).tempmytableleft = Me.mytableleft
        myprinttable(tablecount).tempmytablemiddle = Me.mytablemiddle
        myprinttable(tablecount).tempmytableright = Me.mytableright
        myprinttable(tablecount).tempmytopfont = Me.mytopfont
        myprinttable(tablecount).tempmybottomfont = Me.mybottomfont
        myprinttable(tablecount).tempmydefaultcolor = Me.mydefaultcolor
        myprinttable(tablecount).tempmytitletextstyle = Me.mytitletextstyle
        myprinttable(tablecount).tempmysubtitlestyle = Me.mysubtitlestyle
        myprinttable(tablecount).tempmyIsDGVCellValignmentCenter = Me.myIsDGVCellValignmentCenter
        myprinttable(tablecount).tempmyisaddrowid = Me.myisaddrowid
        myprinttable(tablecount).tempmyisgroupnewrowid = Me.myisgroupnewrowid
        myprinttable(tablecount).tempmysumcolumns = mysumcolumns
        myprinttable(tablecount).tempmysumforecolor = mysumforecolor
        myprinttable(tablecount).tempmysumbackcolor = mysumbackcolor
        myprinttable(tablecount).tempmysumfont = mysumfont
        myprinttable(tablecount).tempmysortcolumn = mysortcolumn
        myprinttable(tablecount).tempmysortmode = mysortmode
        myprinttable(tablecount).tempmygroupcolumn = mygroupcolumn
        myprinttable(tablecount).tempmygroupnewpage = mygroupnewpage
        myprinttable(tablecount).tableheader = tempTreeView
        myprinttable(tablecount).schemebyte = tempscheme
        ' The count is incremented last, so the index written in the "table" command above matches
        ' the slot just filled.
        tablecount = tablecount + 1
    End Sub
    Public Sub DrawArc(ByVal x1 As Single, ByVal y1 As Single, ByVal mywidth As Single, ByVal myheight As Single, ByVal linewidth As Single, Optional ByVal startangle As Single = 0, Optional ByVal sweepAngle As Single = 360)
        If Me.MyCheck = False Then Exit Sub
        ' The arc is recorded with the current default color. The default angles 0 and 360 give a
        ' full ellipse inside the given box.
        Me.MyWrite("arc", x1, y1, mywidth, myheight, ConvertColorToString(Me.mydefaultcolor), linewidth, startangle, sweepAngle)
    End Sub
    Public Sub DrawCell(ByVal s As String, Optional ByVal x As Single = -1, Optional ByVal y As Single = -1, Optional ByVal mywidth As Single = 0, Optional ByVal myheight As Single = 0, Optional ByVal myborder As String = "1111", Optional ByVal myHalg As System.Drawing.StringAlignment = Drawing.StringAlignment.Near, Optional ByVal myValg As System.Drawing.StringAlignment = Drawing.StringAlignment.Center, Optional ByVal mulline As Boolean = True, Optional ByVal overflow As Boolean = False, Optional ByVal directrighttoleft As Boolean = False, Optional ByVal directionVertical As Boolean = False, Optional ByVal minfontsize As Single = 0, Optional ByVal textoutstyle As Integer = 0)
        If Me.MyCheck = False Then Exit Sub
        ' This call fills all eighteen MyWrite slots, with x and y last, so one more argument
        ' would need a new slot. Alignments are stored as their enum numbers, so Near is "0",
        ' Center "1" and Far "2". The default color appears in two positions.
        Me.MyWrite("cell", s, mywidth, myheight, ConvertFontToString(Me.mytextfont), ConvertColorToString(Me.mydefaultcolor), myborder, ConvertColorToString(Me.mydefaultcolor), CStr(CInt(myHalg)), CStr(CInt(myValg)), IIf(mulline = True, "1", "0"), IIf(overflow = True, "1", "0"), IIf(directrighttoleft = True, "1", "0"), IIf(directionVertical = True, "1", "0"), CStr(minfontsize), CStr(textoutstyle), x, y)
    End Sub
    Public Sub DrawMultiCell(ByVal text As String, ByVal x As Single, ByVal y As Single, ByVal number As Long, ByVal mywidth As Single, ByVal myheight As Single, Optional ByVal Hdirection As Boolean = True, Optional ByVal rowcolalignmentleft As Boolean = True, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0, Optional ByVal textoutstyle As Integer = 0)
        If Me.MyCheck = False Then Exit Sub
        ' The count is converted from Long to text. An empty string fills one slot between the
        ' border and the minimum font size so that x and y land in the last two positions.
        Me.MyWrite("mulcell", text, number, IIf(Hdirection = True, "1", "0"), IIf(rowcolalignmentleft = True, "1", "0"), mywidth, myheight, ConvertFontToString(Me.mytextfont), ConvertColorToString(Me.mydefaultcolor), myborder, "", minfontsize, textoutstyle, x, y)
    End Sub
    Public Sub DrawFillRect(ByVal x1 As Single, ByVal y1 As Single, ByVal mywidth As Single, ByVal myheight As Single)
        If Me.MyCheck = False Then Exit Sub
        ' "rect" records a filled rectangle in the default color. The outline variant DrawRect
        ' uses the separate tag "r".
        Me.MyWrite("rect", x1, y1, mywidth, myheight, ConvertColorToString(Me.mydefaultcolor))
    End Sub
    Public Sub DrawLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, Optional ByVal mywidth As Single = 1)
        If Me.MyCheck = False Then Exit Sub
        ' The line is recorded with the default color and width; the pen width defaults to 1.
        Me.MyWrite("line", x1, y1, x2, y2, ConvertColorToString(Me.mydefaultcolor), mywidth)
    End Sub
    Public Sub DrawRect(ByVal x1 As Single, ByVal y1 As Single, ByVal mywidth As Single, ByVal myheight As Single, Optional ByVal linewidth As Single = 1)
        If Me.MyCheck = False Then Exit Sub
        ' Like DrawFillRect, but the tag is "r" and a line width is added after the color.
        Me.MyWrite("r", x1, y1, mywidth, myheight, ConvertColorToString(Me.mydefaultcolor), linewidth)
    End Sub
    Public Sub DrawText(ByVal s As String, Optional ByVal x As Single = -1, Optional ByVal y As Single = -1, Optional ByVal mywidth As Single = 0, Optional ByVal myheight As Single = 0, Optional ByVal myHalg As System.Drawing.StringAlignment = System.Drawing.StringAlignment.Near, Optional ByVal myValg As System.Drawing.StringAlignment = System.Drawing.StringAlignment.Center, Optional ByVal mulline As Boolean = True, Optional ByVal overflow As Boolean = False, Optional ByVal directrighttoleft As Boolean = False, Optional ByVal directionVertical As Boolean = False, Optional ByVal minfontsize As Single = 0, Optional ByVal textoutstyle As Integer = 0)
        If Me.MyCheck = False Then Exit Sub
        ' Same layout as DrawCell without the border and the second color, so x and y fall in
        ' slots fifteen and sixteen.
        Me.MyWrite("text", s, mywidth, myheight, ConvertFontToString(Me.mytextfont), ConvertColorToString(Me.mydefaultcolor), CStr(CInt(myHalg)), CStr(CInt(myValg)), IIf(mulline = True, "1", "0"), IIf(overflow = True, "1", "0"), IIf(directrighttoleft = True, "1", "0"), IIf(directionVertical = True, "1", "0"), CStr(minfontsize), CStr(textoutstyle), x, y)
    End Sub
    Public Sub DrawImage(ByVal myimageaddress As String, Optional ByVal x As Single = -1, Optional ByVal y As Single = -1, Optional ByVal mywidth As Single = 0, Optional ByVal myheight As Single = 0, Optional ByVal autoscaled As Boolean = True, Optional ByVal Halignment As System.Drawing.StringAlignment = System.Drawing.StringAlignment.Center, Optional ByVal Valignment As System.Drawing.StringAlignment = System.Drawing.StringAlignment.Center)
        If Me.MyCheck = False Then Exit Sub
        ' Only the image address is recorded. Nothing is loaded here, so an unreachable image is
        ' not detected at this call.
        Me.MyWrite("drawimage", myimageaddress, x, y, mywidth, myheight, IIf(autoscaled = True, "1", "0"), CStr(CInt(Halignment)), CStr(CInt(Valignment)))
    End Sub
    Public Sub NewRow(ByVal theheight As Single)
        If Me.MyCheck = False Then Exit Sub
        ' The row height is the only value recorded with the "newrow" tag.
        Me.MyWrite("newrow", theheight)
    End Sub

    Public Function SaveReport(ByVal myfilename As String, Optional ByVal isoverrite As Boolean = False) As Boolean
        '网页脚本给的文件只保存在用户的文档文件夹中(相对的文件名从它算起)，落在它之外时不保存
        Dim myfolder As String = IO.Path.GetFullPath(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        ' GetFullPath collapses "." and ".." segments. A name like "..\a.rpt" resolves above the
        ' documents folder, fails the check and returns False. Path.Combine returns a rooted
        ' second argument unchanged, so an absolute path elsewhere fails the same way.
        myfilename = IO.Path.GetFullPath(IO.Path.Combine(myfolder, myfilename))
        If Not myfilename.StartsWith(myfolder, StringComparison.OrdinalIgnoreCase) Then Return False
        ' Saving itself is delegated to the preview's myp. The result is whatever that call
        ' reports.
        Return WebPreview.myp.SaveReport(myfilename, isoverrite)
    End Function

    ''' <summary>
    ''' Every Draw method, NewRow, NewPage and EndDoc begins with this check, so commands issued
    ''' before NewDoc or after EndDoc are not recorded.
    ''' </summary>
    Private Function MyCheck() As Boolean
        '在执行输出打印命令前,应当先调用NewDoc函数初始化打印,命令输出完后,再调用EndDoc结束打印,这个函数用来检测是否先调用了NewDoc
        If myisstart = False Then
            Me.showErrMsg()
            Return False
        End If
        Return True
    End Function
    Private Sub showErrMsg()
    End Sub
    ''' <summary>
    ''' Parses the HTML table into a grid with table styles off and exports it. This does not depend
    ''' on NewDoc or EndDoc. A non-empty thetitle replaces the parsed title, and the export
    ''' routine's Boolean result is returned.
    ''' </summary>
    Public Function ExportGVtoExcel(ByVal tt As String, Optional ByVal thetitle As String = "", Optional ByVal tableheaderrows As Integer = 1, Optional ByVal filename As String = "") As Boolean
        Dim tempdgv As DataGridView
        Dim myweb As WebParmHtml
        Dim tempTreeView As TreeView
        Dim tempstring As String
        Dim myform As New progress2
        myform.Label1.Text = "正在分析要导出数据的表格，请稍侯……"
        myform.Show()
        Application.DoEvents()
        tempdgv = New DataGridView   '保存要打印的表格
        Application.DoEvents()
        myweb = New WebParmHtml(False)
        tempTreeView = Nothing
        tempstring = myweb.ParaseHTML(tt, tempdgv, tempTreeView, tableheaderrows)
        If thetitle & "" = "" Then
        Else
            tempstring = thetitle
        End If
        ' The progress form closes before the export starts, so it is not shown while the export
        ' runs.
        myform.Close()
        myform.Dispose()
        Return DGVtoExcel.DGVToExcel(tempdgv, tempTreeView, tempstring, filename, "", "")
    End Function
    ''' <summary>
    ''' Appends one command record. s1 is the tag and the other slots hold its arguments as text,
    ''' with unused trailing slots left as "". When cmdcount reaches the array length, ReDim
    ''' Preserve to upper bound cmdcount adds exactly one slot. After NewDoc the length is 1, the
    ''' first write fills index 0 and the second grows the array to length 2.
    ''' </summary>
    Private Sub MyWrite(ByVal s1 As String, Optional ByVal s2 As String = "", Optional ByVal s3 As String = "", Optional ByVal s4 As String = "", Optional ByVal s5 As String = "", Optional ByVal s6 As String = "", Optional ByVal s7 As String = "", Optional ByVal s8 As String = "", Optional ByVal s9 As String = "", Optional ByVal s10 As String = "", Optional ByVal s11 As String = "", Optional ByVal s12 As String = "", Optional ByVal s13 As String = "", Optional ByVal s14 As String = "", Optional ByVal s15 As String = "", Optional ByVal s16 As String = "", Optional ByVal s17 As String = "", Optional ByVal s18 As String = "")
        '设置要打印的字符串
        If cmdcount >= myprintstring.Length Then
            '重置要保存所有打印命令的数组的长度(默认是在开始处设置为只有一个元素)
            ReDim Preserve myprintstring(cmdcount)
        End If

        ' Arguments are stored positionally, so each tag depends on the slot order chosen by its
        ' caller.
        myprintstring(cmdcount).cs1 = s1
        myprintstring(cmdcount).cs2 = s2
        myprintstring(cmdcount).cs3 = s3
        myprintstring(cmdcount).cs4 = s4
        myprintstring(cmdcount).cs5 = s5
        myprintstring(cmdcount).cs6 = s6
        myprintstring(cmdcount).cs7 = s7
        myprintstring(cmdcount).cs8 = s8
        myprintstring(cmdcount).cs9 = s9
        myprintstring(cmdcount).cs10 = s10
        myprintstring(cmdcount).cs11 = s11
        myprintstring(cmdcount).cs12 = s12
        myprintstring(cmdcount).cs13 = s13
        myprintstring(cmdcount).cs14 = s14
        myprintstring(cmdcount).cs15 = s15
        myprintstring(cmdcount).cs16 = s16
        myprintstring(cmdcount).cs17 = s17
        myprintstring(cmdcount).cs18 = s18
        ' The count is incremented only after all eighteen slots are written, so it always points
        ' at the next empty record.
        cmdcount = cmdcount + 1
    End Sub
    ''' <summary>
    ''' Copies every per-document property into its temp twin so RestoreCS can put it back at
    ''' EndDoc. The paper name and the API-dialog flag are not included and persist.
    ''' </summary>
    Private Sub SaveCS()
        tempmyPaperLandscape = myPaperLandscape
        tempztitle = ztitle
        tempftitle = ftitle
        tempztitlefont = ztitlefont
        tempftitlefont = ftitlefont
        tempmyprinttype = myprinttype
        tempbgalignment = bgalignment
        tempmyzoomtopaperwidth = ZoomToPaperWidth
        tempmyautoresizerowheight = myautoresizerowheight
        tempmyminfontsize = myminfontsize
        tempmyreppagetitle = myreppagetitle
        tempmyprintbackcolor = myprintbackcolor
        tempmyborder = myborder
        tempmylinespace = mylinespace
        tempmyprintzero = myprintzero
        tempmycolumns = mycolumns
        tempmycolumnspace = mycolumnspace
        tempmylastpagemode = mylastpagemode
        tempmyfixedcols = myfixedcols
        tempmydocumentname = mydocumentname
        tempmypaperkind = mypaperkind
        tempmypapermargin = mypapermargin
        tempmypagemiddle = mypagemiddle
        tempmypagel = mypagel
        tempmypagem = mypagem
        tempmypager = mypager
        tempmypageleft = mypageleft
        tempmypageright = mypageright
        tempmytablel = mytablel
        tempmytablem = mytablem
        tempmytabler = mytabler
        tempmytableleft = mytableleft
        tempmytablemiddle = mytablemiddle
        tempmytableright = mytableright
        tempmyfooterfont = myfooterfont
        tempmyheaderfont = myheaderfont
        tempmytopfont = mytopfont
        tempmybottomfont = mybottomfont
        tempmyfootercolor = myfootercolor
        tempmyheadercolor = myheadercolor
        tempmydefaultcolor = mydefaultcolor
        tempmygridcolor = mygridcolor
        tempmywatermarktext = mywatermarktext
        tempmywatermarkfont = mywatermarkfont
        tempmywatermarkopacity = mywatermarkopacity
        tempmywatermarklandscape = mywatermarklandscape
        tempmywatermarkcolor = mywatermarkcolor
        tempmyshapedepth = myshapedepth
        tempmytitletextstyle = mytitletextstyle
        tempmysubtitlestyle = mysubtitlestyle
        tempmywindowTitle = mywindowTitle
        tempmyIsDGVCellValignmentCenter = myIsDGVCellValignmentCenter
        tempmyisaddrowid = myisaddrowid
        tempmyisgroupnewrowid = myisgroupnewrowid
        tempmysumcolumns = mysumcolumns
        tempmysumforecolor = mysumforecolor
        tempmysumbackcolor = mysumbackcolor
        tempmysumfont = mysumfont
        tempmysortcolumn = mysortcolumn
        tempmysortmode = mysortmode
        tempmygroupcolumn = mygroupcolumn
        tempmygroupnewpage = mygroupnewpage

        tempmytablecolumnfont = mytablecolumnfont
        tempmytabletextfont = mytabletextfont
        tempmytablecolumnforecolor = mytablecolumnforecolor
        tempmytabletextforecolor = mytabletextforecolor
        tempmytablecolumnbackcolor = mytablecolumnbackcolor
        tempmytabletextbackcolor = mytabletextbackcolor
        tempmyalterforecolor = myalterforecolor
        tempmyalterbackcolor = myalterbackcolor
        tempmyusetablestyle = myusetablestyle
        tempmytextfont = mytextfont
        tempmyisimmediateprint = myisimmediateprint
        tempmyisimmediateprintShowPrintDialog = myisimmediateprintShowPrintDialog
    End Sub
    ''' <summary>
    ''' Mirror of SaveCS in the same order. ZoomToPaperWidth goes through its property setter, which
    ''' only assigns the field.
    ''' </summary>
    Private Sub RestoreCS()
        '由临时变量中回复属性原来的值
        myPaperLandscape = tempmyPaperLandscape
        ztitle = tempztitle
        ftitle = tempftitle
        ztitlefont = tempztitlefont
        ftitlefont = tempftitlefont
        myprinttype = tempmyprinttype
        bgalignment = tempbgalignment
        ZoomToPaperWidth = tempmyzoomtopaperwidth
        myautoresizerowheight = tempmyautoresizerowheight
        myminfontsize = tempmyminfontsize
        myreppagetitle = tempmyreppagetitle
        myprintbackcolor = tempmyprintbackcolor
        myborder = tempmyborder
        mylinespace = tempmylinespace
        myprintzero = tempmyprintzero
        mycolumns = tempmycolumns
        mycolumnspace = tempmycolumnspace
        mylastpagemode = tempmylastpagemode
        myfixedcols = tempmyfixedcols
        mydocumentname = tempmydocumentname
        mypaperkind = tempmypaperkind
        mypapermargin = tempmypapermargin
        mypagemiddle = tempmypagemiddle
        mypagel = tempmypagel
        mypagem = tempmypagem
        mypager = tempmypager
        mypageleft = tempmypageleft
        mypageright = tempmypageright
        mytablel = tempmytablel
        mytablem = tempmytablem
        mytabler = tempmytabler
        mytableleft = tempmytableleft
        mytablemiddle = tempmytablemiddle
        mytableright = tempmytableright
        myfooterfont = tempmyfooterfont
        myheaderfont = tempmyheaderfont
        mytopfont = tempmytopfont
        mybottomfont = tempmybottomfont
        myfootercolor = tempmyfootercolor
        myheadercolor = tempmyheadercolor
        mydefaultcolor = tempmydefaultcolor
        mygridcolor = tempmygridcolor
        mywatermarktext = tempmywatermarktext
        mywatermarkfont = tempmywatermarkfont
        mywatermarkopacity = tempmywatermarkopacity
        mywatermarklandscape = tempmywatermarklandscape
        mywatermarkcolor = tempmywatermarkcolor
        myshapedepth = tempmyshapedepth
        mytitletextstyle = tempmytitletextstyle
        mysubtitlestyle = tempmysubtitlestyle
        mywindowTitle = tempmywindowTitle
        myIsDGVCellValignmentCenter = tempmyIsDGVCellValignmentCenter
        myisaddrowid = tempmyisaddrowid
        myisgroupnewrowid = tempmyisgroupnewrowid
        mysumcolumns = tempmysumcolumns
        mysumforecolor = tempmysumforecolor
        mysumbackcolor = tempmysumbackcolor
        mysumfont = tempmysumfont
        mysortcolumn = tempmysortcolumn
        mysortmode = tempmysortmode
        mygroupcolumn = tempmygroupcolumn
        mygroupnewpage = tempmygroupnewpage

        mytablecolumnfont = tempmytablecolumnfont
        mytabletextfont = tempmytabletextfont
        mytablecolumnforecolor = tempmytablecolumnforecolor
        mytabletextforecolor = tempmytabletextforecolor
        mytablecolumnbackcolor = tempmytablecolumnbackcolor
        mytabletextbackcolor = tempmytabletextbackcolor
        myalterforecolor = tempmyalterforecolor
        myalterbackcolor = tempmyalterbackcolor
        myusetablestyle = tempmyusetablestyle
        mytextfont = tempmytextfont
        myisimmediateprint = tempmyisimmediateprint
        myisimmediateprintShowPrintDialog = tempmyisimmediateprintShowPrintDialog
    End Sub
    ''' <summary>
    ''' Forwards the paper name and size to Module1.CreatePaper. The paper's later use depends on
    ''' PaperName and PaperKind.
    ''' </summary>
    Public Sub CreatePaper(ByVal papername As String, ByVal width As Integer, ByVal height As Integer) '创建自定义纸张
        Module1.CreatePaper("", papername, width, height)
    End Sub
    ''' <summary>
    ''' Forwards to Module1.IsValidPaper with the same empty first argument as CreatePaper.
    ''' </summary>
    Public Function IsValidPaper(ByVal papername As String) As Boolean '判断纸张是否已经创建好了
        Return Module1.IsValidPaper("", papername)
    End Function

End Class
