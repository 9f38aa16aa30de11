Imports VBprinter
Imports System.Web.UI
Imports GridView = System.Web.UI.WebControls.GridView

' WebGVPrintServer: the example page's gvdirect job through ScriptHost and WebGVPrintClient, the GridView
' string, and the script a page renders for an empty grid and for titles VBScript must escape.
<Collection("site")>
Public Class WebGVPrintServerTests
    Private ReadOnly site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        Me.site = site
    End Sub

    Private Shared Function PayGridView(ByVal rows As Integer) As GridView
        Dim t As New Data.DataTable
        t.Columns.Add("姓名")
        t.Columns.Add("工资", GetType(Integer))
        For i = 1 To rows
            t.Rows.Add("职员" & i, 3000 + i)
        Next
        Dim gv As New GridView With {.DataSource = t, .AutoGenerateColumns = False, .CellPadding = 4}
        gv.Columns.Add(New WebControls.BoundField With {.DataField = "姓名", .HeaderText = "姓名"})
        gv.Columns.Add(New WebControls.BoundField With {.DataField = "工资", .HeaderText = "工资(元)"})
        gv.DataBind()
        Return gv
    End Function

    ' The job: the page sends its GridView, header tree and settings; WebGVPrintClient rebuilds them and prints through
    ' DGVprint with no dialog. The preview's pages hold the titles, the two-level header, row numbers, every row, the
    ' sums and the table footer; the window title, landscape paper and watermark come from the server too.
    <Fact>
    Public Sub DirectJobPreviewsTheServersGridUnderItsHeaderWithItsSettings()
        Dim lines = ScriptHost.Read(ScriptHost.Fetch(site.Url("gvdirect")))
        Assert.Equal({"CreateObject", "Print"}, lines.Select(Function(l) l.Method))
        Assert.Equal("Vbprinter.WebGVPrintClient", lines(0).Arguments(0))
        Dim report = "", title = "", landscape = False, watermark = ""
        Dim driver = New ModalDriver().Step(Of showpreview)(
            Sub(preview)
                Dim p = preview.Controls.OfType(Of VB2008Print).Single()
                report = Text.Encoding.UTF8.GetString(Convert.FromBase64String(p.SaveReportAsString()))
                title = preview.Text
                landscape = p.PaperLandscape
                watermark = p.WaterMarkText
                preview.Close()
            End Sub)
        driver.Run(Sub() ScriptHost.Run(lines))
        Assert.Equal({"三月工资表预览", "True", "样稿"}, {title, CStr(landscape), watermark})
        For Each s In {"三月工资表", "单位：财务处", "行号", "工资", "基本工资", "合计", "制表：张三", "119705", "131750"}
            Assert.Contains(s, report)
        Next
        For i = 1 To 30
            Assert.Contains("职员" & i.ToString("00"), report)
        Next
    End Sub

    <Fact>
    Public Sub GridViewStringRoundTripsValuesColoursWidthsAndPadding()
        Dim gv = PayGridView(2)
        gv.HeaderStyle.BackColor = Color.Navy
        gv.AlternatingRowStyle.BackColor = Color.Honeydew
        gv.Columns(1).ItemStyle.ForeColor = Color.Red
        gv.Columns(1).ItemStyle.Width = WebControls.Unit.Pixel(120)
        gv.Columns(1).ItemStyle.HorizontalAlign = WebControls.HorizontalAlign.Right
        gv.Rows(1).Cells(0).BackColor = Color.Yellow
        Dim padding As Padding
        Dim dgv = ConvertStringToDGV(ConvertGridViewToString(gv), padding)
        Assert.Equal(New Padding(4), padding)
        Assert.Equal({"姓名", "工资"}, dgv.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name))
        Assert.Equal({"姓名", "工资(元)"}, dgv.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
        Assert.Equal({"职员1", "3001", "职员2", "3002"}, dgv.Rows.Cast(Of DataGridViewRow).SelectMany(Function(r) {r.Cells(0).Value, r.Cells(1).Value}))
        Assert.Equal(120, dgv.Columns(1).Width)
        Assert.Equal(Color.Navy.ToArgb(), dgv.ColumnHeadersDefaultCellStyle.BackColor.ToArgb())
        Assert.Equal(Color.Honeydew.ToArgb(), dgv.AlternatingRowsDefaultCellStyle.BackColor.ToArgb())
        Assert.Equal(Color.Red.ToArgb(), dgv.Rows(0).Cells(1).InheritedStyle.ForeColor.ToArgb())
        Assert.Equal(DataGridViewContentAlignment.MiddleRight, dgv.Rows(0).Cells(1).InheritedStyle.Alignment)
        Assert.Equal(Color.Yellow.ToArgb(), dgv.Rows(1).Cells(0).InheritedStyle.BackColor.ToArgb())
    End Sub

    ' The script as the form of a page (made here, with no request) renders it.
    <Fact>
    Public Sub EmptyGridGetsOnlyTheMessageScript()
        Dim page As New Page, form As New HtmlControls.HtmlForm, server As New WebGVPrintServer
        page.Controls.Add(form)
        form.Controls.Add(server)
        server.Print(PayGridView(0), False)
        Dim html As New IO.StringWriter
        form.RenderControl(New HtmlTextWriter(html))
        Dim lines = ScriptHost.Read(html.ToString())
        Assert.Equal({"msgbox"}, lines.Select(Function(l) l.Method))
        Assert.Equal("要打印的表格没有数据，因此不能打印", lines(0).Arguments(0))
    End Sub

    ' A GridView whose columns are generated from its data (its Columns empty) goes to the client as any other.
    <Fact>
    Public Sub AutoGeneratedColumnsGoToTheClient()
        Dim lines = ScriptHost.Read(ScriptHost.Fetch(site.Url("gvauto")))
        Assert.Equal({"CreateObject", "Print"}, lines.Select(Function(l) l.Method))
        Dim dgv = ConvertStringToDGV(Split(lines(1).Arguments(0), Chr(4) & Chr(14))(0), Nothing)
        Assert.Equal({"姓名", "部门", "基本工资", "奖金", "合计"}, dgv.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
        Assert.Equal(30, dgv.RowCount)
    End Sub

    ' The page's title travels inside one VBScript string literal: a quote is doubled, "<" and line breaks are rebuilt with Chr().
    <Fact>
    Public Sub TitleWithQuoteTagAndLineBreakReachesTheClientUnchanged()
        Dim title = "三月""工资""表</script>" & vbCrLf & "第二行<"
        Dim lines = ScriptHost.Read(ScriptHost.Fetch(site.Url("gvdirect&title=" & Uri.EscapeDataString(title))))
        Assert.Equal({"CreateObject", "Print"}, lines.Select(Function(l) l.Method))
        Dim fields = Split(lines(1).Arguments(0), Chr(4) & Chr(14))
        Assert.Equal(86, fields.Length)
        Assert.Equal(title, fields(6))
    End Sub
End Class
