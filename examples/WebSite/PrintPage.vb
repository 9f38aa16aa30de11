' The example page for the server controls. Debian's Mono has no VB compiler for inline page code,
' so the page is this precompiled class, the handler of print.aspx in web.config. It builds its
' controls in code inside an HtmlForm (startup scripts render only inside one) and runs the job
' named in its query string: print.aspx?job=NAME.
Public Class PrintPage
    Inherits Page

    Private mainform As New HtmlForm
    Private grid As New GridView With {.AutoGenerateColumns = False}
    Private headertree As New TreeView

    ' The same sample pay rows and two-level header as the WinForms demo.
    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        MyBase.OnInit(e)
        Dim pay = New TreeNode("工资")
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
        grid.DataBind()
        Controls.Add(New LiteralControl("<html><head><meta charset=""utf-8""><title>VBprinter 网页示例</title></head><body>"))
        mainform.Controls.Add(headertree)
        mainform.Controls.Add(grid)
        Controls.Add(mainform)
        Controls.Add(New LiteralControl("</body></html>"))
    End Sub

    ' After every control's Load, so a server control has taken the server's printer before a job draws.
    Protected Overrides Sub OnLoadComplete(ByVal e As EventArgs)
        MyBase.OnLoadComplete(e)
        Dim job As String = Request.QueryString("job")
        ' One Case per job.
        Select Case job
            Case Else
                mainform.Controls.AddAt(0, New LiteralControl("<p>没有这个作业：" & Server.HtmlEncode(job) & "</p>"))
        End Select
    End Sub
End Class
