' 绘制文档示例：一个 VB2008Print，PrintDocument 中画两页，再在新页上打印示例表格(按部门分组小计)和部门树，
' HeaderFooterOut 中输出页眉页脚。
Public Class DrawDocumentForm
    Inherits Form

    Private WithEvents myp As New VB2008Print With {.Dock = DockStyle.Fill, .WaterMarkText = "VBprinter 示例", .WaterMarkFont = New Font("宋体", 48, FontStyle.Bold),
        .WaterMarkOpacity = 40, .IsDrawPageHeaderLine = True, .IsDrawPageFooterLine = True, .DocumentName = "绘制文档示例", .ShapeDepth = 6}

    Private grid As DataGridView, headertree As TreeView

    Sub New(ByVal grid As DataGridView, ByVal headertree As TreeView)
        Me.grid = grid
        Me.headertree = headertree
        Text = "绘制文档"
        Size = New Size(900, 700)
        Controls.Add(myp)
        AddHandler Shown, Sub() myp.InvalidatePreview()
    End Sub

    Private Sub myp_PrintDocument() Handles myp.PrintDocument
        Dim w = myp.PaperPrintWidth, body As New Font("宋体", 11), bold As New Font("黑体", 11, FontStyle.Bold)
        myp.DrawText("VBprinter 绘制示例", w, 1.6F, New Font("黑体", 24, FontStyle.Bold), Color.Navy, StringAlignment.Center, textoutstyle:=2)
        myp.NewRow(myp.LastDrawTextHeight + 0.3F)
        myp.DrawText("VB2008Print 把每页的内容记成一串绘制项，预览和打印用同一个例程画出，保存报表时也保存这些项。" &
                     "这一段文字较长，按可打印区域的宽度自动折行；坐标以厘米为单位，从边距以内的左上角量起。", w, body, Color.Black)
        myp.NewRow(myp.LastDrawTextHeight + 0.5F)
        For Each h In {"姓名", "部门", "基本工资", "奖金", "合计"}
            myp.DrawCell(h, w / 5, 0.8F, bold, Color.Black, "1111", StringAlignment.Center, StringAlignment.Center, False, False, False, False, 0, Color.LightSteelBlue, Color.Black)
        Next
        myp.NewRow(0.8F)
        For Each v In {"职员01", "销售部", "3137", "53", "3190"}
            myp.DrawCell(v, w / 5, 0.8F, body, Color.Black, "1111", Color.Black, StringAlignment.Center)
        Next
        myp.NewRow(1.2F)
        myp.DrawLine(0, myp.Currenty, w, myp.Currenty, Color.DarkRed, 3)
        myp.NewRow(0.5F)
        myp.DrawText("金额：", 2, 1, bold)
        myp.DrawMultiCell("1234567", 9, True, False, 9 * 0.7F, 1, bold, Color.Black, "1111", Color.Gray)
        myp.DrawRect(11, myp.Currenty, 5, 3, Color.DarkGreen, 2)
        myp.DrawText("矩形中居中的文字", New RectangleF(11, myp.Currenty, 5, 3), body, Color.DarkGreen, New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center})
        myp.DrawImage(Logo(), 0, myp.Currenty + 1.5F, 3, 3)
        myp.NewRow(5)
        For s = 0 To 6
            myp.DrawText("样式" & s, w / 7, 1.5F, New Font("黑体", 18, FontStyle.Bold), Color.Maroon, StringAlignment.Center, textoutstyle:=s)
        Next
        myp.NewPage()
        myp.DrawText("第二页：竖排、右到左、缩小字体、虚线和圆弧", w, bold, Color.Black)
        myp.NewRow(myp.LastDrawTextHeight + 0.5F)
        myp.DrawCell("竖排文字", 1.2F, 5, body, "1111", Color.Black, StringAlignment.Center, StringAlignment.Center, directionVertical:=True)
        myp.DrawCell("右到左对齐", 6, 1, body, "1111", Color.Black, directrighttoleft:=True)
        myp.DrawCell("这段文字太长放不下，字体缩小到放得下为止", 4, 0.8F, body, "1111", Color.Black, minfontsize:=5)
        myp.NewRow(6)
        myp.DrawDashLine(0, myp.Currenty, w, myp.Currenty, Color.Blue, 2, Drawing2D.DashStyle.Dash)
        myp.DrawArc(2, myp.Currenty + 1, 6, 4, Color.Purple, 3, 0, 270)

        myp.NewPage()
        myp.StartDo(grid, "部门", True, "部门", "基本工资;奖金;合计", True, False, bold, Color.DarkRed, Color.LightYellow, False, 1, "职员工资表", New Font("黑体", 18, FontStyle.Bold),
                    "按部门小计", body, StringAlignment.Center, "1111", True, True, body, "单位：元", "", Date.Today.ToString("yyyy年M月"), body, "制表：财务部", "", "审核：",
                    6, True, True, 2, 0, 1, True, 1, 0, False, 0, False, headertree,
                    StringAlignment.Near, StringAlignment.Center, StringAlignment.Far, StringAlignment.Near, StringAlignment.Center, StringAlignment.Far, StringAlignment.Far)
        myp.NewRow(1)
        Dim depts As New TreeView With {.CheckBoxes = True}
        For Each r As DataGridViewRow In grid.Rows
            Dim d = If(depts.Nodes(CStr(r.Cells(1).Value)), depts.Nodes.Add(CStr(r.Cells(1).Value), CStr(r.Cells(1).Value)))
            d.Nodes.Add(CStr(r.Cells(0).Value)).Checked = CInt(r.Cells(3).Value) > 400
        Next
        myp.PrintTreeView(depts, "各部门职员(勾选的奖金超过400)", New Font("黑体", 14, FontStyle.Bold), Color.Navy, 0, 0)
    End Sub

    Private Sub myp_HeaderFooterOut(ByVal pages As Integer, ByVal curpage As Integer) Handles myp.HeaderFooterOut
        myp.PrintHeader("VBprinter", "绘制文档示例", Date.Today.ToString("yyyy-MM-dd"), New Font("宋体", 9), Color.Gray, 0)
        myp.PrintFooter("", "共[总页数]页 第[页码]页".Replace("[总页数]", pages).Replace("[页码]", curpage), "", New Font("宋体", 9), Color.Black, 0)
    End Sub

    ' 示例自己画的图片
    Private Shared Function Logo() As Bitmap
        Dim bmp As New Bitmap(120, 120)
        Using g = Graphics.FromImage(bmp), b As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, 120, 120), Color.Gold, Color.OrangeRed, 45)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.FillEllipse(b, 5, 5, 110, 110)
            g.DrawString("VB", New Font("黑体", 36, FontStyle.Bold), Brushes.White, 18, 32)
        End Using
        Return bmp
    End Function
End Class
