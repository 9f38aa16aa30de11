Imports System.ComponentModel
Imports System.Drawing.Printing
''' <summary>
''' Collects print and export settings through its many properties and setter methods. It turns an
''' HTML table string into a DataGridView and hands that grid, with a copy of every setting, to a
''' DataGridViewPrintSet form for preview or printing, or to DGVtoExcel for export. The fixed Guid
''' attribute keeps the class identity stable across COM registrations, and IObjectSafety lets a
''' hosting page query and set the option bits kept below.
''' </summary>
<System.Runtime.InteropServices.Guid("CAB4ABFD-0B35-463e-BF46-B724BAD9BC8A"), Description("适合网页中打印单个GridView及Table等表格的打印组件"), ToolboxBitmap("H:\自编程序\VB2008\VB2008打印控件\VB打印控件\print2.ico")> _
Public Class WebGVPrint
    Implements objsafe.IObjectSafety

    Dim mydgvtoprint As DataGridView

    ''' <summary>
    ''' Written only by SetInterfaceSafetyOptions and read only by GetInterfaceSafetyOptions;
    ''' nothing else in the class consults it.
    ''' </summary>
    Private mysafetyoptions As Integer = 0 '宿主(浏览器)设置了的安全选项

    ''' <summary>
    ''' Gives the same answer whatever interface riid names: the two lowest bits (value 3) as
    ''' supported, and whatever bits the host has enabled so far.
    ''' </summary>
    Public Sub GetInterfaceSafetyOptions(ByRef riid As System.Guid, ByRef supportedOptions As Integer, ByRef enabledOptions As Integer) Implements objsafe.IObjectSafety.GetInterfaceSafetyOptions
        supportedOptions = 3
        enabledOptions = mysafetyoptions
    End Sub

    Public Sub SetInterfaceSafetyOptions(ByRef riid As System.Guid, ByVal optionSetMask As Integer, ByVal enabledOptions As Integer) Implements objsafe.IObjectSafety.SetInterfaceSafetyOptions
        ' Only bits inside optionSetMask change, and only the two supported bits can become set.
        ' Example: stored 0, mask 3, enabled 1 gives (0 And Not 3) Or (1 And 3 And 3) = 1. A later
        ' call with mask 2 and enabled 0 gives (1 And Not 2) Or 0 = 1, so bit 1 survives because
        ' it lay outside the mask.
        mysafetyoptions = (mysafetyoptions And Not optionSetMask) Or (enabledOptions And optionSetMask And 3)
    End Sub

    ''' <summary>
    ''' Alignment of the summed values on the summary row. Like the other alignment settings below,
    ''' it is only stored here and copied to the print form in the private Print.
    ''' </summary>
    Private mySumNumberAlign As StringAlignment = StringAlignment.Center
    <Description("设置汇总行的汇总数据(如果有汇总行的话)的水平对齐方式")> _
    Public Property SumNumberAlign() As StringAlignment
        Get
            Return mySumNumberAlign
        End Get
        Set(ByVal value As StringAlignment)
            mySumNumberAlign = value
        End Set
    End Property

    Private myTableBottomRightTitleAlign As StringAlignment = StringAlignment.Far
    <Description("设置表格页脚右边打印内容的对齐方式")> _
    Public Property TableBottomRightTitleAlign() As StringAlignment
        Get
            Return myTableBottomRightTitleAlign
        End Get
        Set(ByVal value As StringAlignment)
            myTableBottomRightTitleAlign = value
        End Set
    End Property

    Private myTableBottomMiddleTitleAlign As StringAlignment = StringAlignment.Center
    <Description("设置表格页脚中间打印内容的对齐方式")> _
    Public Property TableBottomMiddleTitleAlign() As StringAlignment
        Get
            Return myTableBottomMiddleTitleAlign
        End Get
        Set(ByVal value As StringAlignment)
            myTableBottomMiddleTitleAlign = value
        End Set
    End Property

    Private myTableBottomLeftTitleAlign As StringAlignment = StringAlignment.Near
    <Description("设置表格页脚左边打印内容的对齐方式")> _
    Public Property TableBottomLeftTitleAlign() As StringAlignment
        Get
            Return myTableBottomLeftTitleAlign
        End Get
        Set(ByVal value As StringAlignment)
            myTableBottomLeftTitleAlign = value
        End Set
    End Property

    Private myTableTopRightTitleAlign As StringAlignment = StringAlignment.Far
    <Description("设置表格页眉右边打印内容的对齐方式")> _
    Public Property TableTopRightTitleAlign() As StringAlignment
        Get
            Return myTableTopRightTitleAlign
        End Get
        Set(ByVal value As StringAlignment)
            myTableTopRightTitleAlign = value
        End Set
    End Property

    Private myTableTopMiddleTitleAlign As StringAlignment = StringAlignment.Center
    <Description("设置表格页眉中间打印内容的对齐方式")> _
    Public Property TableTopMiddleTitleAlign() As StringAlignment
        Get
            Return myTableTopMiddleTitleAlign
        End Get
        Set(ByVal value As StringAlignment)
            myTableTopMiddleTitleAlign = value
        End Set
    End Property

    Private myTableTopLeftTitleAlign As StringAlignment = StringAlignment.Near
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
    ''' Passed to the print form as papername; the described tie to PaperKind being Custom is not
    ''' checked anywhere in this class.
    ''' </summary>
    Private mypapername As String = ""
    <Description("设置或获取默认使用的打印纸张名称，注意，只有当PaperKind属性设置为Custom(0)时才有效")> _
    Public Property PaperName() As String
        Get
            Return mypapername
        End Get
        Set(ByVal value As String)
            mypapername = value
        End Set
    End Property

    Private myprintername As String = ""
    <Description("设置或获取用于文档打印的默认打印机，为空表示使用计算机当前默认打印机进行打印")> _
    Public Property PrinterName() As String
        Get
            Return myprintername
        End Get
        Set(ByVal value As String)
            ' Trimmed on assignment, so a name made only of spaces is stored as an empty string.
            ' CreatePaper and IsValidPaper read this property, and the private Print passes it on
            ' as currentprintname.
            myprintername = value.Trim
        End Set
    End Property

    ''' <summary>
    ''' Copied to the print form as myisuseAPIprintDialog; this class itself opens neither kind of
    ''' dialog.
    ''' </summary>
    Private myisuseAPIprintDialog As Boolean = False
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
    ''' Also steers parsing: PrintFa passes it to WebParmHtml, and when it is True none of the
    ''' configured table fonts and colours are applied to the parsed grid.
    ''' </summary>
    Private myusetablestyle As Boolean = False
    Public Property IsUseTableStyle() As Boolean
        Get
            Return myusetablestyle
        End Get
        Set(ByVal value As Boolean)
            myusetablestyle = value
        End Set
    End Property

    ''' <summary>
    ''' Font for the summary row, which stays Nothing until this succeeds. Like every font setter
    ''' here, it builds the font through webModule.SetFont and keeps the previous font when that
    ''' returns Nothing.
    ''' </summary>
    Public Sub SetSumFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim newfont As Font = webModule.SetFont(fontname, fontsize, fontstyle)
        If newfont Is Nothing Then
            Exit Sub
        Else
            mysumfont = newfont
        End If
    End Sub

    Private mygroupnewpage As Boolean = False
    <Description("如果要分组打印（指定了分组列GroupColumn），不同的组是否换新页打印，为TRUE表示不同的组换新页打印，为FALSE表示不同的分组连续打印")> _
    Public Property GroupNewPage() As Boolean
        Get
            Return mygroupnewpage
        End Get
        Set(ByVal value As Boolean)
            mygroupnewpage = value
        End Set
    End Property

    Private mygroupcolumn As String = ""
    <Description("指定要分组的列（即显示文本），只能指定一个列，为空表示不分组。注意，如果要分组打印或汇总，您应当先按要分组的列排序，或都同时将要分组的列设置为排序列（SortColumn，请参见该列说明），否则本控件是不会自动按分组列进行排序的。")> _
    Public Property GroupColumn() As String
        Get
            Return mygroupcolumn
        End Get
        Set(ByVal value As String)
            ' Appending an empty string turns a Nothing argument into an empty string, so the
            ' stored column name is never Nothing.
            mygroupcolumn = value & ""
        End Set
    End Property


    ''' <summary>
    ''' Stored as ListSortDirection but exposed as a Boolean, True meaning Ascending; the private
    ''' Print converts it back to a Boolean for the form's mysorttype.
    ''' </summary>
    Dim mysortmode As System.ComponentModel.ListSortDirection = ListSortDirection.Ascending
    <Description("指定排序列（SortColumn）的排序方式，升序或降序,TRUE表示升序")> _
    Public Property SortMode() As Boolean
        Get
            If mysortmode = ListSortDirection.Ascending Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                mysortmode = ListSortDirection.Ascending
            Else
                mysortmode = ListSortDirection.Descending
            End If
        End Set
    End Property

    Dim mysortcolumn As String = ""
    <Description("设置打印DataGridVie时要排序的列（指列的名标题显示文本），只能指定一个列，为空表示不排序。注意，控件总是将列当作文本列来排序，因此您应当指定文本列做为排序列，否则排序的结果可能不是您预期的结果。如果要排序的列不是文本列，您应当在调用本控件打印前先排好序，然后指定此属性为空")> _
    Public Property SortColumn() As String
        Get
            Return mysortcolumn
        End Get
        Set(ByVal value As String)
            ' Same Nothing-to-empty conversion as GroupColumn.
            mysortcolumn = value & ""
        End Set
    End Property
    Sub SetSumBackColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            ' Color.FromArgb(r, g, b) throws ArgumentException when any component lies outside 0
            ' to 255, and the empty Catch then keeps the previous colour. For example,
            ' SetSumBackColor(300, 0, 0) changes nothing. The same holds for every RGB setter in
            ' this class.
            mysumbackcolor = Color.FromArgb(r, g, b)
        Catch ex As Exception
        End Try
    End Sub
    Sub SetSumForeColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            mysumforecolor = Color.FromArgb(r, g, b)
        Catch ex As Exception
        End Try
    End Sub
    Private myisgroupnewrowid As Boolean = False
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
    ''' Semicolon-separated column titles, passed to the print form unparsed as myhzcolumns.
    ''' </summary>
    Private mysumcolumns As String = ""
    <Description("设置要进行汇总的列（指的是列的显示的文本），可以有多列，各列之间请用英文的分号;分隔。为空表示不汇总")> _
    Public Property SumColumns() As String
        Get
            Return mysumcolumns
        End Get
        Set(ByVal value As String)
            mysumcolumns = value & ""
        End Set
    End Property
    ''' <summary>
    ''' Default colours are Color.Empty and the font is Nothing. Until SetSumForeColor,
    ''' SetSumBackColor or SetSumFont succeed, the print form receives these empty values for the
    ''' summary row.
    ''' </summary>
    Dim mysumforecolor As Color = Nothing
    Dim mysumbackcolor As Color = Nothing
    Dim mysumfont As Font = Nothing
    Private myisaddrowid As Boolean = False
    <Description("是否在第一列前添加行号")> _
    Public Property IsAddRowID() As Boolean
        Get
            Return myisaddrowid
        End Get
        Set(ByVal value As Boolean)
            myisaddrowid = value
        End Set
    End Property

    Private myIsDGVCellValignmentCenter As Boolean = True
    <Description("打印DataGridView时,单元格文本垂直对齐方式是统一使用居中对齐打印,还是和水平对齐一样都使用DataGridView单元格本身的格式设置")> _
    Public Property IsDGVCellValignmentCenter() As Boolean
        Get
            Return myIsDGVCellValignmentCenter
        End Get
        Set(ByVal value As Boolean)
            myIsDGVCellValignmentCenter = value
        End Set
    End Property

    Dim mywindowTitle As String = "WEB网页DataGridView打印预览窗口"
    <Description("打印预览窗口标题栏要显示的文本")> _
    Public Property WindowTitle() As String
        Get
            Return mywindowTitle
        End Get
        Set(ByVal value As String)
            mywindowTitle = value
        End Set
    End Property

    Dim myisimmediateprint As Boolean = False
    <Description("是否立即打印而不显示打印预览窗口")> _
    Public Property IsImmediatePrint() As Boolean
        Get
            Return myisimmediateprint
        End Get
        Set(ByVal value As Boolean)
            myisimmediateprint = value
        End Set
    End Property

    ''' <summary>
    ''' Only copied across here as myIsImmediatePrintNotPreviewShowPrintDialog; its pairing with
    ''' IsImmediatePrint is decided by the print form.
    ''' </summary>
    Dim myisimmediateprintShowPrintDialog As Boolean = True
    <Description("如果IsImmediatePrint属性为TRUE，打印前是否显示选择打印机打印的对话框，默认为TRUE")> _
    Public Property IsImmediatePrintShowPrintDialog() As Boolean
        Get
            Return myisimmediateprintShowPrintDialog
        End Get
        Set(ByVal value As Boolean)
            myisimmediateprintShowPrintDialog = value
        End Set
    End Property


    Private mytitletextstyle As Integer = 0
    <Description("表格主标题文字的打印样式(为0到6,代表6种不同的文字打印方式,0表示普通文字,详情请参见帮助文件)")> _
    Public Property TitleTextStyle() As Integer
        Get
            Return mytitletextstyle
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range styles fall back to 0 rather than to the nearest end, so 7 and -1 both
            ' become 0.
            If value < 0 Or value > 6 Then value = 0
            mytitletextstyle = value
        End Set
    End Property

    Private mysubtitlestyle As Integer = 0
    <Description("表格辅标题文字的打印样式(为0到6,代表6种不同的文字打印方式,0表示普通文字,详情请参见帮助文件)")> _
    Public Property SubTitleStyle() As Integer
        Get
            Return mysubtitlestyle
        End Get
        Set(ByVal value As Integer)
            If value < 0 Or value > 6 Then value = 0
            mysubtitlestyle = value
        End Set
    End Property

    Private mywatermarktext As String = ""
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
    ''' Default watermark font, replaced only by a successful SetWaterMarkFont.
    ''' </summary>
    Private mywatermarkfont As Font = New Font("华文行楷", 80, FontStyle.Bold)
    Public Sub SetWaterMarkFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim newfont As Font = webModule.SetFont(fontname, fontsize, fontstyle)
        If newfont Is Nothing Then
            Exit Sub
        Else
            mywatermarkfont = newfont
        End If
    End Sub
    Private mywatermarklandscape As Boolean = True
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
    ''' The Byte type already bounds the value to 0 to 255, so the setter needs no check.
    ''' </summary>
    Private mywatermarkopacity As Byte = 128
    <Description("设置要打印的水印的透明程度,0表示完全透明,255表示完全不透明")> _
    Public Property WaterMarkOpacity() As Byte
        Get
            Return mywatermarkopacity
        End Get
        Set(ByVal value As Byte)
            mywatermarkopacity = value
        End Set
    End Property

    Private mywatermarkcolor As Color = Color.Red
    Sub SetWaterMarkColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            mywatermarkcolor = Color.FromArgb(r, g, b)
        Catch ex As Exception
        End Try

    End Sub

    Private myshapedepth As Integer = 18
    <Description("用DrawText、DrawCell等函数打印输出文字时，如果最后一个参数textoutstyle不为0(即输出除普通文字外的其他形式的特效文字时),要打印特效文字的深度(1/100厘米)")> _
    Public Property ShapeDepth() As Integer
        Get
            Return myshapedepth
        End Get
        Set(ByVal value As Integer)
            myshapedepth = value
        End Set
    End Property

    Dim myprintbackcolor As Boolean = True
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
    ''' Applied to the copied grid's GridColor in the private Print, so it affects the printed table
    ''' rather than the parsed source grid.
    ''' </summary>
    Private mygridcolor As Color = Color.Black
    Sub SetGridColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            mygridcolor = Color.FromArgb(r, g, b)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Table footer texts go to the print form as mytableleft, mytablemiddle and mytableright; the
    ''' table header texts below go as mytablel, mytablem and mytabler.
    ''' </summary>
    Private mytableright As String = ""
    <Description("表格页脚右边要打印的内容，不会每页打印，仅在最后一页的尾部打印")> _
    Public Property TableFooterRight() As String
        Get
            Return mytableright
        End Get
        Set(ByVal value As String)
            mytableright = value
        End Set
    End Property

    Private mytablemiddle As String = ""
    <Description("表格页脚中间要打印的内容，不会每页打印，仅在最后一页的尾部打印")> _
    Public Property TableFooterMiddle() As String
        Get
            Return mytablemiddle
        End Get
        Set(ByVal value As String)
            mytablemiddle = value
        End Set
    End Property


    Private mytableleft As String = ""
    <Description("表格页脚左边要打印的内容，不会每页打印，仅在最后一页的尾部打印")> _
    Public Property TableFooterLeft() As String
        Get
            Return mytableleft
        End Get
        Set(ByVal value As String)
            mytableleft = value
        End Set
    End Property

    Private mytabler As String = ""
    <Description("表格页眉右边要打印的内容，如果标题行设置为每页重复打印，则表格页眉也会每页重复打印，否则只在首页打印")> _
    Public Property TableHeaderRight() As String
        Get
            Return mytabler
        End Get
        Set(ByVal value As String)
            mytabler = value
        End Set
    End Property


    Private mytablem As String = ""
    <Description("表格页眉中间要打印的内容，如果标题行设置为每页重复打印，则表格页眉也会每页重复打印，否则只在首页打印")> _
    Public Property TableHeaderMiddle() As String
        Get
            Return mytablem
        End Get
        Set(ByVal value As String)
            mytablem = value
        End Set
    End Property

    Private mytablel As String = ""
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
    ''' Page header and footer texts are passed as plain templates; no [页码] or [总页数] replacement
    ''' happens in this class.
    ''' </summary>
    Private mypageright As String = ""
    <Description("页面页脚右边要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")> _
    Public Property PageFooterRight() As String
        Get
            Return mypageright
        End Get
        Set(ByVal value As String)
            mypageright = value
        End Set
    End Property


    ''' <summary>
    ''' The only page text with a non-empty default. It uses both placeholder tokens, so a fresh
    ''' instance passes a page-count footer template to the print form.
    ''' </summary>
    Private mypagemiddle As String = "共[总页数]页 第[页码]页"
    <Description("页面页脚中间要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")> _
    Public Property PageFooterMiddle() As String
        Get
            Return mypagemiddle
        End Get
        Set(ByVal value As String)
            mypagemiddle = value
        End Set
    End Property


    Private mypageleft As String = ""
    <Description("页面页脚左边要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")> _
    Public Property PageFooterLeft() As String
        Get
            Return mypageleft
        End Get
        Set(ByVal value As String)
            mypageleft = value
        End Set
    End Property

    Private mypager As String = ""
    <Description("页面页眉右边要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")> _
    Public Property PageHeaderRight() As String
        Get
            Return mypager
        End Get
        Set(ByVal value As String)
            mypager = value
        End Set
    End Property


    Private mypagem As String = ""
    <Description("页面页眉中间要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")> _
    Public Property PageHeaderMiddle() As String
        Get
            Return mypagem
        End Get
        Set(ByVal value As String)
            mypagem = value
        End Set
    End Property

    Private mypagel As String = ""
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
    ''' Default text colour, passed to the print form as mydefaultcolor.
    ''' </summary>
    Private mydefaultcolor As Color = Color.Black
    Sub SetTextForeColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            mydefaultcolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try

    End Sub


    Private myfootercolor As Color = Color.Black
    Sub SetPageFooterColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            myfootercolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try
    End Sub

    Private myheadercolor As Color = Color.Black
    Sub SetPageHeaderColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            myheadercolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This and the table and page header and footer fonts below start as fixed defaults and change
    ''' only through their setters, which keep the old font on failure.
    ''' </summary>
    Private mybottomfont As Font = New Font("宋体", 10)
    Sub SetTableFooterFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim newfont As Font = webModule.SetFont(fontname, fontsize, fontstyle)
        If newfont Is Nothing Then
            Exit Sub
        Else
            mybottomfont = newfont
        End If
    End Sub

    Private mytopfont As Font = New Font("宋体", 10)
    Sub SetTableHeaderFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim newfont As Font = webModule.SetFont(fontname, fontsize, fontstyle)
        If newfont Is Nothing Then
            Exit Sub
        Else
            mytopfont = newfont
        End If
    End Sub

    Private myfooterfont As Font = New Font("华文行楷", 9)
    Sub SetPageFooterFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim newfont As Font = webModule.SetFont(fontname, fontsize, fontstyle)
        If newfont Is Nothing Then
            Exit Sub
        Else
            myfooterfont = newfont
        End If
    End Sub

    Private myheaderfont As Font = New Font("华文行楷", 9)
    Sub SetPageHeaderFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim newfont As Font = webModule.SetFont(fontname, fontsize, fontstyle)
        If newfont Is Nothing Then
            Exit Sub
        Else
            myheaderfont = newfont
        End If
    End Sub

    Private mypapermargin As Margins = New Margins(254, 254, 254, 254)
    ''' <summary>
    ''' Writes into the existing Margins object instead of creating a new one, and the private Print
    ''' hands that object to the print form. Margins itself rejects negative values with
    ''' ArgumentException, which reaches the caller because nothing here catches it.
    ''' </summary>
    Sub SetPaperMargins(ByVal leftmargin As Integer, ByVal rightmargin As Integer, ByVal topmargin As Integer, ByVal bottommargin As Integer)
        mypapermargin.Left = leftmargin
        mypapermargin.Top = topmargin
        mypapermargin.Bottom = bottommargin
        mypapermargin.Right = rightmargin
    End Sub

    Private mypaperkind As PaperKind = PaperKind.A4
    <Description("设置打印纸张类型")> _
    Public Property PaperKind() As PaperKind
        Get
            Return mypaperkind
        End Get
        Set(ByVal value As PaperKind)
            mypaperkind = value
        End Set
    End Property

    Private mydocumentname As String = "网页表格打印"
    <Description("设置要打印的文档的名称,该名称将显示在打印任务中")> _
    Public Property DocuMentName() As String
        Get
            Return mydocumentname
        End Get
        Set(ByVal value As String)
            mydocumentname = value
        End Set
    End Property

    Private myfixedcols As Integer = 1
    <Description("在横向跨页打印DataGridView表格时,每页都要重复打印的左边固定列的列数,仅当PrintType属性为跨页打印MulPagesPrint时才有效")> _
    Public Property FixedCols() As Integer
        Get
            Return myfixedcols
        End Get
        Set(ByVal value As Integer)
            ' Zero and negatives both become 0, so no fixed columns repeat; -2 is stored as 0.
            If value <= 0 Then
                value = 0
            End If
            myfixedcols = value
        End Set
    End Property

    Private mylastpagemode As Boolean = True
    <Description("在以多栏形式打印DataGridView的情况下,最后一页的打印方式,为TRUE表示最后一页先打印满各栏上边的内容,为FALSE表示先打印满左边栏的内容,仅当PrintType属性为多栏打印MulColsPrint时才有效")> _
    Public Property LastPageMode() As Boolean
        Get
            Return mylastpagemode
        End Get
        Set(ByVal value As Boolean)
            mylastpagemode = value
        End Set
    End Property

    Private mycolumnspace As Single = 50
    <Description("指定栏间距(以1/100厘米为单位),仅当PrintType属性为多栏打印MulColsPrint时才有效")> _
    Public Property ColumnSpace() As Single
        Get
            Return mycolumnspace
        End Get
        Set(ByVal value As Single)
            mycolumnspace = value
        End Set
    End Property

    Private mycolumns As Integer = 2
    <Description("指定每页要打印的栏数,仅当PrintType属性为多栏打印MulColsPrint时才有效")> _
    Public Property Columns() As Integer
        Get
            Return mycolumns
        End Get
        Set(ByVal value As Integer)
            ' At least one column per page is enforced: 0 or -3 is stored as 1.
            If value <= 0 Then
                value = 1
            End If
            mycolumns = value
        End Set
    End Property

    Private myprintzero As Boolean = False
    <Description("以工资条形式打印时,为零值和空值的列是否要打印,TRUE表示打印,FALSE表示不打印,仅对PrintType属性为工资条形式打印GZTPrint有效")> _
    Public Property PrintZero() As Boolean
        Get
            Return myprintzero
        End Get
        Set(ByVal value As Boolean)
            myprintzero = value
        End Set
    End Property


    Private mylinespace As Single = 50
    <Description("以工资条形式打印时,每项工资条之间的行间距(以1/100厘米为单),仅对PrintType属性为工资条形式打印GZTPrint时有效")> _
    Public Property LineSpace() As Single
        Get
            Return mylinespace
        End Get
        Set(ByVal value As Single)
            mylinespace = value
        End Set
    End Property

    Private myborder As String = "1111"
    <Description("打印的表格边框样式,用4位数字表示(如1111,1221),分别代表左、上、右、下4条边框的宽度,0000表示无边框")> _
    Public Property Border() As String
        Get
            Return myborder
        End Get
        Set(ByVal value As String)
            ' Anything not exactly four characters long, or not accepted by IsNumeric, falls back
            ' to "1111". So "12" and "1a21" both become "1111", while "1221" is kept, one digit
            ' per edge in the order left, top, right, bottom.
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

    Private myreppagetitle As Boolean = True
    <Description("如果表格无法在一页中打印完,是否每一页都重复打印标题(包括主标题.小标题等)")> _
    Public Property PrintTitlePerPage() As Boolean
        Get
            Return myreppagetitle
        End Get
        Set(ByVal value As Boolean)
            myreppagetitle = value
        End Set
    End Property

    Private myminfontsize As Single = 6
    <Description("如果表格单元格的内容太多而单元格太小时,程序会自动缩小字号打印,此处指定所能缩小到的最小字号")> _
    Public Property MinFontSize() As Single
        Get
            Return myminfontsize
        End Get
        Set(ByVal value As Single)
            ' Zero and negatives are stored as 0; -1 becomes 0.
            If value <= 0 Then value = 0
            myminfontsize = value
        End Set
    End Property

    ''' <summary>
    ''' Held as an Integer starting at GeneralPrint and converted to and from mytype by the
    ''' property; the value is copied to the print form as printtype.
    ''' </summary>
    Private myprinttype As Integer = mytype.GeneralPrint
    <Description("DataGridView表格的打印格式,GeneralPrint表示普通表格,MulColsPrint表示多栏打印,MulPagesPrint跨页打印,GZTPrint表示工资条样式打印")> _
    Public Property PrintType() As mytype
        Get
            Return myprinttype
        End Get
        Set(ByVal value As mytype)
            myprinttype = value
        End Set
    End Property

    ''' <summary>
    ''' Values start at 1, so the zero value of an uninitialised mytype matches none of the four
    ''' layouts.
    ''' </summary>
    Public Enum mytype As Integer
        GeneralPrint = 1
        MulColsPrint = 2
        MulPagesPrint = 3
        GZTPrint = 4
    End Enum

    Dim myPaperLandscape As Boolean = False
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
    ''' When this is empty, PrintFa fills it with the title parsed from the HTML for the duration of
    ''' one print.
    ''' </summary>
    Dim ztitle As String = ""
    <Description("要打印表格时显示的主标题内容")> _
    Public Property MainTitle() As String
        Get
            Return ztitle
        End Get
        Set(ByVal value As String)
            ztitle = value
        End Set
    End Property


    Dim ftitle As String = ""
    <Description("打印表格时的显示的辅标题(小标题)内容")> _
    Public Property SubTitle() As String
        Get
            Return ftitle
        End Get
        Set(ByVal value As String)
            ftitle = value
        End Set
    End Property



    Sub SetMainTitleFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim newfont As Font = webModule.SetFont(fontname, fontsize, fontstyle)
        If newfont Is Nothing Then
            Exit Sub
        Else
            ztitlefont = newfont
        End If
    End Sub

    Sub SetSubTitleFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        Dim newfont As Font = webModule.SetFont(fontname, fontsize, fontstyle)
        If newfont Is Nothing Then
            Exit Sub
        Else
            ftitlefont = newfont
        End If
    End Sub

    ''' <summary>
    ''' Declared after their setters; VB runs field initialisers on construction regardless of
    ''' declaration order, so the setters never see these as Nothing.
    ''' </summary>
    Dim ztitlefont As Font = New Font("黑体", 16, FontStyle.Bold)
    Dim ftitlefont As Font = New Font("宋体", 12, FontStyle.Regular)

    ''' <summary>
    ''' Horizontal placement of the whole table on the page, passed on as bgalignment.
    ''' </summary>
    Dim bgalignment As StringAlignment = StringAlignment.Center
    <Description("打印的DatagridView表格在页面中的水平对齐方式,分别用0,1,2表示左中右对齐")> _
    Public Property Alignment() As StringAlignment
        Get
            Return bgalignment
        End Get
        Set(ByVal value As StringAlignment)
            bgalignment = value
        End Set
    End Property

    Dim myzoomtopaperwidth As Boolean = True
    <Description("打印的DataGridView表格是否自动调整为适合纸张宽度")> _
    Public Property ZoomToPaperWidth() As Boolean
        Get
            Return myzoomtopaperwidth
        End Get
        Set(ByVal value As Boolean)
            myzoomtopaperwidth = value
        End Set
    End Property

    Dim myautoresizerowheight As Boolean = True
    <Description("打印的DataGridView表格是否自动调整行高(对于分栏打印的其他打印方式则只有在ZoomToPaperWidth为TRUE时才有效,对多栏打印总有效(建议设置为TRUE))")> _
    Public Property AutoResizeRowHeight() As Boolean
        Get
            Return myautoresizerowheight
        End Get
        Set(ByVal value As Boolean)
            myautoresizerowheight = value
        End Set
    End Property

    ''' <summary>
    ''' Default header-row and body fonts. PrintFa applies them to the parsed grid's
    ''' ColumnHeadersDefaultCellStyle and DefaultCellStyle unless IsUseTableStyle is True.
    ''' </summary>
    Dim mytablecolumnfont As Font = New Font("宋体", 11, FontStyle.Regular)
    Dim mytabletextfont As Font = New Font("宋体", 10.5, FontStyle.Regular)

    Dim mytablecolumnforecolor As Color = Color.Black
    Dim mytabletextforecolor As Color = Color.Black
    Dim mytablecolumnbackcolor As Color = Color.LightGray
    Dim mytabletextbackcolor As Color = Color.White

    ''' <summary>
    ''' FromArgb(0) has ToArgb 0, which PrintFa treats as unset, so alternating rows keep the grid's
    ''' normal style until a setter succeeds. SetAlternatingRowsForeColor(0, 0, 0) still counts as
    ''' set, because opaque black has ToArgb -16777216, not 0.
    ''' </summary>
    Dim myalterforecolor As Color = Color.FromArgb(0)
    Dim myalterbackcolor As Color = Color.FromArgb(0)

    ''' <summary>
    ''' Unlike the plain font setters, this one fills in missing arguments from the current header
    ''' font. An empty name, a size of 0 or less, or a style below 0 keeps the current value, so
    ''' SetTableColumnFont("", 12, -1) changes only the size to 12.
    ''' </summary>
    Sub SetTableColumnFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        ' When no current font exists, the arguments pass through unchanged.
        If mytablecolumnfont Is Nothing Then
        Else
            If fontname = "" Then
                fontname = mytablecolumnfont.Name
            End If
            If fontsize <= 0 Then
                fontsize = mytablecolumnfont.Size
            End If
            If fontstyle < 0 Then
                fontstyle = mytablecolumnfont.Style
            End If
        End If
        Dim newfont As Font = webModule.SetFont(fontname, fontsize, fontstyle)
        If newfont Is Nothing Then
            Exit Sub
        Else
            mytablecolumnfont = newfont
        End If
    End Sub
    ''' <summary>
    ''' Same defaulting rules as SetTableColumnFont, applied to the body-text font.
    ''' </summary>
    Sub SetTableTextFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer)
        If mytabletextfont Is Nothing Then
        Else
            If fontname = "" Then
                fontname = mytabletextfont.Name
            End If
            If fontsize <= 0 Then
                fontsize = mytabletextfont.Size
            End If
            If fontstyle < 0 Then
                fontstyle = mytabletextfont.Style
            End If
        End If
        Dim newfont As Font = webModule.SetFont(fontname, fontsize, fontstyle)
        If newfont Is Nothing Then
            Exit Sub
        Else
            mytabletextfont = newfont
        End If
    End Sub

    Sub SetTableColumnForeColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            mytablecolumnforecolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try

    End Sub


    Sub SetTableColumnBackColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            mytablecolumnbackcolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try

    End Sub


    Sub SetTableTextForeColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)

        Try
            mytabletextforecolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try

    End Sub


    Sub SetTableTextBackColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)

        Try
            mytabletextbackcolor = Color.FromArgb(r, g, b)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' These become the grid's AlternatingRowsDefaultCellStyle colours in PrintFa, subject to the
    ''' zero-ARGB rule noted at their fields.
    ''' </summary>
    Sub SetAlternatingRowsForeColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            myalterforecolor = Color.FromArgb(r, g, b)
        Catch ex As Exception
        End Try

    End Sub


    Sub SetAlternatingRowsBackColor(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Try
            myalterbackcolor = Color.FromArgb(r, g, b)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Prints without a scheme file; tt is the HTML handed to the parser.
    ''' </summary>
    Public Sub Print(ByVal tt As String, Optional ByVal isShowSettingDialog As Boolean = True, Optional ByVal tableheaderrows As Integer = 1)
        PrintFa(tt, "", isShowSettingDialog, tableheaderrows)
    End Sub


    ''' <summary>
    ''' Parses the HTML in tt into a temporary grid, optionally fetches a print scheme file, styles
    ''' the grid and passes it to the private Print, which shows the print form. tableheaderrows
    ''' tells the parser how many leading rows form the header.
    ''' </summary>
    Public Sub PrintFa(ByVal tt As String, ByVal schemefile As String, Optional ByVal isShowSettingDialog As Boolean = True, Optional ByVal tableheaderrows As Integer = 1)
        ' Values below one are raised to 1, so 0 and -5 both parse a single header row.
        If tableheaderrows < 1 Then tableheaderrows = 1

        Dim myprogress As progress2 = New progress2
        myprogress.Label1.Text = "正在分析要打印的表格，请稍侯……"
        myprogress.Show()
        ' Lets the progress window paint before the parse occupies the UI thread.
        Application.DoEvents()
        ' Disabling user-added rows removes the trailing new-row placeholder, which would
        ' otherwise count in Rows.Count and be copied as data.
        Dim destinetable As DataGridView = New DataGridView
        destinetable.AllowUserToAddRows = False
        destinetable.AllowUserToDeleteRows = False
        Application.DoEvents()
        Dim web As WebParmHtml = New WebParmHtml(myusetablestyle)
        Dim webheader As TreeView = Nothing
        ' The parse fills destinetable and returns a title; webheader starts as Nothing and is
        ' later passed on as the header tree.
        Dim mytitle As String = web.ParaseHTML(tt, destinetable, webheader, tableheaderrows)
        myprogress.Close()
        myprogress.Dispose()
        Dim mygiventitle As String = MainTitle '表格的标题只用于这次打印
        ' Appending an empty string makes a Nothing title count as empty, so the parsed title is
        ' used only when no title was given.
        If MainTitle & "" = "" Then MainTitle = mytitle



        If Not Trim(schemefile) = "" Then
            Dim localfilename As String = My.Computer.FileSystem.GetTempFileName '这样做是为了避免如果schemefile和系统的某个文件名重名的话写该文件时会有问题，所以先放在临时文件里打印
            Dim myprogress2 As progress2 = New progress2
            myprogress2.Label1.Text = "正在下载打印方案文件，请稍侯……"
            myprogress2.Show()
            Application.DoEvents()
            ' In this single-line If, both statements after Else belong to the failure branch. On
            ' success the temporary copy replaces schemefile; on failure schemefile becomes empty
            ' and the file GetTempFileName already created is deleted. Either way schemefile ends
            ' as a temporary path or empty, never the caller's original.
            If webModule.DownLoadFile(schemefile, localfilename) = True Then schemefile = localfilename Else schemefile = "" : My.Computer.FileSystem.DeleteFile(localfilename)
            myprogress2.Close()
            myprogress2.Dispose()
        End If

        ' With IsUseTableStyle True, the styles taken from the HTML are left alone. Otherwise each
        ' configured font or colour is applied, and a colour whose ToArgb is 0 is treated as unset
        ' and skipped.
        If Not myusetablestyle Then

            '设置标题行的字体
            If mytablecolumnfont Is Nothing Then
            Else
                Try
                    destinetable.ColumnHeadersDefaultCellStyle.Font = mytablecolumnfont
                Catch ex As Exception

                End Try
            End If
            '设置标题行的前景色
            If mytablecolumnforecolor.ToArgb = 0 Then
            Else
                Try
                    destinetable.ColumnHeadersDefaultCellStyle.ForeColor = mytablecolumnforecolor
                Catch ex As Exception

                End Try
            End If
            '设置标题行的背景色
            If mytablecolumnbackcolor.ToArgb = 0 Then
            Else
                Try
                    destinetable.ColumnHeadersDefaultCellStyle.BackColor = mytablecolumnbackcolor
                Catch ex As Exception

                End Try
            End If

            If Not mytabletextfont Is Nothing Then
                Try
                    destinetable.DefaultCellStyle.Font = mytabletextfont
                Catch ex As Exception

                End Try
            End If

            '设置文本行的前景色
            If mytabletextforecolor.ToArgb = 0 Then
            Else
                Try
                    destinetable.DefaultCellStyle.ForeColor = mytabletextforecolor
                Catch ex As Exception

                End Try
            End If

            '设置文本行的背景色
            If mytabletextbackcolor.ToArgb = 0 Then
            Else
                Try
                    destinetable.DefaultCellStyle.BackColor = mytabletextbackcolor
                Catch ex As Exception

                End Try
            End If


            '设置偶数行的前景色
            If myalterforecolor.ToArgb = 0 Then
            Else
                Try
                    destinetable.AlternatingRowsDefaultCellStyle.ForeColor = myalterforecolor
                Catch ex As Exception

                End Try
            End If

            '设置偶数行的背景色
            If myalterbackcolor.ToArgb = 0 Then
            Else
                Try
                    destinetable.AlternatingRowsDefaultCellStyle.BackColor = myalterbackcolor
                Catch ex As Exception

                End Try
            End If

        End If
        ' Columns are sized to their content first, so the row auto-sizing below measures cells
        ' against the final column widths.
        destinetable.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

        destinetable.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)


        ' Hands the styled grid to the private overload; destinetable is not used again here.
        Print(destinetable, isShowSettingDialog, schemefile, webheader)
        ' Restores the caller's title, possibly empty, so a parsed title does not carry into the
        ' next print.
        MainTitle = mygiventitle

    End Sub
    ''' <summary>
    ''' Validates the grid and builds a fresh DataGridViewPrintSet for this one job, copying every
    ''' setting of this instance into it. It then fixes the header height for multi-level headers,
    ''' shows the form, disposes it and removes the temporary scheme file.
    ''' </summary>
    Private Sub Print(ByVal DGVtoprint As DataGridView, Optional ByVal isShowSettingDialog As Boolean = True, Optional ByVal schemefilename As String = "", Optional ByVal tableheader As TreeView = Nothing)
        If DGVtoprint Is Nothing Then
            MsgBox("不能打印，您没有提供合法的打印表格")
            Exit Sub
        End If
        ' An empty grid ends the job before the form is built, and the scheme file is removed on
        ' this path too.
        If DGVtoprint.Rows.Count <= 0 Or DGVtoprint.ColumnCount <= 0 Then
            MsgBox("要打印的表格没有数据，因此不能打印")
            If My.Computer.FileSystem.FileExists(schemefilename) Then My.Computer.FileSystem.DeleteFile(schemefilename)
            Exit Sub
        End If        '新建一个Dgvprintset实例
        ' A new form per call means no state from an earlier print carries over; the assignments
        ' below are the only link between this component and the form.
        myPrintset = New DataGridViewPrintSet
        ' The form works on its own dgvtoprint, filled from the parsed grid; the grid colour and
        ' row count below are set on and read from that grid.
        CopyDataGridView(DGVtoprint, myPrintset.dgvtoprint)
        myPrintset.dgvtoprint.GridColor = mygridcolor
        myPrintset.printtype = myprinttype
        myPrintset.PaperLandscape = myPaperLandscape
        myPrintset.printbackcolor = myprintbackcolor


        myPrintset.ztitle = ztitle
        myPrintset.ftitle = ftitle
        myPrintset.ztitlefont = ztitlefont
        myPrintset.ftitlefont = ftitlefont
        myPrintset.bgalignment = bgalignment
        myPrintset.zoomtopaperwidth = myzoomtopaperwidth
        myPrintset.autoresizerowheight = myautoresizerowheight

        myPrintset.minfontsize = myminfontsize
        myPrintset.reppagetitle = myreppagetitle
        myPrintset.myborder = myborder
        myPrintset.linespace = mylinespace
        myPrintset.printzero = myprintzero
        myPrintset.mycolumns = mycolumns
        myPrintset.columnspace = mycolumnspace
        myPrintset.lastpagemode = mylastpagemode
        myPrintset.fixedcols = myfixedcols
        myPrintset.documentname = mydocumentname
        myPrintset.paperkind = mypaperkind
        myPrintset.mypapermarign = mypapermargin
        ' Always True from this component; no property exposes it.
        myPrintset.autoformat = True
        myPrintset.mypagel = mypagel
        myPrintset.mypagem = mypagem
        myPrintset.mypager = mypager
        myPrintset.mypageleft = mypageleft
        myPrintset.mypageright = mypageright
        myPrintset.mypagemiddle = mypagemiddle
        myPrintset.mytablel = mytablel
        myPrintset.mytablem = mytablem
        myPrintset.mytabler = mytabler
        myPrintset.mytableleft = mytableleft
        myPrintset.mytablemiddle = mytablemiddle
        myPrintset.mytableright = mytableright
        myPrintset.myfooterfont = myfooterfont
        myPrintset.myheaderfont = myheaderfont
        myPrintset.mytopfont = mytopfont
        myPrintset.mybottomfont = mybottomfont
        myPrintset.myfootercolor = myfootercolor
        myPrintset.myheadercolor = myheadercolor
        myPrintset.mydefaultcolor = mydefaultcolor
        myPrintset.mywatermarkcolor = mywatermarkcolor
        myPrintset.mywatermarkfont = mywatermarkfont
        myPrintset.mywatermarklandscape = mywatermarklandscape
        myPrintset.mywatermarkopacity = mywatermarkopacity
        myPrintset.mywatermarktext = mywatermarktext
        myPrintset.myshapedepth = myshapedepth
        myPrintset.mytitletextstyle = mytitletextstyle
        myPrintset.mysubtitlestyle = mysubtitlestyle


        myPrintset.schemefilename = schemefilename
        ' Taken after CopyDataGridView, so it counts the rows of the grid the form prints.
        myPrintset.datarowcount = myPrintset.dgvtoprint.RowCount

        myPrintset.myaddrowid = myisaddrowid
        myPrintset.mywindowtext = mywindowTitle

        myPrintset.myIsDGVCellValignmentCenter = myIsDGVCellValignmentCenter
        myPrintset.myisimmediateprint = myisimmediateprint
        myPrintset.myaddrowid = myisaddrowid
        myPrintset.myaddrownew = myisgroupnewrowid
        myPrintset.myhzcolumns = mysumcolumns
        myPrintset.myhzforecolor = mysumforecolor
        myPrintset.myhzbackcolor = mysumbackcolor
        myPrintset.myhzfont = mysumfont
        myPrintset.mysortcolumn = mysortcolumn
        If mysortmode = ListSortDirection.Ascending Then
            myPrintset.mysorttype = True
        Else
            myPrintset.mysorttype = False
        End If
        myPrintset.mygroupcolumne = mygroupcolumn
        myPrintset.mygroupnewpage = mygroupnewpage

        myPrintset.myIsImmediatePrintNotPreviewShowPrintDialog = myisimmediateprintShowPrintDialog

        ' May be Nothing; it is handed to the form as myheader either way.
        myPrintset.myheader = tableheader
        myPrintset.currentprintname = myprintername
        myPrintset.papername = mypapername
        myPrintset.myisuseAPIprintDialog = myisuseAPIprintDialog
        myPrintset.myTableBottomLeftTitleAlign = myTableBottomLeftTitleAlign
        myPrintset.myTableBottomMiddleTitleAlign = myTableBottomMiddleTitleAlign
        myPrintset.myTableBottomRightTitleAlign = myTableBottomRightTitleAlign
        myPrintset.myTableTopLeftTitleAlign = myTableTopLeftTitleAlign
        myPrintset.myTableTopMiddleTitleAlign = myTableTopMiddleTitleAlign
        myPrintset.myTableTopRightTitleAlign = myTableTopRightTitleAlign
        myPrintset.mySumNumberAlign = mySumNumberAlign
        ' The same Image object is handed over, not a copy.
        myPrintset.mypagebackgroundimage = mypagebackgroundimage
        '这里我们忽略表头中存在跨行而不跨列的单元格的情况，这种情况下，由于我们不知道表格的行宽
        '因此确定不了表头的行高单元格的高度，所以如果存在跨行单元格，会强行为其扩展出与表头其他
        '行相同的单元格。
        '但是如果表头存在跨列而不跨行的单元格，那么我们可以大略算出表头每行的高度。
        If Not tableheader Is Nothing Then
            ' mytree pairs the header TreeView with the copied grid; GetLeves and GetColumns are
            ' used next to check that the two match.
            Dim myheader As mytree = New mytree(tableheader, myPrintset.dgvtoprint)
            Dim headerheight As Single = myPrintset.dgvtoprint.ColumnHeadersHeight '如果存在多个表头行，此时的高度并不准确，所以我们要修正
            ' The height is scaled only when the tree has at least one level and as many columns
            ' as the grid; otherwise the single-row height stays. Example: 24 per row and 3 levels
            ' gives 72.
            If myheader.GetLeves > 0 And myPrintset.dgvtoprint.ColumnCount = myheader.GetColumns Then
                headerheight *= myheader.GetLeves
                ' Switching to EnableResizing stops the grid from auto-sizing its header, so the
                ' multiplied height assigned next stays in place.
                myPrintset.dgvtoprint.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                myPrintset.dgvtoprint.ColumnHeadersHeight = headerheight
            End If
        End If

        ' Both branches run inside KeepFormsEnabled. Without the settings dialog the form is shown
        ' modelessly and start is called at once; with it, ShowDialog blocks until the user closes
        ' the form.
        KeepFormsEnabled(Sub()
        If isShowSettingDialog = False Then
            myPrintset.Show()
            myPrintset.start()
        Else
            myPrintset.ShowDialog()

        End If
        End Sub)

        ' Disposed as soon as the branch returns; on the modeless path that is right after start
        ' returns.
        myPrintset.Dispose()

        ' Deletes the downloaded scheme copy permanently, bypassing the Recycle Bin and showing
        ' only error dialogs. The path is a temporary file or empty, and FileExists is False for
        ' an empty path.
        If My.Computer.FileSystem.FileExists(schemefilename) Then
            My.Computer.FileSystem.DeleteFile(schemefilename, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
        End If
    End Sub
    ''' <summary>
    ''' Parses the HTML as printing does, but with WebParmHtml built for False, the same as
    ''' IsUseTableStyle False, and returns whatever DGVtoExcel.DGVToExcel reports. thetitle
    ''' overrides the parsed title when not empty, and filename is passed through unchanged.
    ''' </summary>
    Public Function ExportGVtoExcel(ByVal tt As String, Optional ByVal thetitle As String = "", Optional ByVal tableheaderrows As Integer = 1, Optional ByVal filename As String = "") As Boolean

        Dim myprogress As progress2 = New progress2
        myprogress.Label1.Text = "正在分析要导出数据的表格，请稍侯……"
        myprogress.Show()
        Application.DoEvents()
        Dim destinetable As DataGridView = New DataGridView
        destinetable.AllowUserToAddRows = False
        Application.DoEvents()
        Dim web As WebParmHtml = New WebParmHtml(False)
        Dim webheader As TreeView = Nothing
        ' tableheaderrows reaches the parser as given; unlike PrintFa, values below 1 are not
        ' raised here.
        Dim mytitle As String = web.ParaseHTML(tt, destinetable, webheader, tableheaderrows)
        If thetitle = "" Then

        Else
            mytitle = thetitle
        End If

        myprogress.Close()
        myprogress.Dispose()

        ' The parsed header tree goes along with the grid, so a multi-row header is available to
        ' the export as well.
        Return DGVtoExcel.DGVToExcel(destinetable, webheader, mytitle, filename, "", "")



    End Function
    ''' <summary>
    ''' Delegates to Module1 with the current PrinterName, so set PrinterName first to target a
    ''' specific printer.
    ''' </summary>
    Sub CreatePaper(ByVal papername As String, ByVal width As Integer, ByVal height As Integer)
        Module1.CreatePaper(PrinterName, papername, width, height)
    End Sub
    ''' <summary>
    ''' Checks the paper name against the printer named by PrinterName, through Module1.
    ''' </summary>
    Function IsValidPaper(ByVal papername As String) As Boolean
        Return Module1.IsValidPaper(PrinterName, papername)
    End Function

    ''' <summary>
    ''' Background image handed to the print form; Nothing means none.
    ''' </summary>
    Dim mypagebackgroundimage As Image = Nothing
    Sub SetPageBackGroundImage(ByVal imagefilename As String)
        If Not My.Computer.FileSystem.FileExists(imagefilename) Then
            mypagebackgroundimage = Nothing
        Else
            Try
                ' A missing or unreadable file clears the image instead of raising an error.
                ' Image.FromFile keeps the file open while the image lives, so the file stays
                ' locked until the image is disposed.
                mypagebackgroundimage = Image.FromFile(imagefilename)
            Catch ex As Exception
                mypagebackgroundimage = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Stores the caller's Image reference directly, so later changes to that object affect what
    ''' the next print receives.
    ''' </summary>
    Sub SetPageBackGroundImage(ByVal img As Image)
        mypagebackgroundimage = img
    End Sub

End Class
