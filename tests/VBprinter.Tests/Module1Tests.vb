Imports VBprinter.Module1

Public Class Module1Tests
    <Fact>
    Public Sub FontAndColorStringsRoundTripAndRejectBadInput()
        ' Bold and Italic together check that both style flags survive the round trip, and the
        ' fractional size 12.5 checks that the size is not rounded.
        Dim f As New Font(FontFamily.GenericSerif, 12.5F, FontStyle.Bold Or FontStyle.Italic)
        Dim back = ConvertStringToFont(ConvertFontToString(f))
        Assert.Equal({f.Name, "12.5", "Bold, Italic"}, {back.Name, CStr(back.SizeInPoints), back.Style.ToString()})
        ' Each bad string must give Nothing rather than throw: an empty string, a name with no
        ' size, a size that is not a number, and a negative size.
        For Each bad In {"", "宋体", "宋体,大,0", "宋体,-3,0"}
            Assert.Null(ConvertStringToFont(bad))
        Next
        ' Colours are compared by ToArgb, because Color equality also compares names; the alpha of
        ' 128 must survive the round trip.
        Assert.Equal(Color.FromArgb(128, 10, 20, 30).ToArgb(), ConvertStringToColor(ConvertColorToString(Color.FromArgb(128, 10, 20, 30))).ToArgb())
        Assert.Equal("", ConvertColorToString(Color.Empty))
        Assert.True(ConvertStringToColor("").IsEmpty)
        Assert.True(ConvertStringToColor("红色").IsEmpty)
    End Sub

    <Fact>
    Public Sub IniWritesChineseKeysInTheirSectionsAndReadsDefaultsForWhatIsMissing()
        Dim file = IO.Path.GetTempFileName()
        ' The temporary file is deleted at once, so the first GetINI reads a file that does not
        ' exist and must return the default.
        IO.File.Delete(file)
        Assert.Equal("缺省", GetINI("页面设置", "纸张", "缺省", file))
        WriteINI("页面设置", "新页[0-1]", "1", file)
        WriteINI("水印设置", "内容", "第一行" & vbCrLf & "C:\temp\n=1", file)
        WriteINI("页面设置", "新页[0-1]", "0", file)
        WriteINI("页面设置", "方向", "横向", file)
        Assert.Equal({"[页面设置]", "新页[0-1]=0", "方向=横向", "[水印设置]"}, IO.File.ReadAllLines(file).Take(4))
        Assert.Equal("0", GetINI("页面设置", "新页[0-1]", "", file))
        Assert.Equal("第一行" & vbCrLf & "C:\temp\n=1", GetINI("水印设置", "内容", "", file))
        ' A key missing from an existing section and a section missing from the file both fall
        ' back to the default.
        Assert.Equal("缺省", GetINI("水印设置", "方向", "缺省", file))
        Assert.Equal("缺省", GetINI("打印机", "内容", "缺省", file))
    End Sub

    <Fact>
    Public Sub CopyDataGridViewKeepsHiddenColumnsDisplayOrderValuesAndStyles()
        Dim source As New DataGridView With {.AllowUserToAddRows = False}
        For Each n In {"a", "b", "c"}
            source.Columns.Add(n, n.ToUpper())
        Next
        source.Columns("b").Visible = False
        source.Columns("a").DisplayIndex = 2
        source.Rows.Add(1, 2, 3)
        source.Rows(0).Cells("c").Style.ForeColor = Color.Red
        Dim copy As New DataGridView
        CopyDataGridView(source, copy)
        Dim order = Function(g As DataGridView) String.Join(",", g.Columns.Cast(Of DataGridViewColumn).OrderBy(Function(c) c.DisplayIndex).Select(Function(c) c.Name))
        Assert.NotEqual("a,b,c", order(source))
        Assert.Equal(order(source), order(copy))
        Assert.Equal({"A", "B", "C"}, copy.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
        Assert.False(copy.Columns("b").Visible)
        Assert.Equal(1, copy.RowCount)
        Assert.Equal(3, copy.Rows(0).Cells("c").Value)
        Assert.Equal(Color.Red, copy.Rows(0).Cells("c").Style.ForeColor)
    End Sub

    ' A hidden field's column stays (hidden), so printing and charts leave it out as they do in a DataGridView.
    <Fact>
    Public Sub GridViewTextsColoursWidthsAndHiddenFieldsReachTheDataGridView()
        Dim t As New Data.DataTable
        t.Columns.Add("名称")
        t.Columns.Add("金额", GetType(Integer))
        t.Rows.Add("a<b", 10)
        ' A null field must arrive as an empty string, and "a<b" must arrive as written.
        t.Rows.Add(Nothing, 20)
        Dim gv As New Web.UI.WebControls.GridView With {.DataSource = t, .AutoGenerateColumns = False}
        gv.HeaderStyle.BackColor = Color.Navy
        gv.Columns.Add(New Web.UI.WebControls.BoundField With {.DataField = "名称", .HeaderText = "姓名"})
        Dim amount As New Web.UI.WebControls.BoundField With {.DataField = "金额", .HeaderText = "金额(元)"}
        amount.ItemStyle.ForeColor = Color.Red
        amount.ItemStyle.Width = Web.UI.WebControls.Unit.Pixel(120)
        gv.Columns.Add(amount)
        gv.Columns.Add(New Web.UI.WebControls.BoundField With {.DataField = "金额", .HeaderText = "隐藏", .Visible = False})
        gv.DataBind()
        Dim dgv = ConvertGridViewToDGV(gv)
        Assert.Equal({"姓名", "金额(元)", "隐藏"}, dgv.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
        Assert.Equal({True, True, False}, dgv.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Visible))
        Assert.Equal({"a<b", "10", "", "20"}, dgv.Rows.Cast(Of DataGridViewRow).SelectMany(Function(r) {r.Cells(0).Value, r.Cells(1).Value}))
        Assert.Equal(120, dgv.Columns(1).Width)
        ' InheritedStyle is read so that the red counts whether it sits on the cell or on its
        ' column.
        Assert.Equal(Color.Red, dgv.Rows(0).Cells(1).InheritedStyle.ForeColor)
        Assert.Equal(Color.Navy, dgv.ColumnHeadersDefaultCellStyle.BackColor)
    End Sub
End Class
