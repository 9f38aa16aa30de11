' Exposes an ASP.NET web control whose fields hold print and layout settings for one GridView. The
' control does no printing on the server: Print and ExportDGVToExcel turn the grid and the
' settings into text and register a VBScript startup block on the hosting Page. In the page, that
' block creates the COM object registered as Vbprinter.WebGVPrintClient and hands it the text.
' Each Print overload funnels into the four-argument Print, and each export overload into the
' six-argument ExportDGVToExcel. Settings and SetPageBackGroundImage take effect only if applied
' before Print reads the fields.
Imports System.Drawing.Printing
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.ComponentModel



''' <summary>
''' The control renders nothing but its Text; all printing and export output comes from startup
''' scripts registered by its methods. Only Text is kept in ViewState, so every other setting lives
''' in plain fields. Those fields return to their initializers on each request unless they are set
''' again in code or declared in markup.
''' </summary>
<DefaultProperty("Text"), _
ToolboxData("<{0}:WebGVPrintServer runat=server></{0}:WebGVPrintServer>"), _
ToolboxBitmap("H:\自编程序\VB2008\VB2008打印控件\VB打印控件\print2.ico"), _
Description("适合网页中打印单个GridView表格的网页服务器组件（具有运行时丰富的打印参数设置界面）")> _
Public Class WebGVPrintServer
    Inherits WebControl
    ''' <summary>
    ''' Print sends the print type as its integer value, so MulPagesPrint goes out as "3" and
    ''' GZTPrint as "4".
    ''' </summary>
    Enum mytype As Integer
        GeneralPrint = 1    '普通表格打印
        MulColsPrint = 2    '多栏打印
        MulPagesPrint = 3    '跨页打印
        GZTPrint = 4        '工资条样式打印
    End Enum
    Private myPaperLandscape As Boolean = False '纸张方向,TRUE表示横向打印,FALSE表示纵向打印属性
    Private ztitle As String = "表格主标题" '主标题
    Private ftitle As String = "" '辅标题(小标题)内容
    Private ztitlefont As Font = New Font("黑体", 16, FontStyle.Bold) '主标题字体设置信息
    Private ftitlefont As Font = New Font("宋体", 12) '辅标题字体设置信息
    ''' <summary>
    ''' Held as Integer although PrintType exposes it as mytype; the property converts in both
    ''' directions, and Print sends the integer through CStr.
    ''' </summary>
    Private myprinttype As Integer = mytype.GeneralPrint   '打印类型
    ''' <summary>
    ''' Print sends this with CStr, which yields the enum's number: Near is "0", Center "1" and Far
    ''' "2".
    ''' </summary>
    Private bgalignment As StringAlignment = StringAlignment.Center '打印输出 调用函数中参数bgalign
    Private myzoomtopaperwidth As Boolean = True '是否自动缩放,宽度适合纸张宽度
    Private myautoresizerowheight As Boolean = True '是否自动调整行高
    Private myminfontsize As Single = 6 '如果纸张不够宽时，可自动缩小字号打印，此处设置所允许的最小字号
    Private myreppagetitle As Boolean = True '是否每一页都重复打印标题(包括主标题.小标题等)
    Private myprintbackcolor As Boolean = True '是否打印表格的背景颜色
    ''' <summary>
    ''' The Border setter lets through only four-character numeric text, which is why Print appends
    ''' this field without escaping.
    ''' </summary>
    Private myborder As String = "1111" '打印的表格边框样式,用4位数字表示(如1111,1221),分别代表左、上、右、下4条边框的宽度
    Private mylinespace As Single = 50 '每个工资条之间的间距(1/100厘米)
    Private myprintzero As Boolean = False '为零值的单元者数据是否要打印
    ''' <summary>
    ''' The Columns setter keeps this at 1 or more.
    ''' </summary>
    Private mycolumns As Integer = 2 '每页所打印的栏数
    Private mycolumnspace As Single = 50 '每两栏打印之间的栏间距
    Private mylastpagemode As Boolean = True '在以多栏形式打印GridView的情况下,最后一页的打印方式,为TRUE表示最后一页先打印满各栏上边的内容,为FALSE表示先打印满左边栏的内容
    ''' <summary>
    ''' The FixedCols setter keeps this at 0 or more.
    ''' </summary>
    Private myfixedcols As Integer = 1 '在横向跨页打印GridView表格时,每页都要重复打印的左边固定列的列数
    Private mydocumentname As String = "〖李明〗设计的VB打印控件，联系邮箱：【liming@mail.example】" '要打印的文档名称，预留为以后用
    Private mypaperkind As PaperKind = PaperKind.A4 '打印纸张类型
    ''' <summary>
    ''' In the 1/100 cm unit named by PaperMargins' description, 254 on each side is 2.54 cm.
    ''' PaperMargins copies values in and out of this object and never hands it out.
    ''' </summary>
    Private mypapermargin As Margins = New Margins(254, 254, 254, 254) '打印页面边距
    Private myautoformat As Boolean = True '是否对表格的行高与列宽进行调整，自动调整的过程是，先调整列宽，再调整为单行高
    Private mypagel As String '页面页眉显示信息(左)
    Private mypagem As String '页面页眉显示信息(中)
    Private mypager As String '页面页眉显示信息(右)
    Private mypageleft As String '页面页脚显示信息(左)
    Private mypagemiddle As String = "共[总页数]页 第[页码]页" '页面页脚显示信息(中)
    Private mypageright As String '页面页脚显示信息(右)
    Private mytablel As String '表格页眉显示信息(左)
    Private mytablem As String '表格页眉显示信息(中)
    Private mytabler As String '表格页眉显示信息(右)
    Private mytableleft As String '表格页脚显示信息(左)
    Private mytablemiddle As String '表格页脚显示信息(中)
    Private mytableright As String '表格页脚显示信息(右)
    Private myfooterfont As Font = New Font("华文行楷", 9) '页面页脚字体信息
    Private myheaderfont As Font = New Font("华文行楷", 9) '页面页眉字体信息
    Private mytopfont As Font = New Font("宋体", 10) '表格页眉字体信息
    Private mybottomfont As Font = New Font("宋体", 10) '表格页脚字体信息
    Private myfootercolor As Color = Color.Black '页面页脚颜色信息
    Private myheadercolor As Color = Color.Black '页面页眉颜色信息
    Private mydefaultcolor As Color = Color.Black '默认颜色
    Private mygridcolor As Color = Color.Black '表格线颜色
    Private mywatermarktext As String = "" '水印文字
    Private mywatermarkfont As Font = New Font("华文行楷", 80, FontStyle.Bold) '水印文字字体大小
    Private mywatermarkopacity As Byte = 128 '透明度,0表示完全不透明
    Private mywatermarklandscape As Boolean = True '水印文字是横着的还是竖着的
    Private mywatermarkcolor As Color = Color.Red '水印文字姻制颜色
    Private myshapedepth As Integer = 18 '特效文字深度(1/100厘米)
    ''' <summary>
    ''' No initializer, so the field starts at 0; TitleTextStyle keeps later values within 0 to 6.
    ''' </summary>
    Private mytitletextstyle As Integer '表格主标题文字的打印样式(为0到6,代表6种不同的文字打印方式)，并不是所有的父类函数都支援6种打印方式，默认为0
    Private mysubtitlestyle As Integer '表格副标题文字的打印样式(为0到6,代表6种不同的文字打印方式
    Private myisimmediateprint As Boolean = False '是否立即打印而不显示打印预览
    Private myisimmediateprintShowPrintDialog As Boolean = True '是否在立即打印前显示选择打印机的对话框 
    Private mywindowTitle As String = "GridView打印预览窗口" '进行打印预览时的窗口标题栏文字
    Private myIsDGVCellValignmentCenter As Boolean = True '打印GridView时,是否统一以居中方式打印单元格文字
    Private myisaddrowid As Boolean = False '是否添加行序号(默认为否)
    Private myisgroupnewrowid As Boolean = False '在分组打印的情况下，不同的组是否重新从1开始编号行号，TRUE表示重新从1开始编号，FALSE表示整个表格行号连续编号
    Private mysumcolumns As String = "" '要汇总的列的名称，注意：请用英文的分号;分隔汇总列，如果汇总列为多个，应放在同一个字符串中，用;隔开，才能逐一汇总
    ''' <summary>
    ''' The sum colors have no initializer and start as Color.Empty; they are still converted and
    ''' sent by Print.
    ''' </summary>
    Private mysumforecolor As Color '汇总行的前景颜色
    Private mysumbackcolor As Color '汇总行的背景颜色
    ''' <summary>
    ''' Starts as Nothing and is passed to ConvertFontToString in that state unless SumFont is
    ''' assigned.
    ''' </summary>
    Private mysumfont As Font = Nothing '汇总行的字体
    Private mysortcolumn As String = "" '要根据哪一列排序表格数据
    ''' <summary>
    ''' Print does not send this enum's own number: it maps Ascending to "1" and Descending to "0".
    ''' </summary>
    Private mysortmode As System.ComponentModel.ListSortDirection = ComponentModel.ListSortDirection.Ascending '排序模式(升序排列或降序排列)
    Private mygroupcolumn As String = "" '要根据哪一列分组表格数据
    Private mygroupnewpage As Boolean = False '不同的组是否换新页打印
    Private myTableTopLeftTitleAlign As StringAlignment = StringAlignment.Near '表格页首左边打印文字的对齐方式
    Private myTableTopMiddleTitleAlign As StringAlignment = StringAlignment.Center '表格页首中间打印文字的对齐方式
    Private myTableTopRightTitleAlign As StringAlignment = StringAlignment.Far '表格页首右边打印文字的对齐方式
    Private myTableBottomLeftTitleAlign As StringAlignment = StringAlignment.Near '表格页尾左边打印文字的对齐方式
    Private myTableBottomMiddleTitleAlign As StringAlignment = StringAlignment.Center '表格页尾中间打印文字的对齐方式
    Private myTableBottomRightTitleAlign As StringAlignment = StringAlignment.Far '表格页尾右边打印文字的对齐方式
    Private mySumNumberAlign As StringAlignment = StringAlignment.Center '汇总数据的对齐方式
    Private myisuseAPIprintDialog As Boolean = False '是否使用调用API函数的打印选择对话框
    Private myprintername As String = "" '默认使用的打印机名称，如果为空表示使用系统默认打印机
    Private mypapername As String = "" '默认使用的纸张名称，如果为空表示使用系统默认纸张
    ''' <summary>
    ''' Filled only by SetPageBackGroundImage. It is emptied when that method finds no file, and
    ''' Print appends it as it stands.
    ''' </summary>
    Private mypagebackgroundimage As String = "" '页面背景图片的转换为字符串后的结果
    Private myisprintrowheadercolumn As Boolean = False '是否打印DGV控件的行标题列(该列通常不需要打印,除非您额外编写代码在该列显示数据需要打印)
    Private myisshowaboutpage As Boolean = True '是否显示版权信息页(右键菜单上的主菜单,关于....)
    Private myisdrawpageheaderline As Boolean = False '是否在页眉与正文之间画一条横线，以便区分页眉与正文
    Private myisdrawpagefooterline As Boolean = False '是否在正文与页脚之间画一条横线，以便区分正文与页脚

    ''' <summary>
    ''' 获取或设置在标题和话框中显示的文本。
    ''' </summary>
    <Localizable(True), Category("Appearance"), Bindable(True), DefaultValue("")> _
    Public Property Text() As String
        Get
            ' ViewState returns Nothing for a key that was never stored, so a fresh control
            ' reports an empty string rather than Nothing.
            Dim s As String
            s = ViewState("Text")
            If s Is Nothing Then
                Return [String].Empty
            Else
                Return s
            End If
        End Get
        Set(ByVal value As String)
            ' Stored in ViewState so the value survives postbacks, unlike the field-backed
            ' settings below.
            ViewState("Text") = value
        End Set
    End Property


    ''' <summary>
    ''' The control's own markup is only Text; the print data reaches the page through
    ''' RegisterStartupScript, not through this output.
    ''' </summary>
    Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
        writer.Write(Me.Text)
    End Sub

    ''' <summary>
    ''' Sent near the end of the Print string, after the footer-line flag; the two flags are written
    ''' footer first, then header.
    ''' </summary>
    <Description("是否在页眉与正文之间画一条横线，以便区分页眉与正文")> _
    Public Property IsDrawPageHeaderLine() As Boolean
        Get
            Return myisdrawpageheaderline
        End Get
        Set(ByVal value As Boolean)
            myisdrawpageheaderline = value
        End Set
    End Property

    <Description("是否在正文与页脚之间画一条横线，以便区分正文与页脚")> _
    Public Property IsDrawPageFooterLine() As Boolean
        Get
            Return myisdrawpagefooterline
        End Get
        Set(ByVal value As Boolean)
            myisdrawpagefooterline = value
        End Set
    End Property

    ''' <summary>
    ''' No Description attribute; its value is sent as "1" or "0" just after the background image
    ''' field.
    ''' </summary>
    Public Property IsShowAboutPage() As Boolean
        Get
            Return myisshowaboutpage
        End Get
        Set(ByVal value As Boolean)
            myisshowaboutpage = value
        End Set
    End Property

    ''' <summary>
    ''' Print sends no field for this setting; it is held by the control but is not written into the
    ''' client string.
    ''' </summary>
    <Description("指示是否打印DGV控件的行标题列(该列通常不需要打印,除非您额外编写代码在该列显示数据需要打印)")> _
    Public Property IsPrintRowHeaderColumn() As Boolean
        Get
            Return myisprintrowheadercolumn
        End Get
        Set(ByVal value As Boolean)
            myisprintrowheadercolumn = value
        End Set
    End Property

    ''' <summary>
    ''' Sent as the last of the seven alignment numbers, after the six table header and footer
    ''' alignments.
    ''' </summary>
    <Description("设置汇总行的汇总数据(如果有汇总行的话)的水平对齐方式")> _
    Public Property SumNumberAlign() As StringAlignment
        Get
            Return mySumNumberAlign
        End Get
        Set(ByVal value As StringAlignment)
            mySumNumberAlign = value
        End Set
    End Property


    ''' <summary>
    ''' The six table header and footer alignments are sent as numbers in the order bottom-left,
    ''' bottom-middle, bottom-right, top-left, top-middle, top-right. That order is not the order in
    ''' which these properties are declared.
    ''' </summary>
    <Description("设置表格页脚右边打印内容的对齐方式")> _
    Public Property TableBottomRightTitleAlign() As StringAlignment
        Get
            Return myTableBottomRightTitleAlign
        End Get
        Set(ByVal value As StringAlignment)
            myTableBottomRightTitleAlign = value
        End Set
    End Property

    <Description("设置表格页脚中间打印内容的对齐方式")> _
    Public Property TableBottomMiddleTitleAlign() As StringAlignment
        Get
            Return myTableBottomMiddleTitleAlign
        End Get
        Set(ByVal value As StringAlignment)
            myTableBottomMiddleTitleAlign = value
        End Set
    End Property


    <Description("设置表格页脚左边打印内容的对齐方式")> _
    Public Property TableBottomLeftTitleAlign() As StringAlignment
        Get
            Return myTableBottomLeftTitleAlign
        End Get
        Set(ByVal value As StringAlignment)
            myTableBottomLeftTitleAlign = value
        End Set
    End Property

    <Description("设置表格页眉右边打印内容的对齐方式")> _
    Public Property TableTopRightTitleAlign() As StringAlignment
        Get
            Return myTableTopRightTitleAlign
        End Get
        Set(ByVal value As StringAlignment)
            myTableTopRightTitleAlign = value
        End Set
    End Property


    <Description("设置表格页眉中间打印内容的对齐方式")> _
    Public Property TableTopMiddleTitleAlign() As StringAlignment
        Get
            Return myTableTopMiddleTitleAlign
        End Get
        Set(ByVal value As StringAlignment)
            myTableTopMiddleTitleAlign = value
        End Set
    End Property

    <Description("设置表格页眉左边打印内容的对齐方式")> _
    Public Property TableTopLeftTitleAlign() As StringAlignment
        Get
            Return myTableTopLeftTitleAlign
        End Get
        Set(ByVal value As StringAlignment)
            myTableTopLeftTitleAlign = value
        End Set
    End Property

    ''' <summary>
    ''' Sent as an escaped string just after PrinterName. Print sends PaperKind as its own separate
    ''' number field.
    ''' </summary>
    <Description("设置或获取默认使用的打印纸张名称，注意，只有当PaperKind属性设置为Custom(0)时此属性才有效，该属性主要用于指定自定义纸张。")> _
    Public Property PaperName() As String
        Get
            Return mypapername
        End Get
        Set(ByVal value As String)
            mypapername = value
        End Set
    End Property

    ''' <summary>
    ''' The Trim in the setter drops outer spaces, so " Printer1 " is stored and sent as "Printer1".
    ''' </summary>
    <Description("设置或获取用于文档打印的默认打印机，为空表示使用计算机当前默认打印机进行打印")> _
    Public Property PrinterName() As String
        Get
            Return myprintername
        End Get
        Set(ByVal value As String)
            myprintername = value.Trim
        End Set
    End Property

    ''' <summary>
    ''' Sent as "1" or "0" right after PaperName in the Print string.
    ''' </summary>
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
    ''' Nothing is an accepted value here, and it is also the initial one.
    ''' </summary>
    <Description("设置汇总行的字体")> _
    Public Property SumFont() As Font
        Get
            Return mysumfont
        End Get
        Set(ByVal value As Font)
            mysumfont = value
        End Set
    End Property

    ''' <summary>
    ''' Sent as "1" or "0" immediately after the group column name.
    ''' </summary>
    <Description("如果要分组打印（指定了分组列GroupColumn），不同的组是否换新页打印，为TRUE表示不同的组换新页打印，为FALSE表示不同的分组连续打印")> _
    Public Property GroupNewPage() As Boolean
        Get
            Return mygroupnewpage
        End Get
        Set(ByVal value As Boolean)
            mygroupnewpage = value
        End Set
    End Property

    ''' <summary>
    ''' Sent escaped, between the sort direction flag and the GroupNewPage flag.
    ''' </summary>
    <Description("指定要分组的列（注意，与DGVPrint组件不同，此处指的是列的显示文本，而不是列的名称），只能指定一个列，为空表示不分组。注意，如果要分组打印或汇总，您应当先按要分组的列排序，或都同时将要分组的列设置为排序列（SortColumn，请参见该列说明），否则本控件是不会自动按分组列进行排序的。")> _
    Public Property GroupColumn() As String
        Get
            Return mygroupcolumn
        End Get
        Set(ByVal value As String)
            ' Concatenating with "" turns a Nothing assignment into an empty string, so the getter
            ' never returns Nothing. SortColumn and SumColumns use the same step.
            mygroupcolumn = value & ""
        End Set
    End Property
    ''' <summary>
    ''' The setter stores any direction, but Print reduces it to "1" for Ascending and "0" for
    ''' anything else.
    ''' </summary>
    <Description("指定排序列（SortColumn）的排序方式，升序或降序")> _
    Public Property SortMode() As ComponentModel.ListSortDirection
        Get
            Return mysortmode
        End Get
        Set(ByVal value As ComponentModel.ListSortDirection)
            mysortmode = value
        End Set
    End Property

    <Description("设置打印DataGridVie时要排序的列（注意，与DGVPrint组件不同，此处指的是列的显示文本，而不是列的名称），只能指定一个列，为空表示不排序。注意，控件总是将列当作文本列来排序，因此您应当指定文本列做为排序列，否则排序的结果可能不是您预期的结果。如果要排序的列不是文本列，您应当在调用本控件打印前先排好序，然后指定此属性为空")> _
       Public Property SortColumn() As String
        Get
            Return mysortcolumn
        End Get
        Set(ByVal value As String)
            mysortcolumn = value & ""
        End Set
    End Property

    ''' <summary>
    ''' Print converts both sum colors with ConvertColorToString, foreground first, then background.
    ''' </summary>
    <Description("设置汇总或分组汇总行的背景颜色")> _
    Public Property SumBackColor() As Color
        Get
            Return mysumbackcolor
        End Get
        Set(ByVal value As Color)
            mysumbackcolor = value
        End Set
    End Property

    <Description("设置汇总或分组汇总行的前景颜色")> _
    Public Property SumForeColor() As Color
        Get
            Return mysumforecolor
        End Get
        Set(ByVal value As Color)
            mysumforecolor = value
        End Set
    End Property

    ''' <summary>
    ''' Sent as "1" or "0" just before SumColumns.
    ''' </summary>
    <Description("在分组打印的情况下（GroupColumn属性设置了要分组的列），如果要在第一列前添加行号（isaddrowid属性为TRUE），新的分组的行号是否从1开始重新编号。为TRUE表示不同的组重新从1开始算行号，为FALSE表示整个表格行号连续编号")> _
    Public Property IsGroupNewRowID() As Boolean
        Get
            Return myisgroupnewrowid
        End Get
        Set(ByVal value As Boolean)
            myisgroupnewrowid = value
        End Set
    End Property

    ''' <summary>
    ''' The whole semicolon-separated list travels as one escaped string field; Print does not split
    ''' it.
    ''' </summary>
    <Description("设置要进行汇总的列（注意，与DGVPrint组件不同，此处指的是列的显示文本，而不是列的名称），可以有多列，各列之间请用英文的分号;分隔。为空表示不汇总")> _
    Public Property SumColumns() As String
        Get
            Return mysumcolumns
        End Get
        Set(ByVal value As String)
            mysumcolumns = value & ""
        End Set
    End Property

    ''' <summary>
    ''' Sent as "1" or "0" directly after the scheme-file field.
    ''' </summary>
    <Description("是否在第一列前添加行号")> _
     Public Property IsAddRowID() As Boolean
        Get
            Return myisaddrowid
        End Get
        Set(ByVal value As Boolean)
            myisaddrowid = value
        End Set
    End Property

    <Description("打印GridView时,单元格文本垂直对齐方式是统一使用居中对齐打印,还是和水平对齐一样都使用GridView单元格本身的格式设置")> _
    Public Property IsDGVCellValignmentCenter() As Boolean
        Get
            Return myIsDGVCellValignmentCenter
        End Get
        Set(ByVal value As Boolean)
            myIsDGVCellValignmentCenter = value
        End Set
    End Property

    ''' <summary>
    ''' Free text, so Print escapes it before placing it in the script.
    ''' </summary>
    <Description("打印预览窗口标题栏要显示的文本")> _
       Public Property WindowTitle() As String
        Get
            Return mywindowTitle
        End Get
        Set(ByVal value As String)
            mywindowTitle = value
        End Set
    End Property

    ''' <summary>
    ''' Sent as "1" or "0" after the cell-alignment flag. The companion dialog flag is sent much
    ''' later, after GroupNewPage.
    ''' </summary>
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

    ''' <summary>
    ''' Setter clamps out-of-range input to 0: 7 becomes 0 and -1 becomes 0, while 3 is kept.
    ''' </summary>
    <Description("表格主标题文字的打印样式(为0到6,代表6种不同的文字打印方式,0表示普通文字,详情请参见帮助文件")> _
    Public Property TitleTextStyle() As Integer
        Get
            Return mytitletextstyle
        End Get
        Set(ByVal value As Integer)
            If value < 0 Or value > 6 Then value = 0
            mytitletextstyle = value
        End Set
    End Property

    <Description("表格辅标题文字的打印样式(为0到6,代表6种不同的文字打印方式,0表示普通文字,详情请参见帮助文件")> _
    Public Property SubTitleStyle() As Integer
        Get
            Return mysubtitlestyle
        End Get
        Set(ByVal value As Integer)
            If value < 0 Or value > 6 Then value = 0
            mysubtitlestyle = value
        End Set
    End Property

    ''' <summary>
    ''' Escaped before sending. An empty value still occupies its position in the string as an empty
    ''' field.
    ''' </summary>
    <Description("设置要打印水印的文字,为空字符串表示不打印水印")> _
   Public Property WaterMarkText() As String
        Get
            Return mywatermarktext
        End Get
        Set(ByVal value As String)
            mywatermarktext = value
        End Set
    End Property

    <Description("设置要打印的水印的文字的字体字号")> _
    Public Property WaterMarkFont() As Font
        Get
            Return mywatermarkfont
        End Get
        Set(ByVal value As Font)
            mywatermarkfont = value
        End Set
    End Property

    <Description("设置要打印的水印的文字方向,TRUE表示水印文字横着打印,为FALSE表示水印文字竖着打印")> _
   Public Property WaterMarkLandscape() As Boolean
        Get
            Return mywatermarklandscape
        End Get
        Set(ByVal value As Boolean)
            mywatermarklandscape = value
        End Set
    End Property

    ''' <summary>
    ''' Byte limits the range to 0 to 255; Print sends the number as text, so the default goes out
    ''' as "128".
    ''' </summary>
    <Description("设置要打印的水印的透明程度,0表示完全透明,255表示完全不透明")> _
   Public Property WaterMarkOpacity() As Byte
        Get
            Return mywatermarkopacity
        End Get
        Set(ByVal value As Byte)
            mywatermarkopacity = value
        End Set
    End Property

    <Description("设置要打印的水印的文字的打印颜色")> _
     Public Property WaterMarkColor() As Color
        Get
            Return mywatermarkcolor
        End Get
        Set(ByVal value As Color)
            mywatermarkcolor = value
        End Set
    End Property

    ''' <summary>
    ''' Sent as a plain integer after the watermark text and before the two title style numbers.
    ''' </summary>
    <Description("用DrawText、DrawCell等函数打印输出文字时，如果最后一个参数textoutstyle不为0(即输出除普通文字外的其他形式的特效文字时),要打印特效文字的深度(1/100厘米)")> _
       Public Property ShapeDepth() As Integer
        Get
            Return myshapedepth
        End Get
        Set(ByVal value As Integer)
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

    <Description("打印表格的表格线颜色")> _
       Public Property GridColor() As Color
        Get
            Return mygridcolor
        End Get
        Set(ByVal value As Color)
            mygridcolor = value
        End Set
    End Property

    ''' <summary>
    ''' The six table header and footer strings start as Nothing. The escape helper turns Nothing
    ''' into an empty field, so unset values do not break the string.
    ''' </summary>
    <Description("表格页脚右边要打印的内容，不会每页打印，仅在最后一页的尾部打印")> _
    Public Property TableFooterRight() As String
        Get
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

    ''' <summary>
    ''' Print sends page header left, middle and right first, then page footer left, middle and
    ''' right, each escaped. Placeholders in the text are passed through unchanged.
    ''' </summary>
    <Description("页面页脚右边要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")> _
    Public Property PageFooterRight() As String
        Get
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
    ''' Sent after the footer and header colors, as the last of those three colors.
    ''' </summary>
    <Description("默认前景颜色设置（仅对主标题、小标题、表格页眉、表格页脚有效）")> _
    Public Property DefaultColor() As Color
        Get
            Return mydefaultcolor
        End Get
        Set(ByVal value As Color)
            mydefaultcolor = value
        End Set
    End Property

    <Description("页面页脚颜色设置")> _
      Public Property PageFooterColor() As Color
        Get
            Return myfootercolor
        End Get
        Set(ByVal value As Color)
            myfootercolor = value
        End Set
    End Property

    <Description("页面页眉颜色设置")> _
      Public Property PageHeaderColor() As Color
        Get
            Return myheadercolor
        End Get
        Set(ByVal value As Color)
            myheadercolor = value
        End Set
    End Property

    ''' <summary>
    ''' The four fonts are sent in the order page footer, page header, table header, table footer.
    ''' </summary>
    <Description("表格页脚字体设置")> _
      Public Property TableFooterFont() As Font
        Get
            Return mybottomfont
        End Get
        Set(ByVal value As Font)
            mybottomfont = value
        End Set
    End Property

    <Description("表格页眉字体设置")> _
       Public Property TableHeaderFont() As Font
        Get
            Return mytopfont
        End Get
        Set(ByVal value As Font)
            mytopfont = value
        End Set
    End Property

    <Description("页面页脚字体设置")> _
     Public Property PageFooterFont() As Font
        Get
            Return myfooterfont
        End Get
        Set(ByVal value As Font)
            myfooterfont = value
        End Set
    End Property

    <Description("页面页眉字体设置")> _
        Public Property PageHeaderFont() As Font
        Get
            Return myheaderfont
        End Get
        Set(ByVal value As Font)
            myheaderfont = value
        End Set
    End Property

    <Description("指定是否自动对表格的行高与列宽进行调整，自动调整的过程是，先调整列宽，再调整为单行高")> _
    Public Property AutoFormat() As Boolean
        Get
            Return myautoformat
        End Get
        Set(ByVal value As Boolean)
            myautoformat = value
        End Set
    End Property

    ''' <summary>
    ''' The getter builds a new Margins from the four values, so changing the returned object does
    ''' not alter the control.
    ''' </summary>
    <Description("指定页面边距,单位为1/100厘米")> _
  Public Property PaperMargins() As Margins
        Get
            Dim ms As Margins = New Margins
            ms.Left = Me.mypapermargin.Left
            ms.Top = Me.mypapermargin.Top
            ms.Bottom = Me.mypapermargin.Bottom
            ms.Right = Me.mypapermargin.Right
            Return ms
        End Get
        Set(ByVal value As Margins)
            ' Copies the four values instead of keeping the caller's object, so later edits to
            ' that object have no effect here.
            Me.mypapermargin.Left = value.Left
            Me.mypapermargin.Top = value.Top
            Me.mypapermargin.Bottom = value.Bottom
            Me.mypapermargin.Right = value.Right
        End Set
    End Property

    ''' <summary>
    ''' Print sends the enum number, so the default A4 goes out as "9".
    ''' </summary>
    <Description("设置打印纸张类型，如果是自定义纸张，请将此处设置为0，然后设置PaperName属性，请参见帮助文件中的自定义纸的使用")> _
   Public Property PaperKind() As PaperKind
        Get
            Return Me.mypaperkind
        End Get
        Set(ByVal value As PaperKind)
            Me.mypaperkind = value
        End Set
    End Property

    ''' <summary>
    ''' Escaped and sent after the fixed-column count.
    ''' </summary>
    <Description("设置要打印的文档的名称,该名称将显示在打印任务中")> _
    Public Property DocuMentName() As String
        Get
            Return Me.mydocumentname
        End Get
        Set(ByVal value As String)
            Me.mydocumentname = value
        End Set
    End Property

    <Description("在横向跨页打印GridView表格时,每页都要重复打印的左边固定列的列数,仅当PrintType属性为跨页打印MulPagesPrint时才有效")> _
    Public Property FixedCols() As Integer
        Get
            Return myfixedcols
        End Get
        Set(ByVal value As Integer)
            ' Negative counts are stored as 0, so -2 becomes 0.
            If value <= 0 Then value = 0
            myfixedcols = value
        End Set
    End Property

    <Description("在以多栏形式打印GridView的情况下,最后一页的打印方式,为TRUE表示最后一页先打印满各栏上边的内容,为FALSE表示先打印满左边栏的内容,仅当PrintType属性为多栏打印MulColsPrint时才有效")> _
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
            ' Zero or negative counts are raised to 1, so 0 becomes 1.
            If value <= 0 Then value = 1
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
            ' A value that is not four characters long, or not numeric, falls back to "1111". For
            ' example "12" and "12a4" both become "1111", while "1221" is kept.
            If value.Length <> 4 Then
                myborder = "1111"
            Else
                If Not IsNumeric(value) Then
                    myborder = "1111"
                Else
                    myborder = value
                End If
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
            ' Zero and negative sizes are stored as 0, so -3 becomes 0.
            If value <= 0 Then value = 0
            myminfontsize = value
        End Set
    End Property

    <Description("GridView表格的打印格式,GeneralPrint表示普通表格,MulColsPrint表示多栏打印,MulPagesPrint跨页打印,GZTPrint表示工资条样式打印")> _
   Public Property PrintType() As mytype
        Get
            ' The Integer field is converted back to the enum. A value outside 1 to 4 is still
            ' returned as that number.
            Return CType(myprinttype, mytype)
        End Get
        Set(ByVal value As mytype)
            myprinttype = value
        End Set
    End Property

    <Description("打印纸张方向,为TRUE表示横向打印,为FALSE表示纵向打印")> _
Public Property PaperLandscape() As Boolean
        Get
            Return myPaperLandscape
        End Get
        Set(ByVal value As Boolean)
            myPaperLandscape = value
        End Set
    End Property

    ''' <summary>
    ''' Sent escaped right after the background-color flag, followed by SubTitle.
    ''' </summary>
    <Description("要打印表格时显示的主标题内容")> _
    Public Property MainTitle() As String
        Get
            Return ztitle
        End Get
        Set(ByVal Value As String)
            ztitle = Value
        End Set
    End Property


    <Description("打印表格时的显示的辅标题(小标题)内容")> _
     Public Property SubTitle() As String
        Get
            Return ftitle
        End Get
        Set(ByVal Value As String)
            ftitle = Value
        End Set
    End Property

    <Description("主标题字体设置")> _
    Public Property MainTitleFont() As Font
        Get
            Return ztitlefont
        End Get
        Set(ByVal Value As Font)
            ztitlefont = Value
        End Set
    End Property

    <Description("辅标题(小标题)字体设置")> _
     Public Property SubTitleFont() As Font
        Get
            Return ftitlefont
        End Get
        Set(ByVal Value As Font)
            ftitlefont = Value
        End Set
    End Property

    <Description("打印的GridView表格在页面中的水平对齐方式")> _
      Public Property Alignment() As StringAlignment
        Get
            Return bgalignment
        End Get
        Set(ByVal Value As StringAlignment)
            bgalignment = Value
        End Set
    End Property

    <Description("打印的GridView表格是否自动调整为适合纸张宽度")> _
    Public Property ZoomToPaperWidth() As Boolean
        Get
            Return myzoomtopaperwidth
        End Get
        Set(ByVal value As Boolean)
            myzoomtopaperwidth = value
        End Set
    End Property

    <Description("打印的GridView表格是否自动调整行高(对于分栏打印的其他打印方式则只有在ZoomToPaperWidth为TRUE时才有效,对多栏打印总有效(建议设置为TRUE))")> _
    Public Property AutoResizeRowHeight() As Boolean
        Get
            Return myautoresizerowheight
        End Get
        Set(ByVal value As Boolean)
            myautoresizerowheight = value
        End Set
    End Property

    ''' <summary>
    ''' 以默认设置打印GridView表格
    ''' </summary>
    ''' <param name="GVtoprint">要打印的GridView控件名称</param>
    ''' <remarks></remarks>
    Public Sub Print(ByVal GVtoprint As GridView)
        ' Shows the setting dialog by default, then goes through the two-argument overload, which
        ' adds an empty scheme name.
        Me.Print(GVtoprint, True)
    End Sub

    ''' <summary>
    ''' 打印GridView表格
    ''' </summary>
    ''' <param name="GVtoprint">要打印的GridView控件名称</param>
    ''' <param name="isShowSettingDialog">，是否在打印前显示页面设置、纸张项目、打印机选择窗体,为TRUE表示显示,FALSE表示不显示</param>
    ''' <remarks></remarks>
    Public Sub Print(ByVal GVtoprint As GridView, ByVal isShowSettingDialog As Boolean)
        ' An empty scheme name leaves the scheme field empty when Print does not find a file at
        ' the mapped path.
        Me.Print(GVtoprint, isShowSettingDialog, "")
    End Sub

    ''' <summary>
    ''' 以默认设置打印GridView表格
    ''' </summary>
    ''' <param name="GVtoprint">要打印的GridView控件名称</param>
    ''' <param name="columnheadertree">要打印的表头多层表头对象(如果您未使用多层表头则无需提供)</param>
    ''' <remarks></remarks>
    Public Sub Print(ByVal GVtoprint As GridView, ByVal columnheadertree As TreeView)
        ' Supplies True for the dialog and "" for the scheme file, passing the header tree
        ' through.
        Me.Print(GVtoprint, True, "", columnheadertree)
    End Sub

    ''' <summary>
    ''' 打印GridView表格
    ''' </summary>
    ''' <param name="GVtoprint">要打印的GridView控件名称</param>
    ''' <param name="isShowSettingDialog">是否在打印前显示页面设置、纸张项目、打印机选择窗体,为TRUE表示显示,FALSE表示不显示</param>
    ''' <param name="columnheadertree">要打印的表头多层表头对象(如果您未使用多层表头则无需提供)</param>
    ''' <remarks></remarks>
    Public Sub Print(ByVal GVtoprint As GridView, ByVal isShowSettingDialog As Boolean, ByVal columnheadertree As TreeView)
        ' Fills only the scheme name with "", keeping the caller's dialog choice and tree.
        Me.Print(GVtoprint, isShowSettingDialog, "", columnheadertree)
    End Sub

    ''' <summary>
    '''  打印GridView表格
    ''' </summary>
    ''' <param name="GVtoprint">要打印的GridView控件名称</param>
    ''' <param name="isShowSettingDialog">是否在打印前显示页面设置、纸张项目、打印机选择窗体,为TRUE表示显示,FALSE表示不显示</param>
    ''' <param name="schemefilename">打印方案的文件名,透过此文件可以从用户以往的打印方案中直接导入一个打印设置方案,可有效的实现同一台主机上对不同程序应用不尽相同的统一打印操作，从而做到只需用户配置一次打印机就所有中国式菜单程序所通用，而无需像按.NET控件属性方式那样要进行跟开发相同次数的配置,提供空串""将不加载任何文件,提供不存在的文件也不加载任何文件(具体请参阅帮助文档)</param>
    ''' <remarks></remarks>
    Public Sub Print(ByVal GVtoprint As GridView, ByVal isShowSettingDialog As Boolean, ByVal schemefilename As String)
        ' Passes Nothing as the header tree, so the tree field carries whatever
        ' ConvertWebTreeViewToString returns for Nothing.
        Me.Print(GVtoprint, isShowSettingDialog, schemefilename, Nothing)
    End Sub

    ''' <summary>
    '''  打印GridView表格
    ''' </summary>
    ''' <param name="GVtoprint">要打印的GridView控件名称</param>
    ''' <param name="isShowSettingDialog">是否在打印前显示页面设置、纸张项目、打印机选择窗体,为TRUE表示显示,FALSE表示不显示</param>
    ''' <param name="schemefilename">打印方案的文件名,透过此文件可以从用户以往的打印方案中直接导入一个打印设置方案,可有效的实现同一台主机上对不同程序应用不尽相同的统一打印操作，从而做到只需用户配置一次打印机就所有中国式菜单程序所通用，而无需像按.NET控件属性方式那样要进行跟开发相同次数的配置,提供空串""将不加载任何文件,提供不存在的文件也不加载任何文件(具体请参阅帮助文档)</param>
    ''' <param name="columnheadertree">要打印的表头多层表头对象(如果您未使用多层表头则无需提供)</param>
    ''' <remarks></remarks>
    Public Sub Print(ByVal GVtoprint As GridView, ByVal isShowSettingDialog As Boolean, ByVal schemefilename As String, ByVal columnheadertree As TreeView)
        '根据GridView控件、自身的属性设置、web.config文件上找到对应的参数，并生成字符串
        Dim newschemefilename As String
        Dim strscript As String
        Dim mainscript As String
        ' Separator placed between fields. The result is one flat list whose fields are told apart
        ' by position, so inserting, removing or reordering any append shifts every later field
        ' for the code that reads it.
        Dim ts As String = Chr(4) & Chr(14) '控件属性中文参数的分隔符

        ' Initialized so the early exits below leave no partial content behind.
        mainscript = ""
        '判断提供的要打印的控件是否有效
        If GVtoprint Is Nothing Then
            ' ShowMsgBox registers its own script under a different key from Print's, so this
            ' message still appears even though no print script is emitted.
            ShowMsgBox("不能打印，您没有提供合法的打印控件")
            Exit Sub
        End If

        ' A grid with no rows or no columns gets a message and no print script. The columns are
        ' counted in the first row, so automatically generated ones count too.
        If GVtoprint.Rows.Count <= 0 OrElse GVtoprint.Rows(0).Cells.Count <= 0 Then
            ' Fires for a grid with no data rows, and for a first row that has no cells.
            ShowMsgBox("要打印的表格没有数据，因此不能打印")
            Exit Sub
        End If

        ' Reused as a scratch value for each converted part before it is appended.
        Dim curcode As String

        '1 获取要打印的GridView控件的内容,仅保留表头行、表中的行数据和汇总行，不保留页尾,将该GridView控件的内容导入到一个临时的GridView中,然后把临时GridView控件的内容转换为字符串
        curcode = Module1.ConvertGridViewToString(GVtoprint)
        ' The grid conversion is the first field and is inserted as returned, without the escape
        ' helper.
        mainscript = curcode

        ' Field 2 is the header tree, converted even when the caller passed Nothing.
        curcode = Module1.ConvertWebTreeViewToString(columnheadertree, False)
        mainscript = mainscript + ts + curcode

        ' From here on, settings follow in a fixed sequence: grid color, print type, then the
        ' orientation and back-color flags, and so on to the end.
        curcode = Module1.ConvertColorToString(Me.mygridcolor)
        mainscript = mainscript + ts + curcode
        mainscript = mainscript + ts + CStr(Me.myprinttype)
        ' Booleans become "1" or "0" through IIf. & is used because IIf returns Object, so the
        ' result is concatenated as text.
        mainscript = mainscript + ts & IIf(Me.myPaperLandscape, "1", "0")
        mainscript = mainscript + ts & IIf(Me.myprintbackcolor, "1", "0")
        mainscript = mainscript + ts + EscapeVBScriptString(Me.ztitle)
        mainscript = mainscript + ts + EscapeVBScriptString(Me.ftitle)
        curcode = Module1.ConvertFontToString(Me.ztitlefont)
        mainscript = mainscript + ts + curcode
        curcode = Module1.ConvertFontToString(Me.ftitlefont)
        mainscript = mainscript + ts + curcode
        ' CStr gives the alignment's number rather than its name, for example "1" for Center.
        mainscript = mainscript + ts + CStr(Me.bgalignment)

        mainscript = mainscript + ts & IIf(Me.myzoomtopaperwidth, "1", "0")
        mainscript = mainscript + ts & IIf(Me.myautoresizerowheight, "1", "0")
        ' CStr formats the Single with the current culture, so the default 6 goes out as "6".
        mainscript = mainscript + ts + CStr(Me.myminfontsize)

        mainscript = mainscript + ts & IIf(Me.myreppagetitle, "1", "0")
        ' Appended raw, since the Border setter allows only four numeric characters.
        mainscript = mainscript + ts + Me.myborder
        mainscript = mainscript + ts + CStr(Me.mylinespace)

        mainscript = mainscript + ts & IIf(Me.myprintzero, "1", "0")
        mainscript = mainscript + ts + CStr(Me.mycolumns)
        mainscript = mainscript + ts + CStr(Me.mycolumnspace)

        mainscript = mainscript + ts & IIf(Me.mylastpagemode, "1", "0")
        mainscript = mainscript + ts + CStr(Me.myfixedcols)

        ' The document name is free text and goes through the same escaping as the titles.
        mainscript = mainscript + ts + EscapeVBScriptString(Me.mydocumentname)

        ' CStr of the PaperKind enum yields its number, so A4 goes out as "9".
        mainscript = mainscript + ts + CStr(Me.mypaperkind)
        ' The margins are sent in the order Left, Right, Top, Bottom, which is not the order used
        ' in the PaperMargins setter.
        mainscript = mainscript + ts + CStr(Me.mypapermargin.Left)
        mainscript = mainscript + ts + CStr(Me.mypapermargin.Right)
        mainscript = mainscript + ts + CStr(Me.mypapermargin.Top)
        mainscript = mainscript + ts + CStr(Me.mypapermargin.Bottom)

        mainscript = mainscript + ts & IIf(Me.myautoformat, "1", "0")


        ' These fields may still be Nothing; EscapeVBScriptString returns "" for them, so each
        ' keeps its slot.
        mainscript = mainscript + ts + EscapeVBScriptString(Me.mypagel)
        mainscript = mainscript + ts + EscapeVBScriptString(Me.mypagem)
        mainscript = mainscript + ts + EscapeVBScriptString(Me.mypager)

        mainscript = mainscript + ts + EscapeVBScriptString(Me.mypageleft)
        mainscript = mainscript + ts + EscapeVBScriptString(Me.mypagemiddle)
        mainscript = mainscript + ts + EscapeVBScriptString(Me.mypageright)

        mainscript = mainscript + ts + EscapeVBScriptString(Me.mytablel)
        mainscript = mainscript + ts + EscapeVBScriptString(Me.mytablem)
        mainscript = mainscript + ts + EscapeVBScriptString(Me.mytabler)

        mainscript = mainscript + ts + EscapeVBScriptString(Me.mytableleft)
        mainscript = mainscript + ts + EscapeVBScriptString(Me.mytablemiddle)
        mainscript = mainscript + ts + EscapeVBScriptString(Me.mytableright)

        ' Font objects are turned into text by ConvertFontToString before being appended, one per
        ' field.
        curcode = Module1.ConvertFontToString(Me.myfooterfont)
        mainscript = mainscript + ts + curcode
        curcode = Module1.ConvertFontToString(Me.myheaderfont)
        mainscript = mainscript + ts + curcode
        curcode = Module1.ConvertFontToString(Me.mytopfont)
        mainscript = mainscript + ts + curcode
        curcode = Module1.ConvertFontToString(Me.mybottomfont)
        mainscript = mainscript + ts + curcode

        curcode = Module1.ConvertColorToString(Me.myfootercolor)
        mainscript = mainscript + ts + curcode
        curcode = Module1.ConvertColorToString(Me.myheadercolor)
        mainscript = mainscript + ts + curcode
        curcode = Module1.ConvertColorToString(Me.mydefaultcolor)
        mainscript = mainscript + ts + curcode

        ' The watermark group is sent as color, font, orientation flag, opacity number, then text.
        curcode = Module1.ConvertColorToString(Me.mywatermarkcolor)
        mainscript = mainscript + ts + curcode
        curcode = Module1.ConvertFontToString(Me.mywatermarkfont)
        mainscript = mainscript + ts + curcode
        mainscript = mainscript + ts & IIf(Me.mywatermarklandscape, "1", "0")
        mainscript = mainscript + ts + CStr(Me.mywatermarkopacity)
        mainscript = mainscript + ts + EscapeVBScriptString(Me.mywatermarktext)

        mainscript = mainscript + ts + CStr(Me.myshapedepth)

        ' Both style numbers are already within 0 to 6 because of their setters.
        mainscript = mainscript + ts + CStr(Me.mytitletextstyle)
        mainscript = mainscript + ts + CStr(Me.mysubtitlestyle)

        '如果提供了打印方案文件，就转换为字符串，以便客户端的Print方法出加载打印配置
        newschemefilename = Me.Page.MapPath(schemefilename)
        ' The file is read only if it exists at the mapped path; otherwise the field is sent
        ' empty.
        If My.Computer.FileSystem.FileExists(newschemefilename) Then
            Dim tmpbytedata As Byte()
            tmpbytedata = My.Computer.FileSystem.ReadAllBytes(newschemefilename) '以二进制方式读取文件
            ' Base64 output uses only letters, digits, '+', '/' and '=', so it can sit inside the
            ' quoted script literal without escaping.
            curcode = System.Convert.ToBase64String(tmpbytedata) '转换为文本串
        Else
            curcode = ""
        End If
        ' Appended even when empty, so the fields after it keep their positions.
        mainscript = mainscript + ts + curcode

        mainscript = mainscript + ts & IIf(Me.myisaddrowid, "1", "0")
        mainscript = mainscript + ts + EscapeVBScriptString(Me.mywindowTitle)
        mainscript = mainscript + ts & IIf(Me.myIsDGVCellValignmentCenter, "1", "0")
        ' Sent after the cell-alignment flag; the matching dialog flag for immediate printing
        ' comes later.
        mainscript = mainscript + ts & IIf(Me.myisimmediateprint, "1", "0")

        mainscript = mainscript + ts & IIf(Me.myisgroupnewrowid, "1", "0")
        mainscript = mainscript + ts + EscapeVBScriptString(Me.mysumcolumns)

        ' Sum colors and font are sent in the order foreground, background, font.
        curcode = Module1.ConvertColorToString(Me.mysumforecolor)
        mainscript = mainscript + ts + curcode
        curcode = Module1.ConvertColorToString(Me.mysumbackcolor)
        mainscript = mainscript + ts + curcode
        curcode = Module1.ConvertFontToString(Me.mysumfont)
        mainscript = mainscript + ts + curcode

        mainscript = mainscript + ts + EscapeVBScriptString(Me.mysortcolumn)
        ' For example, Descending produces "0" here, although CStr of Ascending would also have
        ' produced "0".
        If Me.mysortmode = ComponentModel.ListSortDirection.Ascending Then
            mainscript = mainscript + ts + "1"
        Else
            mainscript = mainscript + ts + "0"
        End If
        mainscript = mainscript + ts + EscapeVBScriptString(Me.mygroupcolumn)
        mainscript = mainscript + ts & IIf(Me.mygroupnewpage, "1", "0")
        mainscript = mainscript + ts & IIf(Me.myisimmediateprintShowPrintDialog, "1", "0")
        ' Printer and paper names are escaped; an empty printer name is sent as an empty field.
        mainscript = mainscript + ts + EscapeVBScriptString(Me.myprintername)
        mainscript = mainscript + ts + EscapeVBScriptString(Me.mypapername)
        mainscript = mainscript + ts & IIf(Me.myisuseAPIprintDialog, "1", "0")

        ' The six table alignments go out bottom row first (left, middle, right), then top row,
        ' then the sum alignment.
        mainscript = mainscript + ts + CStr(Me.myTableBottomLeftTitleAlign)
        mainscript = mainscript + ts + CStr(Me.myTableBottomMiddleTitleAlign)
        mainscript = mainscript + ts + CStr(Me.myTableBottomRightTitleAlign)
        mainscript = mainscript + ts + CStr(Me.myTableTopLeftTitleAlign)
        mainscript = mainscript + ts + CStr(Me.myTableTopMiddleTitleAlign)
        mainscript = mainscript + ts + CStr(Me.myTableTopRightTitleAlign)
        mainscript = mainscript + ts + CStr(Me.mySumNumberAlign)
        ' The background image string is appended as SetPageBackGroundImage stored it, with no
        ' escaping.
        mainscript = mainscript + ts + Me.mypagebackgroundimage
        mainscript = mainscript + ts & IIf(Me.myisshowaboutpage, "1", "0")

        ' The footer line flag comes before the header line flag, the reverse of their property
        ' order.
        mainscript = mainscript + ts & IIf(Me.myisdrawpagefooterline, "1", "0")
        mainscript = mainscript + ts & IIf(Me.myisdrawpageheaderline, "1", "0")

        ' The last field is the method's isShowSettingDialog argument, not a stored setting.
        mainscript = mainscript + ts & IIf(isShowSettingDialog, "1", "0")

        ' The block declares VBScript and creates the client object through CreateObject with that
        ' name.
        strscript = "<script language=vbscript>" & vbCrLf
        strscript = strscript + "set p = CreateObject(""Vbprinter.WebGVPrintClient"")" & vbCrLf

        ' The whole field list sits inside one double-quoted VBScript literal. That is why
        ' free-text fields are escaped: a stray quote or line break would end the literal early.
        curcode = "p.Print(""" & mainscript & """)"
        strscript = strscript + curcode & vbCrLf
        strscript = strscript + "</script>"
        ' ClientScript keeps only the first script registered for a given type and key on a page.
        ' Print and ExportDGVToExcel share this key, so only the first of them called in one
        ' request reaches the page.
        Me.Page.ClientScript.RegisterStartupScript(Me.GetType(), "webdgvprintserver", strscript)
    End Sub

    ''' <summary>
    ''' 将Web页中的GridView控件内容导出到Excel文件中(不弹出对话框选择文件名,仅导出GridView表格,不导出控件的其他属性设置,导出位置由客户端浏览器决定),仅将行数据导出，不导出单元格视觉效果
    ''' </summary>
    ''' <param name="gv">要导出的GridView控件的ID名称</param>
    ''' <remarks></remarks>
    Public Sub ExportDGVToExcel(ByVal gv As GridView)
        ' Empty strings and Nothing fill every optional argument of the six-argument export.
        Me.ExportDGVToExcel(gv, "", Nothing, "", "", "")
    End Sub

    ''' <summary>
    ''' webapi,将dgv表格导出到excel文件中(不弹出对话框选择文件名,仅导出GridView表格,不导出控件的其他属性设置,导出位置由客户端浏览器决定),不添加行号,不导出单元格视觉效果
    ''' </summary>
    ''' <param name="gv">webapi,要导出的DGV控件的名称</param>
    ''' <param name="title">webapi,导出的文件标题</param>
    ''' <remarks></remarks>
    Public Sub ExportDGVToExcel(ByVal gv As GridView, ByVal title As String)
        ' Only the title is supplied; the tree is Nothing and filename, header and footer are "".
        Me.ExportDGVToExcel(gv, title, Nothing, "", "", "")
    End Sub

    ''' <summary>
    ''' webapi,将dgv表格导出到excel文件中(不弹出对话框选择文件名,仅导出GridView表格,不导出控件的其他属性设置,导出位置由客户端浏览器决定),不添加行号,不导出单元格视觉效果
    ''' </summary>
    ''' <param name="gv">webapi,要导出的DGV控件的名称</param>
    ''' <param name="title">webapi,导出的文件标题</param>
    ''' <param name="TableHeader">excel电子表格的表头内容</param>
    ''' <param name="TableFooter">excel电子表格的表尾内容</param>
    ''' <remarks></remarks>
    Public Sub ExportDGVToExcel(ByVal gv As GridView, ByVal title As String, ByVal TableHeader As String, ByVal TableFooter As String)
        ' Header and footer are supplied; the tree is Nothing and filename is "".
        Me.ExportDGVToExcel(gv, title, Nothing, "", TableHeader, TableFooter)
    End Sub

    ''' <summary>
    ''' webapi,将dgv表格导出到excel文件中(不弹出对话框选择文件名,仅导出GridView表格,不导出控件的其他属性设置,导出位置由客户端浏览器决定),不添加行号,不导出单元格视觉效果
    ''' </summary>
    ''' <param name="gv">webapi,要导出的DGV控件的名称</param>
    ''' <param name="title">webapi,导出的文件标题</param>
    ''' <param name="filename">要导出的excel文件名</param>
    ''' <remarks>webapi </remarks>
    Public Sub ExportDGVToExcel(ByVal gv As GridView, ByVal title As String, ByVal filename As String)
        ' Passes Nothing as the tree, which selects the six-argument overload with the filename in
        ' fourth place.
        Me.ExportDGVToExcel(gv, title, Nothing, filename, "", "")
    End Sub
    ''' <summary>
    ''' webapi,将dgv表格导出到excel文件中(不弹出对话框选择文件名,仅导出GridView表格,不导出控件的其他属性设置,导出位置由客户端浏览器决定),不添加行号,不导出单元格视觉效果
    ''' </summary>
    ''' <param name="gv">webapi,要导出的DGV控件的名称</param>
    ''' <param name="title">webapi,导出的文件标题</param>
    ''' <param name="filename">要导出的excel文件名</param>
    ''' <param name="TableHeader">excel电子表格的表头内容</param>
    ''' <param name="TableFooter">excel电子表格的表尾内容</param>
    ''' <remarks>webapi </remarks>
    Public Sub ExportDGVToExcel(ByVal gv As GridView, ByVal title As String, ByVal filename As String, ByVal TableHeader As String, ByVal TableFooter As String)
        ' Same as above, but also forwards the header and footer text.
        Me.ExportDGVToExcel(gv, title, Nothing, filename, TableHeader, TableFooter)
    End Sub

    ''' <summary>
    ''' webapi,将dgv表格导出到excel文件中(不弹出对话框选择文件名,仅导出GridView表格,不导出控件的其他属性设置,导出位置由客户端浏览器决定),不添加行号,不导出单元格视觉效果
    ''' </summary>
    ''' <param name="gv">webapi,要导出的DGV控件的名称</param>
    ''' <param name="title">webapi,导出的文件标题</param>
    ''' <param name="columnheadertreeview">表头多层表头控件,TreeView控件类型,如果您未使用多层表头则可传入NOTHING</param>
    ''' <remarks></remarks>
    Public Sub ExportDGVToExcel(ByVal gv As GridView, ByVal title As String, ByVal columnheadertreeview As TreeView)
        ' Adds an empty filename and goes through the four-argument tree overload, which then
        ' supplies empty header and footer.
        Me.ExportDGVToExcel(gv, title, columnheadertreeview, "")
    End Sub

    ''' <summary>
    ''' 将dgv表格导出到excel文件中(不弹出对话框选择文件名,仅导出GridView表格,不导出控件的其他属性设置,导出位置由客户端浏览器决定),不添加行号,不导出单元格视觉效果
    ''' </summary>
    ''' <param name="gv">webapi,要导出的DGV控件的名称</param>
    ''' <param name="title">webapi,导出的文件标题</param>
    ''' <param name="columnheadertreeview">表头多层表头控件,TreeView控件类型,如果您未使用多层表头则可传入NOTHING</param>
    ''' <param name="TableHeader">excel电子表格的表头内容</param>
    ''' <param name="TableFooter">excel电子表格的表尾内容</param>
    ''' <remarks></remarks>
    Public Sub ExportDGVToExcel(ByVal gv As GridView, ByVal title As String, ByVal columnheadertreeview As TreeView, ByVal TableHeader As String, ByVal TableFooter As String)
        ' Fills the filename slot with "" between the tree and the header and footer.
        Me.ExportDGVToExcel(gv, title, columnheadertreeview, "", TableHeader, TableFooter)
    End Sub

    ''' <summary>
    ''' 将dgv表格导出到excel文件中(不弹出对话框选择文件名,仅导出GridView表格,不导出控件的其他属性设置,导出位置由客户端浏览器决定),不添加行号,不导出单元格视觉效果
    ''' </summary>
    ''' <param name="gv">webapi,要导出的DGV控件的名称</param>
    ''' <param name="title">webapi,导出的文件标题</param>
    ''' <param name="columnheadertreeview">表头多层表头控件,TreeView控件类型,如果您未使用多层表头则可传入NOTHING</param>
    ''' <param name="filename">webapi,首次运行时要打开的文件名,如果为空字符串""则弹出打开的对话框,如果提供的文件不存在也会弹出对话框</param>
    ''' <remarks>webapi </remarks>
    Public Sub ExportDGVToExcel(ByVal gv As GridView, ByVal title As String, ByVal columnheadertreeview As TreeView, ByVal filename As String)
        ' Supplies empty header and footer text to the full export overload.
        Me.ExportDGVToExcel(gv, title, columnheadertreeview, filename, "", "")
    End Sub

    ''' <summary>
    ''' 将dgv表格导出到excel文件中(不弹出对话框选择文件名,仅导出GridView表格,不导出控件的其他属性设置,导出位置由客户端浏览器决定),不添加行号,不导出单元格视觉效果
    ''' </summary>
    ''' <param name="gv">webapi,要导出的DGV控件的名称</param>
    ''' <param name="title">webapi,导出的文件标题</param>
    ''' <param name="columnheadertreeview">表头多层表头控件,TreeView控件类型,如果您未使用多层表头则可传入NOTHING</param>
    ''' <param name="filename">webapi,首次运行时要打开的文件名,如果为空字符串""则弹出打开的对话框,如果提供的文件不存在也会弹出对话框</param>
    ''' <param name="TableHeader">excel电子表格的表头内容</param>
    ''' <param name="TableFooter">excel电子表格的表尾内容</param>
    ''' <remarks></remarks>
    Public Sub ExportDGVToExcel(ByVal gv As GridView, ByVal title As String, ByVal columnheadertreeview As TreeView, ByVal filename As String, ByVal TableHeader As String, ByVal TableFooter As String)
        ' Unlike Print, this builds no separator-joined list: each part becomes its own quoted
        ' argument of ExportToExcel.
        Dim strscript As String
        '1 获取要打印的GridView控件的内容,仅保留表头行、表中的行数据和汇总行，不保留页尾,将该GridView控件的内容导入到一个临时的GridView中,然后把临时GridView控件的内容转换为字符串
        Dim gvc As String = Module1.ConvertGridViewToString(gv)
        Dim strtitle As String = EscapeVBScriptString(title)
        Dim treestr As String = Module1.ConvertWebTreeViewToString(columnheadertreeview, False)

        ' Escaping turns a Nothing filename into "", so the argument is always present.
        Dim strfilename As String = EscapeVBScriptString(filename)
        Dim strtableheader As String = EscapeVBScriptString(TableHeader)
        Dim strtablefooter As String = EscapeVBScriptString(TableFooter)

        strscript = "<script language=vbscript>" & vbCrLf
        strscript = strscript + "set p = CreateObject(""Vbprinter.WebGVPrintClient"")" & vbCrLf
        Dim mainscript As String
        ' Calls ExportToExcel with six quoted arguments and no parentheses, as a VBScript sub
        ' call. The order is grid, title, tree, filename, header, footer.
        mainscript = "p.ExportToExcel """ & gvc & """,""" & strtitle & """,""" + treestr + """,""" & strfilename & """,""" & strtableheader & """,""" & strtablefooter & """"
        strscript = strscript + mainscript & vbCrLf
        strscript = strscript + "</script>"
        ' Shares Print's key, so only one of the two scripts can be registered in a given request.
        Me.Page.ClientScript.RegisterStartupScript(Me.GetType(), "webdgvprintserver", strscript)
    End Sub

    ''' <summary>
    ''' 设置页面背景图片,透过这个函数可实现以背景图片的方式衬托表格数据的统计报表,另外,透过customXPage.SetPageBackGroundImage(OpenFileDialog1.FileName)，我们可以省略在web设计中说明文件位置而需直接在页面中通过打开文件对话框选择文件的额外操作流程,方面快捷
    ''' </summary>
    ''' <param name="imageURL">web图片文件地址,空字符串""将加载修改不设置页面底图,存在客户端的文件位置，非服务器文件位置，否则将找不到文件的真是路径而报出“不能揖取此文件信息”之类的错误，因此取得文件地址的方法与winform端有区别，web方法可以直接写文件名，最简单的方法是，直接从OpenFileDialog控件中取出文件名(而不是文件路径),与要打印表格在同一文件夹下也可以</param>
    ''' <remarks></remarks>
    Public Sub SetPageBackGroundImage(ByVal imageURL As String)
        '透过这个函数可实现以背景图片的方式衬托表格数据的统计报表
        '另外,我们可以省略在web设计中说明文件位置而需直接在页面中通过打开文件对话框选择文件的额外操作流程,方面快捷

        '首先要获取imageURL的绝对路径
        Dim fullpath As String = Me.Page.MapPath(imageURL)

        ' The path was resolved with MapPath and checked on the server, so only an image present
        ' on the server is encoded. A blank or missing path clears any image set earlier.
        If My.Computer.FileSystem.FileExists(fullpath) = True Then
            ' The encoded result stays in the field until the next call, and Print appends it to
            ' each print string it builds.
            Me.mypagebackgroundimage = Module1.ConvertImageToString(fullpath)
        Else
            Me.mypagebackgroundimage = ""
        End If
    End Sub

    ''' <summary>
    ''' 通过直接消息框输出内容的方式发送消息给用户，不推荐使用
    ''' </summary>
    ''' <param name="msg">提示内容</param>
    ''' <remarks></remarks>
    Public Sub ShowMsgBox(ByVal msg As String)
        ' Registers under the key "msg", so a second message in the same request is dropped by
        ' ClientScript.
        Dim strscript As String

        strscript = "<script language=vbscript>" & vbCrLf
        ' The text is escaped, so quotes or line breaks in the message cannot end the msgbox
        ' literal.
        Dim mainscript As String = "msgbox """ & EscapeVBScriptString(msg) & """"
        strscript = strscript + mainscript & vbCrLf
        strscript = strscript + "</script>"
        Me.Page.ClientScript.RegisterStartupScript(Me.GetType(), "msg", strscript)
    End Sub

    ''' <summary>
    ''' 将文本转换为可放入VBScript双引号字符串中的内容，客户端得到的字符串与原文本相同
    ''' </summary>
    Private Shared Function EscapeVBScriptString(ByVal s As String) As String
        ' Nothing becomes an empty literal, which lets callers pass unset string fields directly.
        If s Is Nothing Then Return ""
        ' A quote is doubled, so a"b becomes a""b. A '<' becomes " & Chr(60) & ", so a<b is
        ' emitted as a" & Chr(60) & "b, and "</script>" can never appear in the output. CR and LF
        ' are rebuilt with Chr the same way because a VBScript literal cannot span lines. Each
        ' replacement closes and reopens the quoted literal, so the client rebuilds the original
        ' text.
        Return s.Replace("""", """""").Replace("<", """ & Chr(60) & """).Replace(vbCr, """ & Chr(13) & """).Replace(vbLf, """ & Chr(10) & """)
    End Function

End Class
