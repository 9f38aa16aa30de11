' The example page for the server controls. Debian's Mono has no VB compiler for inline page code,
' so the page is this precompiled class, the handler of print.aspx in web.config. It builds its
' controls in code inside an HtmlForm (startup scripts render only inside one) and runs the job
' named in its query string: print.aspx?job=NAME.
Public Class PrintPage
    Inherits Page

    ''' <summary>
    ''' This HtmlForm holds every control of the page, and Say inserts its messages at its top.
    ''' </summary>
    Private mainform As New HtmlForm
    Private grid As New GridView With {.AutoGenerateColumns = False}
    Private headertree As New TreeView
    Private printer As New WebPrintServer
    Private gvprinter As New WebGVPrintServer

    ' The same sample pay rows and two-level header as the WinForms demo.
    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        ' Controls are created in OnInit, before any Load, so the print controls are already in
        ' the page by OnLoadComplete. The DataTable columns are added without a type, so they hold
        ' the numbers as String.
        MyBase.OnInit(e)
        Dim pay = New TreeNode("工资")
        ' 姓名 and 部门 are added before 工资, matching the BoundField order of the grid. 工资 gets its
        ' three children in the second loop.
        headertree.Nodes.Add(New TreeNode("姓名"))
        headertree.Nodes.Add(New TreeNode("部门"))
        headertree.Nodes.Add(pay)
        Dim rows As New DataTable
        For Each n In {"姓名", "部门", "基本工资", "奖金", "合计"}
            rows.Columns.Add(n)
            grid.Columns.Add(New BoundField With {.DataField = n, .HeaderText = n})
        Next
        For Each n In {"基本工资", "奖金", "合计"}
            pay.ChildNodes.Add(New TreeNode(n))
        Next
        Dim depts() As String = {"财务部", "销售部", "技术部"}
        For i = 1 To 30
            Dim basic = 3000 + (i * 137) Mod 2000, bonus = (i * 53) Mod 900
            rows.Rows.Add("职员" & i.ToString("00"), depts(i Mod 3), basic, bonus, basic + bonus)
        Next
        grid.DataSource = rows
        ' DataBind fills the GridView rows from the table right away, before any job reads them.
        grid.DataBind()
        ' With no markup file, the page writes its own html, head and body around the form.
        ' Controls render in the order they are added, so the form lands between the two literals.
        Controls.Add(New LiteralControl("<html><head><meta charset=""utf-8""><title>VBprinter 网页示例</title></head><body>"))
        mainform.Controls.Add(headertree)
        mainform.Controls.Add(grid)
        mainform.Controls.Add(printer)
        mainform.Controls.Add(gvprinter)
        Controls.Add(mainform)
        Controls.Add(New LiteralControl("</body></html>"))
    End Sub

    ' After every control's Load, so a server control has taken the server's printer before a job draws.
    Protected Overrides Sub OnLoadComplete(ByVal e As EventArgs)
        MyBase.OnLoadComplete(e)
        ' A request without a job gives Nothing, which matches no Case and ends in the Case Else
        ' message.
        Dim job As String = Request.QueryString("job")
        ' 页眉页脚和预览窗口的设置，EndDoc时发给客户端
        printer.WindowTitle = "三月""工资""报表" ' 引号在VBScript串中写成两个，客户端得到原样的标题
        ' These settings are made on every request, before the Select, so each job starts with
        ' them.
        printer.DocumentName = "三月工资表"
        printer.PageHeaderLeft = "VBprinter 网页示例"
        printer.PageHeaderRight = "第[页码]页"
        printer.PageFooterLeft = "服务器生成"
        printer.PageHeaderFont = New Font("宋体", 9)
        printer.PageFooterFont = New Font("宋体", 9)
        printer.PageHeaderColor = Color.Gray
        printer.IsDrawPageHeaderLine = True
        printer.IsDrawPageFooterLine = True
        ' WebGVPrintServer的打印设置，Print时随表格发给客户端
        gvprinter.MainTitle = "三月工资表"
        gvprinter.SubTitle = "单位：财务处"
        gvprinter.TableFooterRight = "制表：张三"
        gvprinter.PageHeaderLeft = "VBprinter 网页示例"
        gvprinter.WindowTitle = "三月工资表预览"
        gvprinter.PaperLandscape = True
        gvprinter.WaterMarkText = "样稿"
        gvprinter.IsAddRowID = True
        gvprinter.SumColumns = "基本工资;奖金;合计"
        ' One Case per job.
        Select Case job
            Case "doc"
                ' NewDoc opens the document and EndDoc closes it. The three cells each take a
                ' third of the printable width, and NewRow then moves below them by the last text
                ' height plus 0.3 cm.
                printer.ShapeDepth = 6
                printer.NewDoc()
                printer.DrawText("三月工资表", New Font("宋体", 18, FontStyle.Bold), Color.Navy, 2)
                printer.NewRow(printer.LastDrawTextHeight + 0.3F)
                For Each s In {"单位：财务处", "制表：张三", "日期：2024-03-31"}
                    printer.DrawCell(s, printer.PaperPrintWidth / 3, "1111", Color.Gray)
                Next
                printer.NewRow(printer.LastDrawTextHeight + 0.3F)
                printer.DrawLine(0, printer.Currenty, printer.PaperPrintWidth, printer.Currenty, Color.DarkRed, 2)
                printer.NewRow(0.5F)
                printer.PrintGV(grid, "工资明细", New Font("宋体", 14, FontStyle.Bold), StringAlignment.Center, headertree)
                printer.NewPage()
                printer.PrintTreeView(headertree, "表头结构", True)
                printer.EndDoc()
            Case "report"
                ' 网站的样例报表(第一次时用SaveReport做成)，或查询串file给的报表文件
                Dim file As String = Request.QueryString("file")
                ' The default report is a site-relative path. MapPath turns it into a disk path
                ' only for the existence check and for SaveSampleReport, while OpenReport gets the
                ' relative form. A missing file is reported on the page.
                If file Is Nothing Then
                    file = "App_Data/样例.vbr"
                    If Not IO.File.Exists(MapPath(file)) Then SaveSampleReport(MapPath(file))
                End If
                If Not printer.OpenReport(file, False, False) Then Say("没有这个报表文件：" & file)
            Case "scheme"
                ' 方案文件不存在时按表格创建
                printer.NewDoc()
                ' PrintGVFa gets the scheme path and the grid between NewDoc and EndDoc.
                printer.PrintGVFa(grid, "App_Data/工资.ini", True, headertree)
                printer.EndDoc()
            Case "gvprint"
                ' 带设置窗口打印，设置窗口读入方案文件(不存在时按表格创建：纵向，主标题和水印取自方案)
                Dim scheme As String = MapPath("App_Data/工资表方案.ini")
                ' The scheme is written only when it is absent, so later edits to it are kept.
                ' CreateFa builds it from the grid after ConvertGridViewToDGV, and WriteINI then
                ' replaces the main title and the watermark text. Print is given the site-relative
                ' path.
                If Not IO.File.Exists(scheme) Then
                    Call New VB2008Print().CreateFa(scheme, ConvertGridViewToDGV(grid))
                    WriteINI("打印标题设置", "主标题", "三月工资表(方案)", scheme)
                    WriteINI("水印设置", "内容", "方案", scheme)
                End If
                gvprinter.Print(grid, True, "App_Data/工资表方案.ini", headertree)
            Case "gvdirect"
                ' 不带设置窗口直接预览；查询串title可换主标题
                gvprinter.MainTitle = If(Request.QueryString("title"), gvprinter.MainTitle)
                ' With no title in the query string, MainTitle keeps the value set above.
                gvprinter.Print(grid, False, headertree)
            Case "gvauto"
                ' 列由数据自动生成(Columns为空)的GridView
                Dim autogrid As New GridView With {.DataSource = grid.DataSource}
                ' autogrid shares the table of grid, and DataBind generates its columns. It is
                ' printed without being added to the page.
                autogrid.DataBind()
                gvprinter.Print(autogrid, False, headertree)
            Case "gvexport"
                ' 导出到客户端的文件：查询串file给的，或临时文件夹中的“三月工资表.xls”
                gvprinter.ExportDGVToExcel(grid, "三月工资表", headertree, If(Request.QueryString("file"), IO.Path.Combine(IO.Path.GetTempPath(), "三月工资表.xls")))
            Case "gvbackground"
                ' 页面背景图片(第一次时画成网站的一个文件)
                Dim image As String = MapPath("App_Data/背景.png")
                ' The background PNG is drawn into App_Data only once; later requests reuse the
                ' file.
                If Not IO.File.Exists(image) Then SaveBackground(image)
                gvprinter.SetPageBackGroundImage("App_Data/背景.png")
                gvprinter.Print(grid, False, headertree)
            Case Else
                Say("没有这个作业：" & job)
        End Select
    End Sub

    Private Sub Say(ByVal text As String)
        ' HtmlEncode makes the text, which may carry a query string value, show as literal
        ' characters. AddAt(0) puts the message first in the form.
        mainform.Controls.AddAt(0, New LiteralControl("<p>" & Server.HtmlEncode(text) & "</p>"))
    End Sub

    Private Shared Sub SaveBackground(ByVal file As String)
        ' 420 × 594 keeps the 1 : 1.414 proportion of A-series paper. The 12-pixel pen is centred
        ' on a rectangle 6 pixels in, so it covers 0 to 12 pixels from each edge.
        Using picture As New Bitmap(420, 594), g As Graphics = Graphics.FromImage(picture)
            g.Clear(Color.Ivory)
            g.DrawRectangle(New Pen(Color.Tan, 12), 6, 6, 408, 582)
            g.DrawString("VBprinter", New Font("宋体", 40, FontStyle.Bold), Brushes.Wheat, 60, 260)
            picture.Save(file, Imaging.ImageFormat.Png)
        End Using
    End Sub

    ' OpenReport发给客户端的只有报表和打印选项，所以样例报表的页眉页脚画在报表的各页里
    Private Shared Sub SaveSampleReport(ByVal file As String)
        ' The lambda captures report. It is called while page 1 is current and again after
        ' NewPage, so each header and footer lands on its own page. 共2页 is written literally
        ' because this report has exactly two pages.
        Dim report As New VB2008Print With {.ShapeDepth = 6}
        Dim headerfooter = Sub(page As Integer)
                               report.PrintHeader("VBprinter 样例报表", "", "第" & page & "页", Nothing, Color.Gray)
                               report.PrintFooter("", "共2页 第" & page & "页", "", Nothing, Color.Gray)
                           End Sub
        report.NewDoc()
        report.DrawText("样例报表", New Font("宋体", 18, FontStyle.Bold), Color.DarkGreen, 6)
        report.NewRow(report.LastDrawTextHeight + 0.5F)
        report.DrawText("这份报表由网页第一次打开它时用 VB2008Print.SaveReport 保存在网站的 App_Data 中。")
        report.NewRow(1)
        For Each s In {"一", "二", "三"}
            report.DrawCell("第" & s & "格", 4, 1, "1111", Color.Black, StringAlignment.Center)
        Next
        headerfooter(1)
        report.NewPage()
        report.DrawText("第二页", New Font("宋体", 14), Color.DarkRed, 1)
        headerfooter(2)
        ' SaveReport runs after both pages are drawn, so the file holds both of them.
        report.SaveReport(file)
    End Sub
End Class
