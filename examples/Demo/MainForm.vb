' The demo: a grid of sample pay rows under a two-level header, and one button per job of the library.
Public Class MainForm
    Inherits Form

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
        For i = 1 To 30
            Dim basic = 3000 + (i * 137) Mod 2000, bonus = (i * 53) Mod 900
            grid.Rows.Add("职员" & i.ToString("00"), depts(i Mod 3), basic, bonus, basic + bonus)
        Next
        For c = 2 To 4
            grid.Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
        grid.ColumnHeadersHeight = 46
        grid.ColHeaderTreeView = headertree
        Controls.Add(grid)
        Controls.Add(buttons)
        AddButton("导出Excel", AddressOf ExportExcel)
        AddButton("绘制文档", AddressOf DrawDocument)
        AddButton("图表", AddressOf ShowChart)
    End Sub

    Private Sub AddButton(ByVal caption As String, ByVal job As EventHandler)
        Dim b As New Button With {.Text = caption, .AutoSize = True}
        AddHandler b.Click, job
        buttons.Controls.Add(b)
    End Sub

    Private Sub ExportExcel(ByVal sender As Object, ByVal e As EventArgs)
        Using dlg As New SaveFileDialog With {.Filter = "Excel 文件 (*.xls)|*.xls", .FileName = "工资表.xls"}
            If dlg.ShowDialog(Me) = DialogResult.OK AndAlso DGVtoExcel.DGVToExcel(grid, headertree, "职员工资表", dlg.FileName, "单位：元", "制表：财务部") Then
                MsgBox("已导出到 " & dlg.FileName)
            End If
        End Using
    End Sub

    Private Sub DrawDocument(ByVal sender As Object, ByVal e As EventArgs)
        Call New DrawDocumentForm(grid, headertree).Show()
    End Sub

    ' 姓名 gives the categories, the three amounts the series; 部门 is hidden while the chart takes the grid (it leaves hidden columns out).
    Private Sub ShowChart(ByVal sender As Object, ByVal e As EventArgs)
        Dim chart As New ChartGraph With {.Title = "职员工资", .TitleX = "姓名", .TitleY = "金额(元)"}
        grid.Columns("部门").Visible = False
        chart.SetDataSource(grid)
        grid.Columns("部门").Visible = True
        Dim img = chart.GetChartImage()
        Dim view As New Form With {.Text = "图表", .ClientSize = img.Size}
        view.Controls.Add(New PictureBox With {.Image = img, .Dock = DockStyle.Fill})
        view.Show(Me)
    End Sub
End Class
