''' <summary>
''' 公用函数：颜色、字体、图片与字符串的互换，方案文件(INI)的读写，表格的复制，打印机、汇总列与纸张的判断。
''' 转换成的字符串可直接放进VBScript的字符串中：字体为“名称,字号(磅),样式”，颜色为ARGB整数(Color.Empty为空串)，图片为Base64。
''' </summary>
Public Module Module1
    ''' <summary>当前的表格打印设置对话框：DGVprint、WebGVPrint 打印时新建，预览窗口 showpreview 的“打印设置”按钮回到它</summary>
    Public myPrintset As DataGridViewPrintSet

    ''' <summary>
    ''' 运行 showjob(显示设置对话框或预览窗口)，再恢复此前可用的各窗口：模式窗口以隐藏结束时(设置对话框的确定、
    ''' 预览窗口的“打印设置”)，Mono 不恢复它设为不可用的窗口
    ''' </summary>
    Public Sub KeepFormsEnabled(ByVal showjob As Action)
        ' Takes a snapshot of the forms that are enabled before the job runs; forms that are
        ' already disabled are left out, so they stay disabled afterwards.
        Dim enabledforms = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Enabled).ToList()
        showjob()
        ' Re-enables every form in the snapshot after showjob returns, whether or not the job
        ' disabled it; an exception thrown by showjob skips this step.
        enabledforms.ForEach(Sub(f) f.Enabled = True)
    End Sub

    Public Function ConvertColorToString(ByVal mycolor As Color) As String
        ' Color.Empty becomes the empty string, and ConvertStringToColor turns that back into
        ' Color.Empty because Integer.TryParse fails on it.
        If mycolor.IsEmpty Then Return ""
        ' Writes the signed ARGB value: Color.White gives "-1" and Color.Red gives "-65536". A
        ' named color comes back as an unnamed color with the same ARGB.
        Return CStr(mycolor.ToArgb())
    End Function

    ''' <summary>空串或无法识别的字符串返回Color.Empty</summary>
    Public Function ConvertStringToColor(ByVal colorstring As String) As Color
        Dim argb As Integer
        ' Parses as a plain decimal integer in the current culture; every 32-bit value is a valid
        ' ARGB.
        If Integer.TryParse(colorstring, argb) Then Return Color.FromArgb(argb)
        Return Color.Empty
    End Function

    Public Function ConvertFontToString(ByVal myfont As Font) As String
        If myfont Is Nothing Then Return ""
        ' The size uses the invariant culture, so the decimal separator is always a dot. The style
        ' is the integer of the FontStyle flags, so a bold italic 10.5 pt font gives
        ' "name,10.5,3".
        Return myfont.Name & "," & myfont.SizeInPoints.ToString(Globalization.CultureInfo.InvariantCulture) & "," & CInt(myfont.Style)
    End Function

    ''' <summary>空串或无法识别的字符串返回Nothing</summary>
    Public Function ConvertStringToFont(ByVal fontstring As String) As Font
        ' Appending "" turns Nothing into an empty string; Split then yields a single empty part,
        ' which fails the length test below.
        Dim parts() As String = Split(fontstring & "", ",")
        Dim fontsize As Single, fontstyle As Integer
        ' Size and style come from the last two parts, so a font name containing commas survives:
        ' "A,B,12,1" gives name "A,B", 12 pt and style 1.
        If parts.Length < 3 OrElse Not Single.TryParse(parts(parts.Length - 2), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, fontsize) _
            OrElse Not Integer.TryParse(parts(parts.Length - 1), fontstyle) Then Return Nothing
        ' The remaining parts are joined back with commas and passed with the parsed size and
        ' style to SetFont, whose result is returned unchanged.
        Return SetFont(Join(parts.Take(parts.Length - 2).ToArray(), ","), fontsize, fontstyle)
    End Function

    Public Function ConvertImageToString(ByVal imagefile As String) As String
        ' Reads the whole file into memory; File.ReadAllBytes throws for a missing or unreadable
        ' file rather than returning an empty string.
        Return Convert.ToBase64String(IO.File.ReadAllBytes(imagefile))
    End Function

    ''' <summary>无法识别的字符串返回Nothing</summary>
    Public Function ConvertStringToImage(ByVal imagestring As String) As Image
        Try
            ' The MemoryStream is not disposed because an image from Image.FromStream needs its
            ' stream for the image's whole lifetime. Bad Base64 or data that is not an image
            ' throws and is caught below.
            Return Image.FromStream(New IO.MemoryStream(Convert.FromBase64String(imagestring)))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#Region "方案文件(INI)"
    ''' <summary>
    ''' 写入INI文件(UTF-8)：[section]节中的 key=value，没有该节或该键时添加。值中的 \、回车、换行写成 \\、\r、\n，GetINI读回原文。
    ''' </summary>
    Public Sub WriteINI(ByVal section As String, ByVal key As String, ByVal value As String, ByVal inifile As String)
        ' The whole file is read so that the key can be replaced in place; a missing file starts
        ' as an empty list and is created by the write at the end.
        Dim lines As New List(Of String)
        If IO.File.Exists(inifile) Then lines.AddRange(IO.File.ReadAllLines(inifile))
        ' Backslashes are doubled before CR and LF are escaped, so the new escapes are not doubled
        ' themselves. The value a\b, a CR LF pair, then c is stored as a\\b\r\nc on one line.
        ' Nothing is stored as an empty value.
        Dim line As String = key & "=" & (value & "").Replace("\", "\\").Replace(vbCr, "\r").Replace(vbLf, "\n")
        Dim insertat As Integer
        ' insertat receives the line just after the section's last non-blank line, or -1 when the
        ' section is absent.
        Dim i As Integer = FindINIKey(lines, section, key, insertat)
        If i >= 0 Then
            ' The existing key line is overwritten whole, so the key takes the casing passed here.
            lines(i) = line
        ElseIf insertat >= 0 Then
            ' The new key goes after the section's last content line and before any blank lines
            ' that separate it from the next section.
            lines.Insert(insertat, line)
        Else
            ' Without the section, a new header and the key line are appended at the end of the
            ' file.
            lines.Add("[" & section & "]")
            lines.Add(line)
        End If
        ' Rewrites the whole file; File.WriteAllLines writes UTF-8 without a byte order mark.
        IO.File.WriteAllLines(inifile, lines)
    End Sub

    ''' <summary>读INI文件，文件、节或键不存在时返回defaultvalue</summary>
    Public Function GetINI(ByVal section As String, ByVal key As String, ByVal defaultvalue As String, ByVal inifile As String) As String
        If Not IO.File.Exists(inifile) Then Return defaultvalue
        Dim lines As New List(Of String)(IO.File.ReadAllLines(inifile))
        Dim insertat As Integer
        Dim i As Integer = FindINIKey(lines, section, key, insertat)
        If i < 0 Then Return defaultvalue
        ' Takes everything after the first '=' without trimming and unescapes it in one
        ' left-to-right regex pass, so \\ is consumed before the letter after it. A stored x\\ny
        ' reads back as x, a backslash, n, y, while x\ny reads back with a line feed. Other pairs
        ' such as \t stay as they are.
        Return Text.RegularExpressions.Regex.Replace(lines(i).Substring(lines(i).IndexOf("=") + 1), "\\[\\rn]", Function(m) If(m.Value = "\r", vbCr, If(m.Value = "\n", vbLf, "\")))
    End Function

    ''' <summary>
    ''' 返回节section中键key所在的行号，没有时为-1；insertat为该节最后一个非空行之后的行号，没有该节时为-1。节名和键名不区分大小写。
    ''' </summary>
    Private Function FindINIKey(ByVal lines As List(Of String), ByVal section As String, ByVal key As String, ByRef insertat As Integer) As Integer
        ' insection is recomputed at every header, so a later section with a different name ends
        ' the match.
        Dim insection As Boolean = False
        insertat = -1
        For i As Integer = 0 To lines.Count - 1
            Dim t As String = lines(i).Trim()
            ' A header is any trimmed line wrapped in square brackets; its inner name is trimmed
            ' and compared without regard to case.
            If t.StartsWith("[") AndAlso t.EndsWith("]") Then
                insection = String.Compare(t.Substring(1, t.Length - 2).Trim(), section, True) = 0
                ' A repeated header restarts insertat, so new keys go to the last occurrence of
                ' the section, while the key is still searched in every occurrence.
                If insection Then insertat = i + 1
            ElseIf insection AndAlso t <> "" Then
                Dim p As Integer = lines(i).IndexOf("=")
                ' The key is the text before the first '=', trimmed and compared without case; the
                ' first matching line wins over later duplicates.
                If p >= 0 AndAlso String.Compare(lines(i).Substring(0, p).Trim(), key, True) = 0 Then Return i
                ' Any other content line in the section, even one with no '=', pushes the
                ' insertion point past itself.
                insertat = i + 1
            End If
        Next
        Return -1
    End Function
#End Region

    ''' <summary>
    ''' 把source的列(类型、名称、标题、宽度、可见、显示顺序、样式)、行(值、样式)以及表格的默认、标题、交替行样式和网格线颜色
    ''' 复制到target，使副本的打印和导出与原表相同
    ''' </summary>
    Public Sub CopyDataGridView(ByVal source As DataGridView, ByVal target As DataGridView)
        target.Columns.Clear()
        ' Copied so that the target has a new row exactly when the source does; the source's own
        ' new row is skipped when rows are copied.
        target.AllowUserToAddRows = source.AllowUserToAddRows
        For Each col As DataGridViewColumn In source.Columns
            'Mono的Clone是浅复制，新列与原列会共用标题单元格，所以新建同类的列再复制各属性
            Dim newcol As DataGridViewColumn = CType(Activator.CreateInstance(col.GetType()), DataGridViewColumn)
            newcol.Name = col.Name
            newcol.HeaderText = col.HeaderText
            newcol.Width = col.Width
            newcol.Visible = col.Visible
            newcol.ValueType = col.ValueType
            newcol.SortMode = col.SortMode
            ' Each style is a new DataGridViewCellStyle built from the source's style, so later
            ' changes to the copy, such as those PrintDGVFa makes, leave the source grid
            ' unchanged.
            newcol.DefaultCellStyle = New DataGridViewCellStyle(col.DefaultCellStyle)
            ' HasStyle is tested first so that reading HeaderCell.Style does not create a style on
            ' source header cells that have none; those target header cells keep inheriting.
            If col.HeaderCell.HasStyle Then newcol.HeaderCell.Style = New DataGridViewCellStyle(col.HeaderCell.Style)
            target.Columns.Add(newcol)
        Next
        '按显示顺序逐列移到最后
        For Each col As DataGridViewColumn In source.Columns.Cast(Of DataGridViewColumn).OrderBy(Function(c) c.DisplayIndex)
            ' Columns were added in source order, so col.Index names the matching target column.
            ' With source display order C, A, B, moving C, then A, then B to the end shows the
            ' target as C, A, B.
            MoveColumnLast(target.Columns(col.Index))
        Next
        For Each row As DataGridViewRow In source.Rows
            If row.IsNewRow Then Continue For
            ' Rows.Add() returns the new row's index, which is used to fetch the row object.
            Dim newrow As DataGridViewRow = target.Rows(target.Rows.Add())
            newrow.Height = row.Height
            newrow.Visible = row.Visible
            If row.HasDefaultCellStyle Then newrow.DefaultCellStyle = New DataGridViewCellStyle(row.DefaultCellStyle)
            For Each cell As DataGridViewCell In row.Cells
                ' cell.ColumnIndex is valid in the target because both grids have the same columns
                ' in the same order.
                newrow.Cells(cell.ColumnIndex).Value = cell.Value
                If cell.HasStyle Then newrow.Cells(cell.ColumnIndex).Style = New DataGridViewCellStyle(cell.Style)
            Next
        Next
        ' The grid-wide default, header and alternating styles become new style objects, like the
        ' column and cell styles above.
        target.DefaultCellStyle = New DataGridViewCellStyle(source.DefaultCellStyle)
        target.ColumnHeadersDefaultCellStyle = New DataGridViewCellStyle(source.ColumnHeadersDefaultCellStyle)
        target.AlternatingRowsDefaultCellStyle = New DataGridViewCellStyle(source.AlternatingRowsDefaultCellStyle)
        target.GridColor = source.GridColor
    End Sub

    ''' <summary>把列的显示位置移到最后。Mono只把DisplayIndex=列数排在所有列之后(范围内的值不挪动其他列)，.NET不接受此值，用列数-1</summary>
    Public Sub MoveColumnLast(ByVal col As DataGridViewColumn)
        Try
            ' The column must already belong to a grid, because col.DataGridView is dereferenced.
            ' With 5 columns, Mono takes 5; .NET throws, and the Catch uses 4.
            col.DisplayIndex = col.DataGridView.ColumnCount
        Catch ex As ArgumentOutOfRangeException
            col.DisplayIndex = col.DataGridView.ColumnCount - 1
        End Try
    End Sub

    ''' <summary>把列放到显示位置 index，其他列按原顺序让开(同 .NET 的 DisplayIndex 赋值；Mono 不理会范围内的值，故用 MoveColumnLast)</summary>
    Public Sub SetDisplayIndex(ByVal col As DataGridViewColumn, ByVal index As Integer)
        ' The other columns are listed in display order before anything moves, because each
        ' MoveColumnLast changes DisplayIndex values.
        Dim others = col.DataGridView.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c IsNot col).OrderBy(Function(c) c.DisplayIndex).ToList()
        MoveColumnLast(col)
        ' Moving col last, then each other column from position index onward, keeps the first
        ' index others in front, then col, then the rest. Order A B C D with D set to 1 becomes A
        ' D B C. An index at or beyond the number of other columns leaves col last.
        others.Skip(index).ToList().ForEach(AddressOf MoveColumnLast)
    End Sub

    ''' <summary>
    ''' 把网页的GridView转换成DataGridView：每个字段一列(列名为绑定字段名，其他字段为标题)，标题文字，字段是否可见，各数据行的单元格文字
    ''' (已HTML解码，空值的&amp;nbsp;为空串，模板字段为其中控件的文字)和行是否可见；GridView、标题行、数据行、交替行、各字段和各单元格中
    ''' 设置了的颜色、字体、水平对齐，以及字段设置了的宽度(像素或磅)
    ''' </summary>
    Public Function ConvertGridViewToDGV(ByVal gv As Web.UI.WebControls.GridView) As DataGridView
        ' AllowUserToAddRows is off so that the result has no blank new row to print or serialize.
        Dim dgv As New DataGridView With {.AllowUserToAddRows = False}
        ' Styles are layered by precedence: ControlStyle first, then RowStyle on the same default
        ' style, so RowStyle overrides only the values it sets.
        SetWebStyle(gv.ControlStyle, dgv.DefaultCellStyle)
        SetWebStyle(gv.RowStyle, dgv.DefaultCellStyle)
        SetWebStyle(gv.AlternatingRowStyle, dgv.AlternatingRowsDefaultCellStyle)
        SetWebStyle(gv.HeaderStyle, dgv.ColumnHeadersDefaultCellStyle)
        If Not gv.BorderColor.IsEmpty Then dgv.GridColor = gv.BorderColor
        '字段取自标题行(没有时取第一个数据行)的单元格，自动生成的列也在其中
        Dim fieldrow As Web.UI.WebControls.GridViewRow = If(gv.HeaderRow, gv.Rows.Cast(Of Web.UI.WebControls.GridViewRow).FirstOrDefault())
        If fieldrow IsNot Nothing Then
            ' Each cell is read as a DataControlFieldCell to reach the field that produced it; the
            ' For Each conversion throws for any other cell type.
            For Each fieldcell As Web.UI.WebControls.DataControlFieldCell In fieldrow.Cells
                Dim field As Web.UI.WebControls.DataControlField = fieldcell.ContainingField
                ' The column name is a BoundField's DataField, or the header text for other
                ' fields; Columns.Add returns the new column's index.
                Dim col As DataGridViewColumn = dgv.Columns(dgv.Columns.Add(If(TypeOf field Is Web.UI.WebControls.BoundField, CType(field, Web.UI.WebControls.BoundField).DataField, field.HeaderText), field.HeaderText))
                col.Visible = field.Visible
                SetWebStyle(field.ItemStyle, col.DefaultCellStyle)
                SetWebStyle(field.HeaderStyle, col.HeaderCell.Style)
                ' The ItemStyle width wins over the HeaderStyle width; units other than pixels and
                ' points give 0, which keeps the column's default width.
                Dim width As Single = WebUnitToPixels(If(field.ItemStyle.Width.IsEmpty, field.HeaderStyle.Width, field.ItemStyle.Width))
                If width > 0 Then col.Width = CInt(width)
            Next
        End If
        For Each row As Web.UI.WebControls.GridViewRow In gv.Rows
            Dim newrow As DataGridViewRow = dgv.Rows(dgv.Rows.Add())
            newrow.Visible = row.Visible
            ' ControlStyleCreated is checked so that reading ControlStyle does not create an empty
            ' style for rows and cells that never set one.
            If row.ControlStyleCreated Then SetWebStyle(row.ControlStyle, newrow.DefaultCellStyle)
            ' Bounded by both counts, so cells beyond the column count are ignored and a grid with
            ' no columns gets no values.
            For i As Integer = 0 To Math.Min(row.Cells.Count, dgv.ColumnCount) - 1
                Dim cell As Web.UI.WebControls.TableCell = row.Cells(i)
                ' GridView renders an empty value as &nbsp;, which is mapped to empty; other text
                ' is HTML-decoded, so &amp; becomes &.
                Dim text As String = If(cell.Text = "&nbsp;", "", Web.HttpUtility.HtmlDecode(cell.Text))
                ' Empty text falls back to the joined and trimmed Text of the cell's direct child
                ' controls that implement ITextControl, such as a Label in a template field.
                If text = "" Then text = String.Join("", cell.Controls.OfType(Of Web.UI.ITextControl).Select(Function(c) c.Text)).Trim()
                newrow.Cells(i).Value = text
                If cell.ControlStyleCreated Then SetWebStyle(cell.ControlStyle, newrow.Cells(i).Style)
            Next
        Next
        Return dgv
    End Function

    ''' <summary>
    ''' 把网页的GridView转换成字符串(Base64)：ConvertGridViewToDGV读到的表格的默认、标题、交替行样式和网格线颜色，各列的名称、标题、
    ''' 宽度、可见和样式，各行的可见、样式和单元格的文字与样式(样式为前景色、背景色、字体和对齐)，以及GridView的单元格边距CellPadding
    ''' </summary>
    Public Function ConvertGridViewToString(ByVal gv As Web.UI.WebControls.GridView) As String
        Dim dgv As DataGridView = ConvertGridViewToDGV(gv)
        Using ms As New IO.MemoryStream
            Using w As New IO.BinaryWriter(ms, System.Text.Encoding.UTF8)
                ' The layout is positional: ConvertStringToDGV reads the same fields in exactly
                ' this order, so a field added here must be added there at the same place.
                w.Write(gv.CellPadding)
                For Each style As DataGridViewCellStyle In {dgv.DefaultCellStyle, dgv.ColumnHeadersDefaultCellStyle, dgv.AlternatingRowsDefaultCellStyle}
                    WriteCellStyle(style, w)
                Next
                w.Write(ConvertColorToString(dgv.GridColor))
                ' Each count comes before its list so the reader knows how many entries follow;
                ' BinaryWriter prefixes every string with its length.
                w.Write(dgv.ColumnCount)
                For Each col As DataGridViewColumn In dgv.Columns
                    w.Write(col.Name)
                    w.Write(col.HeaderText)
                    w.Write(col.Width)
                    w.Write(col.Visible)
                    WriteCellStyle(col.DefaultCellStyle, w)
                    WriteCellStyle(col.HeaderCell.Style, w)
                Next
                w.Write(dgv.RowCount)
                For Each row As DataGridViewRow In dgv.Rows
                    w.Write(row.Visible)
                    WriteCellStyle(row.DefaultCellStyle, w)
                    For Each cell As DataGridViewCell In row.Cells
                        ' Nothing becomes ""; every value is written as text, so the reader gets
                        ' only strings back.
                        w.Write(cell.Value & "")
                        WriteCellStyle(cell.Style, w)
                    Next
                Next
            End Using
            ' ToArray runs after the writer's Using block has flushed and closed it;
            ' MemoryStream.ToArray still works on a closed stream.
            Return Convert.ToBase64String(ms.ToArray())
        End Using
    End Function

    ''' <summary>
    ''' Each style takes four fields: fore and back color as ARGB strings (empty for Color.Empty),
    ''' the font as name,size,style (empty for Nothing), and the alignment as an integer.
    ''' </summary>
    Private Sub WriteCellStyle(ByVal style As DataGridViewCellStyle, ByVal w As IO.BinaryWriter)
        w.Write(ConvertColorToString(style.ForeColor))
        w.Write(ConvertColorToString(style.BackColor))
        w.Write(ConvertFontToString(style.Font))
        w.Write(CInt(style.Alignment))
    End Sub

    ''' <summary>ConvertGridViewToString得到的字符串转换回DataGridView，cellpadding为单元格边距(未设置时为Padding.Empty)</summary>
    Public Function ConvertStringToDGV(ByVal gridstring As String, ByRef cellpadding As Padding) As DataGridView
        Dim dgv As New DataGridView With {.AllowUserToAddRows = False}
        Using r As New IO.BinaryReader(New IO.MemoryStream(Convert.FromBase64String(gridstring)), System.Text.Encoding.UTF8)
            ' GridView.CellPadding is -1 when not set; Math.Max turns that into 0, which gives no
            ' padding.
            cellpadding = New Padding(Math.Max(r.ReadInt32(), 0))
            For Each style As DataGridViewCellStyle In {dgv.DefaultCellStyle, dgv.ColumnHeadersDefaultCellStyle, dgv.AlternatingRowsDefaultCellStyle}
                ReadCellStyle(style, r)
            Next
            dgv.GridColor = ConvertStringToColor(r.ReadString())
            For i As Integer = 1 To r.ReadInt32()
                ' The name is read into a variable first, so the two ReadString calls happen in
                ' the written order: name, then header text.
                Dim name As String = r.ReadString()
                Dim col As DataGridViewColumn = dgv.Columns(dgv.Columns.Add(name, r.ReadString()))
                col.Width = r.ReadInt32()
                col.Visible = r.ReadBoolean()
                ReadCellStyle(col.DefaultCellStyle, r)
                ReadCellStyle(col.HeaderCell.Style, r)
            Next
            For i As Integer = 1 To r.ReadInt32()
                ' Rows are created after all the columns, so each row has exactly ColumnCount
                ' cells, matching the per-row cell list that was written.
                Dim row As DataGridViewRow = dgv.Rows(dgv.Rows.Add())
                row.Visible = r.ReadBoolean()
                ReadCellStyle(row.DefaultCellStyle, r)
                For Each cell As DataGridViewCell In row.Cells
                    cell.Value = r.ReadString()
                    ReadCellStyle(cell.Style, r)
                Next
            Next
        End Using
        Return dgv
    End Function

    Private Sub ReadCellStyle(ByVal style As DataGridViewCellStyle, ByVal r As IO.BinaryReader)
        ' Reads the four fields in WriteCellStyle's order; an empty font string gives Nothing,
        ' which leaves the font to be inherited.
        style.ForeColor = ConvertStringToColor(r.ReadString())
        style.BackColor = ConvertStringToColor(r.ReadString())
        style.Font = ConvertStringToFont(r.ReadString())
        style.Alignment = CType(r.ReadInt32(), DataGridViewContentAlignment)
    End Sub

    ''' <summary>把网页样式webstyle中设置了的前景色、背景色、字体(在cellstyle原有字体上改)和水平对齐设到cellstyle上</summary>
    Private Sub SetWebStyle(ByVal webstyle As Web.UI.WebControls.Style, ByVal cellstyle As DataGridViewCellStyle)
        ' Only values the web style actually sets are copied, so successive calls layer: a later
        ' style overrides an earlier one only where it sets something.
        If Not webstyle.ForeColor.IsEmpty Then cellstyle.ForeColor = webstyle.ForeColor
        If Not webstyle.BackColor.IsEmpty Then cellstyle.BackColor = webstyle.BackColor
        Dim f As Web.UI.WebControls.FontInfo = webstyle.Font
        ' The font is rebuilt only when the web font sets a name, a size, or any of the four style
        ' flags.
        If f.Name <> "" OrElse Not f.Size.IsEmpty OrElse f.Bold OrElse f.Italic OrElse f.Underline OrElse f.Strikeout Then
            ' Starts from the font already on cellstyle, so a size from one web style and a name
            ' from another combine; Control.DefaultFont is the fallback.
            Dim basefont As Font = If(cellstyle.Font, Control.DefaultFont)
            ' Converts pixels to points at 96 per inch: 16px gives 12 pt, and a 12pt size goes 12
            ' → 16 px → 12 pt. Named sizes and other units give 0, which keeps the base size.
            Dim size As Single = WebUnitToPixels(f.Size.Unit) * 72 / 96
            ' The web flags are OR'ed onto the base style, so a web style can add bold or italic
            ' but cannot remove it.
            Dim newfont As Font = SetFont(If(f.Name <> "", f.Name, basefont.Name), If(size > 0, size, basefont.SizeInPoints),
                basefont.Style Or If(f.Bold, FontStyle.Bold, 0) Or If(f.Italic, FontStyle.Italic, 0) Or If(f.Underline, FontStyle.Underline, 0) Or If(f.Strikeout, FontStyle.Strikeout, 0))
            If newfont IsNot Nothing Then cellstyle.Font = newfont
        End If
        ' Only TableItemStyle has HorizontalAlign. NotSet leaves the alignment as it is, and
        ' Justify is treated as left.
        If TypeOf webstyle Is Web.UI.WebControls.TableItemStyle Then
            Select Case CType(webstyle, Web.UI.WebControls.TableItemStyle).HorizontalAlign
                Case Web.UI.WebControls.HorizontalAlign.Left, Web.UI.WebControls.HorizontalAlign.Justify
                    cellstyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case Web.UI.WebControls.HorizontalAlign.Center
                    cellstyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case Web.UI.WebControls.HorizontalAlign.Right
                    cellstyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End Select
        End If
    End Sub

    ''' <summary>网页长度的像素数：像素或磅，其他单位和未设置时为0</summary>
    Private Function WebUnitToPixels(ByVal u As Web.UI.WebControls.Unit) As Single
        ' Points scale by 96/72, so 9 pt gives 12 px; percentages, em and other units return 0,
        ' which callers treat as unset.
        Select Case u.Type
            Case Web.UI.WebControls.UnitType.Pixel
                Return CSng(u.Value)
            Case Web.UI.WebControls.UnitType.Point
                Return CSng(u.Value * 96 / 72)
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' 把网页的TreeView转换成字符串(Base64)：是否显示复选框showcheckbox，各节点按树的顺序的文字、是否选中和子节点。
    ''' tree为Nothing时返回空串
    ''' </summary>
    Public Function ConvertWebTreeViewToString(ByVal tree As Web.UI.WebControls.TreeView, ByVal showcheckbox As Boolean) As String
        If tree Is Nothing Then Return ""
        Using ms As New IO.MemoryStream
            Using w As New IO.BinaryWriter(ms, System.Text.Encoding.UTF8)
                ' Layout: the checkbox flag, then the root node list. Each list is its count
                ' followed, for each node, by its text, its checked flag and its own child list,
                ' depth first.
                w.Write(showcheckbox)
                WriteWebTreeNodes(tree.Nodes, w)
            End Using
            Return Convert.ToBase64String(ms.ToArray())
        End Using
    End Function

    Private Sub WriteWebTreeNodes(ByVal nodes As Web.UI.WebControls.TreeNodeCollection, ByVal w As IO.BinaryWriter)
        w.Write(nodes.Count)
        For Each node As Web.UI.WebControls.TreeNode In nodes
            w.Write(node.Text)
            w.Write(node.Checked)
            ' Children follow their parent immediately, which gives a pre-order walk of any depth.
            WriteWebTreeNodes(node.ChildNodes, w)
        Next
    End Sub

    ''' <summary>ConvertWebTreeViewToString得到的字符串转换回TreeView(CheckBoxes为当时的showcheckbox)，空串返回Nothing</summary>
    Public Function ConvertStringToTreeView(ByVal treestring As String) As TreeView
        ' Appending "" makes Nothing count as empty; any other string must be valid Base64, or
        ' FromBase64String throws.
        If treestring & "" = "" Then Return Nothing
        Using r As New IO.BinaryReader(New IO.MemoryStream(Convert.FromBase64String(treestring)), System.Text.Encoding.UTF8)
            Dim tree As New TreeView With {.CheckBoxes = r.ReadBoolean()}
            ReadTreeNodes(tree.Nodes, r)
            Return tree
        End Using
    End Function

    Private Sub ReadTreeNodes(ByVal nodes As TreeNodeCollection, ByVal r As IO.BinaryReader)
        ' The count is read once as the loop bound; 0 leaves the collection empty and ends that
        ' branch.
        For i As Integer = 1 To r.ReadInt32()
            ' Text, checked flag and children are read in the writer's order; nodes.Add returns
            ' the new TreeNode.
            Dim node As TreeNode = nodes.Add(r.ReadString())
            node.Checked = r.ReadBoolean()
            ReadTreeNodes(node.Nodes, r)
        Next
    End Sub

    ''' <summary>网页的TreeView转换成Windows的TreeView(不显示复选框)，Nothing返回Nothing</summary>
    Public Function ConvertWebTreeToWindowsTree(ByVal tree As Web.UI.WebControls.TreeView) As TreeView
        ' A round trip through the serialized form with the checkbox flag fixed at False; a
        ' Nothing tree gives "" and therefore Nothing.
        Return ConvertStringToTreeView(ConvertWebTreeViewToString(tree, False))
    End Function

    ''' <summary>是否为已安装的打印机(不区分大小写)</summary>
    Public Function IsValidPrinterName(ByVal printername As String) As Boolean
        For Each p As String In Printing.PrinterSettings.InstalledPrinters
            ' An exact match ignoring case against each installed printer name; the first match
            ' ends the search.
            If String.Compare(p, printername, True) = 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>列名columnname是否在以“;”分隔的汇总列列表hzcolumns中</summary>
    Public Function IsHzColumn(ByVal hzcolumns As String, ByVal columnname As String) As Boolean
        ' Whole entries are matched exactly, with case and without trimming: "a; b" contains "a"
        ' and " b" but not "b".
        Return Split(hzcolumns & "", ";").Contains(columnname)
    End Function

    ''' <summary>创建(已有时修改)打印机printername的自定义纸张，宽高以毫米为单位；打印机名为空时用默认打印机</summary>
    Public Sub CreatePaper(ByVal printername As String, ByVal papername As String, ByVal width As Integer, ByVal height As Integer)
        ' All arguments pass to definepaper.SetPrintForm unchanged.
        definepaper.SetPrintForm(printername, papername, width, height)
    End Sub

    ''' <summary>打印机printername是否有名为papername的纸张(标准纸张或自定义纸张)</summary>
    Public Function IsValidPaper(ByVal printername As String, ByVal papername As String) As Boolean
        ' True when definepaper.GetPrintForm returns an object for the name, False when it returns
        ' Nothing.
        Return definepaper.GetPrintForm(printername, papername) IsNot Nothing
    End Function
End Module
