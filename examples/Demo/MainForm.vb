' The demo: a grid of sample pay rows under a two-level header, and one button per job of the library.
Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' With AllowUserToAddRows off, Rows holds only the 30 sample rows. Row counts and the row
    ''' indexes used by PayTableHtml and DrawDocumentForm therefore never meet an empty new-row.
    ''' </summary>
    Private grid As New MulHeaderDataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False}
    Private headertree As New TreeView
    Private buttons As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}

    <STAThread>
    Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New MainForm)
    End Sub

    Sub New()
        Text = "VBprinter 示例"
        Size = New Size(760, 560)
        ' 姓名 and 部门 are inserted ahead of 工资. This gives the tree the column order 姓名, 部门, 工资
        ' (基本工资, 奖金, 合计): five bottom-level headings for the five grid columns, which is the count
        ' DGVprint.Print compares before it heightens the header.
        Dim pay = headertree.Nodes.Add("工资")
        headertree.Nodes.Insert(0, "姓名")
        headertree.Nodes.Insert(1, "部门")
        For Each n In {"基本工资", "奖金", "合计"}
            pay.Nodes.Add(n)
        Next
        For Each n In {"姓名", "部门", "基本工资", "奖金", "合计"}
            grid.Columns.Add(n, n)
        Next
        Dim depts() As String = {"财务部", "销售部", "技术部"}
        ' Mod binds tighter than +, so basic ranges from 3000 to 4999 and bonus from 0 to 899. For
        ' i = 1: basic is 3137, bonus is 53, the total is 3190 and the department is depts(1) =
        ' 销售部, the same row DrawDocumentForm writes out by hand.
        For i = 1 To 30
            Dim basic = 3000 + (i * 137) Mod 2000, bonus = (i * 53) Mod 900
            grid.Rows.Add("职员" & i.ToString("00"), depts(i Mod 3), basic, bonus, basic + bonus)
        Next
        For c = 2 To 4
            grid.Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
        ' 46 pixels leaves room for the two header levels of headertree.
        grid.ColumnHeadersHeight = 46
        grid.ColHeaderTreeView = headertree
        Controls.Add(grid)
        Controls.Add(buttons)
        AddButton("导出Excel", AddressOf ExportExcel)
        AddButton("绘制文档", AddressOf DrawDocument)
        AddButton("图表", AddressOf ShowChart)
        AddButton("网页文档打印", AddressOf WebPrintDocument)
        AddButton("表格打印", AddressOf PrintGrid)
        AddButton("直接打印", AddressOf PrintGridNow)
        AddButton("网页表格打印", AddressOf PrintWebTable)
        AddButton("网页表格导出", AddressOf ExportWebTable)
    End Sub

    Private Sub AddButton(ByVal caption As String, ByVal job As EventHandler)
        ' Each job is a plain click handler, and the buttons flow in the order they are added.
        Dim b As New Button With {.Text = caption, .AutoSize = True}
        AddHandler b.Click, job
        buttons.Controls.Add(b)
    End Sub

    ' 选好文件名后 export 写出它，成功时告诉用户
    Private Sub ExportTo(ByVal filename As String, ByVal export As Func(Of String, Boolean))
        Using dlg As New SaveFileDialog With {.Filter = "Excel 文件 (*.xls)|*.xls", .FileName = filename}
            ' AndAlso keeps export from running when the dialog is cancelled. export returns False
            ' on failure, and then nothing is reported.
            If dlg.ShowDialog(Me) = DialogResult.OK AndAlso export(dlg.FileName) Then
                MsgBox("已导出到 " & dlg.FileName)
            End If
        End Using
    End Sub

    Private Sub ExportExcel(ByVal sender As Object, ByVal e As EventArgs)
        ExportTo("工资表.xls", Function(f) DGVtoExcel.DGVToExcel(grid, headertree, "职员工资表", f, "单位：元", "制表：财务部"))
    End Sub

    Private Sub DrawDocument(ByVal sender As Object, ByVal e As EventArgs)
        ' Call is needed to invoke Show on a New expression used as a statement. Each click opens
        ' an independent form.
        Call New DrawDocumentForm(grid, headertree).Show()
    End Sub

    ' 姓名 gives the categories, the three amounts the series; 部门 is hidden while the chart takes the grid (it leaves hidden columns out).
    Private Sub ShowChart(ByVal sender As Object, ByVal e As EventArgs)
        Dim chart As New ChartGraph With {.Title = "职员工资", .TitleX = "姓名", .TitleY = "金额(元)"}
        grid.Columns("部门").Visible = False
        chart.SetDataSource(grid)
        grid.Columns("部门").Visible = True
        Dim img = chart.GetChartImage()
        ' The chart image fixes the client size of the window that shows it.
        Dim view As New Form With {.Text = "图表", .ClientSize = img.Size}
        view.Controls.Add(New PictureBox With {.Image = img, .Dock = DockStyle.Fill})
        view.Show(Me)
    End Sub

    ' 网页中的表格：标题、两行表头(rowspan、colspan)、有颜色的单元格，取表格的前 rows 行
    Private Function PayTableHtml(ByVal rows As Integer) As String
        ' rows must not exceed the grid's row count, which is 30 here. Odd indexes get a grey
        ' background, and a 合计 above 4000 turns red. c(4).Value is an Object compared late-bound,
        ' so 职员01, with 3190, stays black.
        Dim html As New Text.StringBuilder("<table border=1><caption>职员工资表</caption>" &
            "<tr style='background-color:#DDEEFF;font-weight:bold'><th rowspan=2>姓名</th><th rowspan=2>部门</th><th colspan=3>工资</th></tr>" &
            "<tr style='background-color:#DDEEFF'><th>基本工资</th><th>奖金</th><th>合计</th></tr>")
        For i = 0 To rows - 1
            Dim c = grid.Rows(i).Cells
            html.Append(If(i Mod 2 = 1, "<tr bgcolor=#F0F0F0>", "<tr>") & "<td>" & c(0).Value & "</td><td>" & c(1).Value & "</td><td align=right>" & c(2).Value &
                "</td><td align=right>" & c(3).Value & "</td><td align=right" & If(c(4).Value > 4000, " style='color:#C00000'", "") & ">" & c(4).Value & "</td></tr>")
        Next
        Return html.Append("</table>").ToString()
    End Function

    ' 像网页脚本那样驱动 WebPrint：NewDoc，各种绘制命令和表格，换一页横向，EndDoc 后预览
    Private Sub WebPrintDocument(ByVal sender As Object, ByVal e As EventArgs)
        ' The logo is written to a PNG in the temp folder because WebPrint.DrawImage is given a
        ' file path, not a Bitmap.
        Dim logo = IO.Path.Combine(IO.Path.GetTempPath(), "vbprinter-logo.png")
        DrawDocumentForm.Logo().Save(logo, Imaging.ImageFormat.Png)
        Dim wp As New WebPrint With {.PageHeaderMiddle = "网页文档打印示例", .DocuMentName = "网页文档打印示例", .IsUseTableStyle = True}
        wp.DrawText("NewDoc 之前的命令被 MyCheck 挡下，什么也不做")
        wp.NewDoc()
        wp.SetTextFont("黑体", 20, FontStyle.Bold)
        wp.DrawText("网页文档打印示例", 0, 0, 0, 1.5, StringAlignment.Center)
        wp.SetTextFont("宋体", 11, FontStyle.Regular)
        wp.DrawText("WebPrint 把网页脚本的每个绘制命令记下来，EndDoc 时由预览窗体 WebPrintShow 依次重放到 VB2008Print 上，" &
                    "预览、打印或保存为报表。这一段文字放在宽 15.9 厘米、高 2 厘米的框中，自动折行。", 0, 2, 15.9, 2)
        wp.DrawCell("姓名", 0, 4.5, 3, 0.8, "1111", StringAlignment.Center)
        wp.DrawCell("职员01", 3, 4.5, 5, 0.8)
        wp.DrawMultiCell("3190", 9, 4.5, 6, 4.2, 0.8, True, False)
        ' The colour set here applies to the line and the arc until it is reset to black before
        ' the table.
        wp.SetTextForeColor(160, 0, 0)
        wp.DrawLine(0, 5.8, 15.9, 5.8, 3)
        wp.DrawImage(logo, 0, 6.2, 3, 3)
        wp.DrawArc(4, 6.2, 5, 3, 2)
        wp.SetTextForeColor(0, 0, 0)
        ' Prints the first 12 sample rows as an HTML table.
        wp.PrintTable(PayTableHtml(12), 2, 0, 10)
        wp.NewPage(-1, 1)
        wp.DrawText("第二页：横向的新页，NewPage 的纸张方向参数为 1。", 0, 0)
        ' Both position arguments are left out; only the 20 cm width is given.
        wp.DrawText("横向页面的可打印区域比纵向的宽，这一段文字限宽 20 厘米，写在上一行的下面，超过 20 厘米时自动折行。", , , 20)
        wp.EndDoc()
    End Sub

    ''' <summary>
    ''' A new DGVprint is made for each call, so the IsImmediatePrint set by PrintGridNow never
    ''' carries over to PrintGrid.
    ''' </summary>
    Private Function NewGridPrint() As DGVprint
        Return New DGVprint With {.MainTitle = "职员工资表", .SubTitle = "2024年3月", .TableHeaderRight = "单位：元", .TableFooterRight = "制表：财务部"}
    End Function

    ' The settings dialog first; its OK shows the preview.
    Private Sub PrintGrid(ByVal sender As Object, ByVal e As EventArgs)
        ' An empty scheme file name loads no scheme; headertree gives the two-level header.
        NewGridPrint().Print(grid, True, "", headertree)
    End Sub

    ' No dialog, no preview: straight to the default printer.
    Private Sub PrintGridNow(ByVal sender As Object, ByVal e As EventArgs)
        Dim p = NewGridPrint()
        p.IsImmediatePrint = True
        p.IsImmediatePrintShowPrintDialog = False
        ' isShowSettingDialog is False together with IsImmediatePrint, so Print runs its job with
        ' no settings dialog.
        p.Print(grid, False, "", headertree)
    End Sub

    ' 网页中的表格(两行表头)按它本身的样式交给 WebGVPrint：先是设置对话框，确定后预览
    Private Sub PrintWebTable(ByVal sender As Object, ByVal e As EventArgs)
        ' Uses the first 20 rows. Call lets Print on the new object stand as a statement.
        Call New WebGVPrint With {.IsUseTableStyle = True, .SubTitle = "2024年3月"}.Print(PayTableHtml(20), True, 2)
    End Sub

    Private Sub ExportWebTable(ByVal sender As Object, ByVal e As EventArgs)
        ' The same 20-row table is exported. The file name chosen in ExportTo arrives as f, and
        ' the Boolean returned decides whether the success message appears.
        ExportTo("网页工资表.xls", Function(f) New WebGVPrint().ExportGVtoExcel(PayTableHtml(20), "", 2, f))
    End Sub
End Class
