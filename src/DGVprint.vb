''' <summary>
''' 打印DataGridView的组件。各属性是打印设置的初值；Print 把表格复制给设置对话框 myPrintset，连同这些设置(和方案文件)一起交给它，
''' 然后显示对话框，或者不显示对话框直接按设置生成预览(IsImmediatePrint 时直接打印)。
''' </summary>
Public Class DGVprint
    Inherits ComponentModel.Component

    ''' <summary>
    ''' This is the parameterless form for code. The other constructor adds the component to the
    ''' given container, so it is disposed together with that container.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal container As ComponentModel.IContainer)
        container.Add(Me)
    End Sub

    ''' <summary>打印格式：普通表格、多栏、跨页、工资条</summary>
    Public Enum mytype As Integer
        ''' <summary>
        ''' The values are numbered from 1, and Print passes the value on as the dialog's printtype.
        ''' </summary>
        GeneralPrint = 1
        MulColsPrint = 2
        MulPagesPrint = 3
        GZTPrint = 4
    End Enum

#Region "属性"
    ''' <summary>
    ''' Each property below is only an initial value. Print copies them one by one into a new dialog
    ''' at call time, so a change made after Print does not reach that job.
    ''' </summary>
    Public Property PrintType() As mytype = mytype.GeneralPrint
    Public Property PrinterName() As String = ""
    Public Property PaperKind() As Printing.PaperKind = Printing.PaperKind.A4
    ''' <summary>PaperKind 为 Custom 时使用的纸张名称</summary>
    Public Property PaperName() As String = ""
    ''' <summary>页边距，单位为1/100厘米</summary>
    Public Property PaperMargins() As Printing.Margins = New Printing.Margins(254, 254, 254, 254)
    Public Property PaperLandscape() As Boolean
    Public Property DocuMentName() As String = "表格打印"
    Public Property WindowTitle() As String = "DataGridView打印预览窗口"

    Public Property MainTitle() As String = ""
    Public Property MainTitleFont() As Font = New Font("黑体", 16, FontStyle.Bold)
    Public Property SubTitle() As String = ""
    Public Property SubTitleFont() As Font = New Font("宋体", 12)
    ''' <summary>标题文字样式0到6(普通文字、空心文字、普通阴影、空心阴影、浮雕一、浮雕二、块文本)</summary>
    Public Property TitleTextStyle() As Integer
    Public Property SubTitleStyle() As Integer
    ''' <summary>特效文字的深度</summary>
    Public Property ShapeDepth() As Integer = 18
    ''' <summary>标题和表格页眉页脚文字的颜色</summary>
    Public Property DefaultColor() As Color = Color.Black

    ''' <summary>表格在页面中的水平对齐</summary>
    Public Property Alignment() As StringAlignment = StringAlignment.Center
    ''' <summary>表格边框，四位数字依次为左、上、右、下</summary>
    Public Property Border() As String = "1111"
    ''' <summary>
    ''' GridColor is set on the copied grid itself rather than passed as a separate dialog field.
    ''' </summary>
    Public Property GridColor() As Color = Color.Black
    ''' <summary>
    ''' These layout switches go to the dialog unchanged, under the names used at the matching
    ''' assignments in Print.
    ''' </summary>
    Public Property ZoomToPaperWidth() As Boolean = True
    Public Property AutoResizeRowHeight() As Boolean = True
    Public Property AutoFormat() As Boolean = True
    Public Property MinFontSize() As Single = 6
    Public Property PrintTitlePerPage() As Boolean = True
    Public Property PrintBackColor() As Boolean = True
    Public Property IsDGVCellValignmentCenter() As Boolean = True
    Public Property IsPrintRowHeaderColumn() As Boolean
    ''' <summary>工资条之间的间距(1/100厘米)和是否打印零值</summary>
    Public Property LineSpace() As Single = 50
    Public Property PrintZero() As Boolean
    ''' <summary>多栏打印的栏数、栏间距(1/100厘米)和最后一页的排法</summary>
    Public Property Columns() As Integer = 2
    ''' <summary>
    ''' In the unit the summary gives, 50 is 0.5 cm.
    ''' </summary>
    Public Property ColumnSpace() As Single = 50
    Public Property LastPageMode() As Boolean = True
    ''' <summary>跨页打印时每页重复的左边列数</summary>
    Public Property FixedCols() As Integer = 1

    '页面页眉页脚，可用 [页码] 和 [总页数]
    Public Property PageHeaderLeft() As String = ""
    Public Property PageHeaderMiddle() As String = ""
    Public Property PageHeaderRight() As String = ""
    Public Property PageHeaderFont() As Font = New Font("华文行楷", 9)
    Public Property PageHeaderColor() As Color = Color.Black
    Public Property PageFooterLeft() As String = ""
    ''' <summary>
    ''' The default footer shows both placeholders. DGVprint passes the text on unreplaced; it does
    ''' no substitution itself.
    ''' </summary>
    Public Property PageFooterMiddle() As String = "共[总页数]页 第[页码]页"
    Public Property PageFooterRight() As String = ""
    Public Property PageFooterFont() As Font = New Font("华文行楷", 9)
    Public Property PageFooterColor() As Color = Color.Black
    Public Property IsDrawPageHeaderLine() As Boolean
    Public Property IsDrawPageFooterLine() As Boolean

    '表格页眉(标题之后、表格之前)和表格页脚(最后一页表格之后)
    Public Property TableHeaderLeft() As String = ""
    Public Property TableHeaderMiddle() As String = ""
    Public Property TableHeaderRight() As String = ""
    Public Property TableHeaderFont() As Font = New Font("宋体", 10)
    Public Property TableFooterLeft() As String = ""
    Public Property TableFooterMiddle() As String = ""
    Public Property TableFooterRight() As String = ""
    Public Property TableFooterFont() As Font = New Font("宋体", 10)
    ''' <summary>
    ''' These six alignments place the left, middle and right texts of the table header and of the
    ''' table footer.
    ''' </summary>
    Public Property TableTopLeftTitleAlign() As StringAlignment = StringAlignment.Near
    Public Property TableTopMiddleTitleAlign() As StringAlignment = StringAlignment.Center
    Public Property TableTopRightTitleAlign() As StringAlignment = StringAlignment.Far
    Public Property TableBottomLeftTitleAlign() As StringAlignment = StringAlignment.Near
    Public Property TableBottomMiddleTitleAlign() As StringAlignment = StringAlignment.Center
    Public Property TableBottomRightTitleAlign() As StringAlignment = StringAlignment.Far

    ''' <summary>排序列(列名)，总是按文本排序</summary>
    Public Property SortColumn() As String = ""
    Public Property SortMode() As ComponentModel.ListSortDirection = ComponentModel.ListSortDirection.Ascending
    Public Property GroupColumn() As String = ""
    Public Property GroupNewPage() As Boolean
    ''' <summary>要汇总的列名，以;分隔</summary>
    Public Property SumColumns() As String = ""
    ''' <summary>
    ''' These have no initial value: SumFont is Nothing and the two colours are Color.Empty unless
    ''' set, and they pass to the dialog as they are.
    ''' </summary>
    Public Property SumFont() As Font
    Public Property SumForeColor() As Color
    Public Property SumBackColor() As Color
    Public Property SumNumberAlign() As StringAlignment = StringAlignment.Center
    Public Property IsAddRowID() As Boolean
    ''' <summary>分组时每组的行号从1重新开始</summary>
    Public Property IsGroupNewRowID() As Boolean

    Public Property WaterMarkText() As String = ""
    Public Property WaterMarkFont() As Font = New Font("华文行楷", 80, FontStyle.Bold)
    Public Property WaterMarkColor() As Color = Color.Red
    ''' <summary>
    ''' This is a Byte, so it ranges from 0 to 255; 128 is about half of full opacity.
    ''' </summary>
    Public Property WaterMarkOpacity() As Byte = 128
    Public Property WaterMarkLandscape() As Boolean = True

    ''' <summary>不预览，直接打印；IsImmediatePrintShowPrintDialog 时先选打印机</summary>
    Public Property IsImmediatePrint() As Boolean
    Public Property IsImmediatePrintShowPrintDialog() As Boolean = True
    Public Property IsUseAPIprintDialog() As Boolean
    Public Property IsShowAboutPage() As Boolean = True
#End Region

    ''' <summary>
    ''' It is set only through SetPageBackGroundImage. Print hands the same Image object to each
    ''' dialog it makes, and nothing here disposes it, so it stays the caller's.
    ''' </summary>
    Private mypagebackgroundimage As Image

    ''' <summary>每页铺满整张纸的背景图片，Nothing 为不要背景</summary>
    Public Sub SetPageBackGroundImage(ByVal img As Image)
        mypagebackgroundimage = img
    End Sub

    ''' <summary>
    ''' 打印表格DGVtoprint：isShowSettingDialog 为 True 时先显示设置对话框，否则直接生成预览；schemefilename 为存在的
    ''' 方案文件时对话框载入它；tableheader 为多层表头。
    ''' </summary>
    Public Sub Print(ByVal DGVtoprint As DataGridView, Optional ByVal isShowSettingDialog As Boolean = True, Optional ByVal schemefilename As String = "", Optional ByVal tableheader As TreeView = Nothing)
        ' Both checks report in a message box and return before any dialog is made.
        If DGVtoprint Is Nothing Then
            MsgBox("不能打印，您没有提供合法的打印表格")
            Exit Sub
        End If
        ' A grid with rows but no columns, or with columns but no rows, also stops here.
        If DGVtoprint.Rows.Count <= 0 Or DGVtoprint.ColumnCount <= 0 Then
            MsgBox("要打印的表格没有数据，因此不能打印")
            Exit Sub
        End If
        ' A new dialog is made for each call and disposed at the end, so nothing set during one
        ' print reaches the next.
        myPrintset = New DataGridViewPrintSet
        With myPrintset
            ' The grid is copied into the dialog's dgvtoprint. Every later step, including the row
            ' count and the header height, works on that copy.
            CopyDataGridView(DGVtoprint, .dgvtoprint)
            .dgvtoprint.GridColor = GridColor
            .datarowcount = .dgvtoprint.RowCount
            .schemefilename = schemefilename
            .myheader = tableheader
            .printtype = PrintType
            .currentprintname = PrinterName
            .paperkind = PaperKind
            .papername = PaperName
            .mypapermarign = PaperMargins
            .PaperLandscape = PaperLandscape
            .documentname = DocuMentName
            .mywindowtext = WindowTitle
            .ztitle = MainTitle
            .ztitlefont = MainTitleFont
            .ftitle = SubTitle
            .ftitlefont = SubTitleFont
            .mytitletextstyle = TitleTextStyle
            .mysubtitlestyle = SubTitleStyle
            .myshapedepth = ShapeDepth
            .mydefaultcolor = DefaultColor
            .bgalignment = Alignment
            .myborder = Border
            .zoomtopaperwidth = ZoomToPaperWidth
            .autoresizerowheight = AutoResizeRowHeight
            .autoformat = AutoFormat
            .minfontsize = MinFontSize
            .reppagetitle = PrintTitlePerPage
            .printbackcolor = PrintBackColor
            .myIsDGVCellValignmentCenter = IsDGVCellValignmentCenter
            .linespace = LineSpace
            .printzero = PrintZero
            .mycolumns = Columns
            .columnspace = ColumnSpace
            .lastpagemode = LastPageMode
            .fixedcols = FixedCols
            .mypagel = PageHeaderLeft
            .mypagem = PageHeaderMiddle
            .mypager = PageHeaderRight
            .myheaderfont = PageHeaderFont
            .myheadercolor = PageHeaderColor
            .mypageleft = PageFooterLeft
            .mypagemiddle = PageFooterMiddle
            .mypageright = PageFooterRight
            .myfooterfont = PageFooterFont
            .myfootercolor = PageFooterColor
            .myisdrawpageheaderline = IsDrawPageHeaderLine
            .myisdrawpagefooterline = IsDrawPageFooterLine
            .mytablel = TableHeaderLeft
            .mytablem = TableHeaderMiddle
            .mytabler = TableHeaderRight
            .mytopfont = TableHeaderFont
            .mytableleft = TableFooterLeft
            .mytablemiddle = TableFooterMiddle
            .mytableright = TableFooterRight
            .mybottomfont = TableFooterFont
            .myTableTopLeftTitleAlign = TableTopLeftTitleAlign
            .myTableTopMiddleTitleAlign = TableTopMiddleTitleAlign
            .myTableTopRightTitleAlign = TableTopRightTitleAlign
            .myTableBottomLeftTitleAlign = TableBottomLeftTitleAlign
            .myTableBottomMiddleTitleAlign = TableBottomMiddleTitleAlign
            .myTableBottomRightTitleAlign = TableBottomRightTitleAlign
            .mysortcolumn = SortColumn
            ' The sort direction becomes a Boolean for the dialog: True for Ascending, False for
            ' Descending.
            .mysorttype = (SortMode = ComponentModel.ListSortDirection.Ascending)
            .mygroupcolumne = GroupColumn
            .mygroupnewpage = GroupNewPage
            .myhzcolumns = SumColumns
            .myhzfont = SumFont
            .myhzforecolor = SumForeColor
            .myhzbackcolor = SumBackColor
            .mySumNumberAlign = SumNumberAlign
            .myaddrowid = IsAddRowID
            .myaddrownew = IsGroupNewRowID
            .mywatermarktext = WaterMarkText
            .mywatermarkfont = WaterMarkFont
            .mywatermarkcolor = WaterMarkColor
            .mywatermarkopacity = WaterMarkOpacity
            .mywatermarklandscape = WaterMarkLandscape
            .mypagebackgroundimage = mypagebackgroundimage
            .myisimmediateprint = IsImmediatePrint
            .myIsImmediatePrintNotPreviewShowPrintDialog = IsImmediatePrintShowPrintDialog
            .myisuseAPIprintDialog = IsUseAPIprintDialog
            .myisshowaboutpage = IsShowAboutPage
            '多层表头：按树的层数加高标题行(跨行的单元格无法估计高度，按各层等高算)
            If Not tableheader Is Nothing Then
                ' mytree reads tableheader against the copied grid. For example, a 23-pixel header
                ' with a two-level tree becomes 46 pixels. When the tree has no levels, or its
                ' column count differs from the grid's, the height is left unchanged.
                Dim myheader As mytree = New mytree(tableheader, .dgvtoprint)
                If myheader.GetLeves > 0 And .dgvtoprint.ColumnCount = myheader.GetColumns Then
                    Dim headerheight As Single = .dgvtoprint.ColumnHeadersHeight * myheader.GetLeves
                    ' Auto-sizing is switched off before the assignment so that the new height is
                    ' kept. The Single height is narrowed implicitly to the Integer property.
                    .dgvtoprint.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                    .dgvtoprint.ColumnHeadersHeight = headerheight
                End If
            End If
            ' With the dialog, ShowDialog blocks until the dialog closes. Without it, the form is
            ' shown modelessly and start is called on it, using the settings already copied in.
            KeepFormsEnabled(Sub()
                                 If isShowSettingDialog Then
                                     .ShowDialog()
                                 Else
                                     .Show()
                                     .start()
                                 End If
                             End Sub)
            ' Dispose runs once KeepFormsEnabled has returned, in either branch.
            .Dispose()
        End With
    End Sub
End Class
