''' <summary>
''' 表格打印预览窗口：DataGridViewPrintSet 把要打印的表格和各项设置放进下面的字段，DataGridViewPrint1 据此生成文档。
''' 窗口显示时若 needrefresh 为 True 则重新生成；工具栏上的“打印设置”按钮隐藏本窗口，回到 myPrintset 设置对话框。
''' </summary>
Public Class showpreview

#Region "DataGridViewPrintSet 传来的设置"
    ''' <summary>
    ''' The grid to print and the tree that describes its multi-level column header, both passed on
    ''' to StartDo.
    ''' </summary>
    Public dgvtoprint As DataGridView
    Public myheader As TreeView
    Public printtype As Integer = 1
    Public mywindowtext As String = ""
    Public documentname As String = ""
    Public currentprintername As String = ""

    Public paperkind As Printing.PaperKind = Printing.PaperKind.A4
    Public papername As String = ""
    ''' <summary>页边距，单位为1/100厘米</summary>
    Public mypapermargin As Printing.Margins = New Printing.Margins(254, 254, 254, 254)
    Public PaperLandscape As Boolean = False

    Public ztitle As String = ""
    Public ftitle As String = ""
    Public ztitlefont As Font
    Public ftitlefont As Font
    Public mytitletextstyle As Integer
    Public mysubtitlestyle As Integer
    Public myshapedepth As Integer = 8

    Public bgalignment As StringAlignment = StringAlignment.Center
    Public myborder As String = "1111"
    Public zoomtopaperwidth As Boolean = True
    Public autoresizerowheight As Boolean = True
    Public autoformat As Boolean = True
    Public minfontsize As Single = 6
    Public reppagetitle As Boolean
    Public printbackcolor As Boolean
    Public myIsDGVCellValignmentCenter As Boolean = True
    Public linespace As Single
    Public printzero As Boolean
    Public mycolumns As Integer = 2
    Public columnspace As Single
    Public lastpagemode As Boolean = True
    Public fixedcols As Integer = 1

    '页面页眉、页脚(可含 [页码] 和 [总页数])
    Public pagel, pagem, pager, pageleft, pagemiddle, pageright As String
    Public headerfont, footerfont As Font
    Public headercolor, footercolor As Color
    Public myisdrawpageheaderline, myisdrawpagefooterline As Boolean
    '页边距右边的上、中、下三段文字
    Public myrightt, myrightm, myrightb As String
    Public myrightfont As Font
    Public myrightcolor As Color

    '表格页眉、页脚
    Public tablel, tablem, tabler, tableleft, tablemiddle, tableright As String
    Public topfont, bottomfont As Font
    ''' <summary>标题和表格页眉页脚文字的颜色</summary>
    Public defaultcolor As Color = Color.Black
    Public myTableTopLeftTitleAlign As StringAlignment = StringAlignment.Near
    Public myTableTopMiddleTitleAlign As StringAlignment = StringAlignment.Center
    Public myTableTopRightTitleAlign As StringAlignment = StringAlignment.Far
    Public myTableBottomLeftTitleAlign As StringAlignment = StringAlignment.Near
    Public myTableBottomMiddleTitleAlign As StringAlignment = StringAlignment.Center
    Public myTableBottomRightTitleAlign As StringAlignment = StringAlignment.Far

    '分组、汇总和行号
    Public mygroupcolumne As String = ""
    Public mygroupnewpage As Boolean
    Public myhzcolumns As String = ""
    Public myhzfont As Font
    Public myhzforecolor, myhzbackcolor As Color
    Public mySumNumberAlign As StringAlignment = StringAlignment.Center
    Public myaddrowid, myaddrownew As Boolean

    Public mywatermarktext As String = ""
    Public mywatermarkfont As Font = New Font("华文行楷", 80, FontStyle.Bold)
    Public mywatermarkcolor As Color = Color.Red
    Public mywatermarkopacity As Byte = 128
    Public mywatermarklandscape As Boolean = True
    Public mypagebackgroundimage As Image

    Public myisimmediateprint As Boolean
    Public myIsImmediatePrintNotPreviewShowPrintDialog As Boolean
    Public myisuseAPIprintDialog As Boolean
#End Region

    ''' <summary>设置改变过，窗口下次显示时要重新生成文档</summary>
    Public needrefresh As Boolean = False

    ''' <summary>需要时(needrefresh)按当前设置重新生成文档</summary>
    Public Sub MyRefresh()
        If Not needrefresh Then Exit Sub
        ' Cleared before regenerating, so further calls do nothing until the flag is set again.
        needrefresh = False
        DataGridViewPrint1.InvalidatePreview()
    End Sub

    Private Sub showpreview_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' VisibleChanged also fires when the window hides, as it does for the settings button;
        ' only becoming visible regenerates, so changes made in the settings dialog appear when
        ' the preview returns.
        If Me.Visible Then MyRefresh()
    End Sub

    Private Sub DataGridViewPrint1_QueryDefaultPageSettings(ByRef PaperSize As Printing.PaperSize, ByRef Margins As Printing.Margins, ByRef landscape As Boolean) Handles DataGridViewPrint1.QueryDefaultPageSettings
        ' The printer is set first; the paper form below is looked up on the same printer name.
        DataGridViewPrint1.SetCurrentPrinterName(currentprintername)
        Dim ps As Printing.PaperSize
        ' PaperKind.Custom(0)的纸张只能按名称找
        If paperkind = Printing.PaperKind.Custom Then
            ps = definepaper.GetPrintForm(currentprintername, papername)
        Else
            ps = definepaper.GetPrintForm(currentprintername, paperkind)
        End If
        ' When no matching form is found, PaperSize keeps the value passed in by
        ' DataGridViewPrint1; margins and orientation are always replaced.
        If ps IsNot Nothing Then PaperSize = ps
        Margins = mypapermargin
        landscape = PaperLandscape
    End Sub

    Private Sub DataGridViewPrint1_PrintDocument() Handles DataGridViewPrint1.PrintDocument
        ' Runs each time the document is generated, so the title and every setting below are taken
        ' from the fields as they are at that moment.
        Me.Text = mywindowtext
        With DataGridViewPrint1
            .DocumentName = documentname
            .TextColor = defaultcolor
            .ShapeDepth = myshapedepth
            .WaterMarkText = mywatermarktext
            .WaterMarkFont = mywatermarkfont
            .WaterMarkColor = mywatermarkcolor
            .WaterMarkOpacity = mywatermarkopacity
            .WaterMarkLandscape = mywatermarklandscape
            .SetPageBackGroundImage(mypagebackgroundimage)
            .IsDGVCellValignmentCenter = myIsDGVCellValignmentCenter
            .IsDrawPageHeaderLine = myisdrawpageheaderline
            .IsDrawPageFooterLine = myisdrawpagefooterline
            .IsUseAPIprintDialog = myisuseAPIprintDialog
            .IsImmediatePrintNotPreview = myisimmediateprint
            .IsImmediatePrintNotPreviewShowPrintDialog = myIsImmediatePrintNotPreviewShowPrintDialog
            ' 排序已由设置对话框在表格上做好，这里不再排序
            .StartDo(dgvtoprint, "", True, mygroupcolumne, myhzcolumns, myaddrownew, mygroupnewpage,
                     myhzfont, myhzforecolor, myhzbackcolor, autoformat, printtype, ztitle, ztitlefont, ftitle, ftitlefont,
                     bgalignment, myborder, zoomtopaperwidth, autoresizerowheight, topfont, tablel, tablem, tabler, bottomfont, tableleft, tablemiddle, tableright,
                     minfontsize, reppagetitle, printbackcolor, mytitletextstyle, mysubtitlestyle, fixedcols, myaddrowid, mycolumns, columnspace, lastpagemode, linespace, printzero,
                     myheader, myTableTopLeftTitleAlign, myTableTopMiddleTitleAlign, myTableTopRightTitleAlign,
                     myTableBottomLeftTitleAlign, myTableBottomMiddleTitleAlign, myTableBottomRightTitleAlign, mySumNumberAlign)
        End With
    End Sub

    ''' <summary>
    ''' Called with the total page count and the current page; all nine texts go through PageText
    ''' before drawing.
    ''' </summary>
    Private Sub DataGridViewPrint1_HeaderFooterOut(ByVal pages As Integer, ByVal curpage As Integer) Handles DataGridViewPrint1.HeaderFooterOut
        With DataGridViewPrint1
            .PrintHeader(PageText(pagel, pages, curpage), PageText(pagem, pages, curpage), PageText(pager, pages, curpage), headerfont, headercolor)
            .PrintFooter(PageText(pageleft, pages, curpage), PageText(pagemiddle, pages, curpage), PageText(pageright, pages, curpage), footerfont, footercolor)
            ' 右边距中竖排的上、中、下三段
            Dim box As New RectangleF(.PaperPrintWidth, 0, .PaperMargins.Right / 100, .PaperPrintHeight)
            ' All three texts share the one box; only the alignment from RightFormat places them
            ' at its top, middle and bottom.
            .DrawText(PageText(myrightt, pages, curpage), box, myrightfont, myrightcolor, RightFormat(StringAlignment.Near))
            .DrawText(PageText(myrightm, pages, curpage), box, myrightfont, myrightcolor, RightFormat(StringAlignment.Center))
            .DrawText(PageText(myrightb, pages, curpage), box, myrightfont, myrightcolor, RightFormat(StringAlignment.Far))
        End With
    End Sub

    ''' <summary>竖排文字的格式：align 为上下位置，列在框中左右居中</summary>
    Private Shared Function RightFormat(ByVal align As StringAlignment) As StringFormat
        ' With DirectionVertical the text runs down the page, so Alignment moves it along the
        ' box's height and LineAlignment centres it across the width; NoClip lets long text run
        ' past the box.
        Return New StringFormat(StringFormatFlags.DirectionVertical Or StringFormatFlags.NoClip) With {.Alignment = align, .LineAlignment = StringAlignment.Center}
    End Function

    Private Shared Function PageText(ByVal tt As String, ByVal pages As Integer, ByVal curpage As Integer) As String
        ' Appending "" turns an unset Nothing field into an empty string; for example "[页码]/[总页数]"
        ' on page 3 of 10 becomes "3/10".
        Return (tt & "").Replace("[页码]", CStr(curpage)).Replace("[总页数]", CStr(pages))
    End Function

    ''' <summary>立即打印不预览时，打印完即关闭</summary>
    Private Sub DataGridViewPrint1_EndPrintToPrinter() Handles DataGridViewPrint1.EndPrintToPrinter
        Me.Close()
    End Sub

    ''' <summary>“打印设置”：隐藏预览，回到设置对话框；对话框确定后再回到本窗口</summary>
    Private Sub DataGridViewPrint1_ZDYButtonClick() Handles DataGridViewPrint1.ZDYButtonClick
        Me.Visible = False
        myPrintset.isfirsttimeshow = False
        ' Mono 的 ShowDialog 把打开的窗口(连同隐藏的)都设为不可用，模式窗口以隐藏结束时并不恢复；不可用的窗口不能以模式显示。
        ' 先 Show 过的设置对话框(不显示对话框就打印时)也在打开的窗口中，被它自己的 ShowDialog 设为不可用：显示时再设为可用
        myPrintset.Enabled = True
        ' The handler is attached only while the dialog is open and removed afterwards, so
        ' repeated clicks do not stack handlers on the shared myPrintset.
        AddHandler myPrintset.VisibleChanged, AddressOf EnableShownSettings
        Try
            myPrintset.ShowDialog()
        Catch ex As Exception
            ' If ShowDialog throws, the dialog is shown modeless instead; control then returns at
            ' once, so the handler is removed and this window re-enabled while the dialog is still
            ' open.
            myPrintset.Visible = True
        End Try
        RemoveHandler myPrintset.VisibleChanged, AddressOf EnableShownSettings
        ' ShowDialog disabled this hidden window and, as noted above, does not restore it; it must
        ' be enabled before it is shown again.
        Me.Enabled = True
    End Sub

    Private Sub EnableShownSettings(ByVal sender As Object, ByVal e As EventArgs)
        ' VisibleChanged fires on hiding as well, so only the showing is acted on.
        If myPrintset.Visible Then myPrintset.Enabled = True
    End Sub
End Class
