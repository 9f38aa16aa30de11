''' <summary>
''' VB2008Print 的表格和树打印：StartDo 及 PrintDGV、PrintDGVColS、PrintDGVPages、PrintDGVgzt 各种形式，
''' 打印方案(PrintDGVFa、CreateFa，节和键与 DataGridViewPrintSet.SaveFa 相同)，PrintTreeView。
''' 表格从光标处排起，横向占光标到可打印区右边的范围，放不下时换页；打印完光标在表格下面一行的行首。
''' 打印类型：1普通表格 2分栏打印 3跨页打印(重复左边的固定列) 4工资条(每行上面都打印表头)。
''' </summary>
Partial Public Class VB2008Print
    ''' <summary>表格文字与左右格线的距离，毫米</summary>
    Private Const GridTextInset As Single = 0.5F
    ' DataGridViewContentAlignment 中表示居中、靠右、靠上、靠下的各位
    Private Const CenterBits As Integer = 546, RightBits As Integer = 1092, TopBits As Integer = 7, BottomBits As Integer = 1792
    ''' <summary>树每下一层缩进的距离，毫米</summary>
    Private Const TreeIndent As Single = 6

    ''' <summary>要打印的一列：DataGridView 的列(行号列为 Nothing)和打印宽度(毫米)</summary>
    Private Class GridColumn
        ''' <summary>
        ''' Nothing marks the row-number column, which PrintGrid inserts at position 0 when row
        ''' numbers are requested.
        ''' </summary>
        Public Column As DataGridViewColumn
        ''' <summary>
        ''' Starts as the grid column's width converted to millimetres. ZoomColumns may scale it;
        ''' for the row-number column it is measured from its text.
        ''' </summary>
        Public Width As Single
    End Class

    ''' <summary>表头单元格：文字、向下合并的层数和字体颜色；合并的各位置共用一个对象</summary>
    Private Class GridHeaderCell
        Public Text As String
        ''' <summary>
        ''' How many header levels the cell covers downward, counting its own level; the row-number
        ''' cell covers all of them.
        ''' </summary>
        Public Levels As Integer
        ''' <summary>
        ''' Font and colors for drawing the cell; HeaderFormat supplies the centred alignment.
        ''' </summary>
        Public Style As DataGridViewCellStyle
    End Class

    ''' <summary>要打印的一行：数据行(Source)或汇总行(Source 为 Nothing)，各列文字，行高(毫米)，是否一组的第一行</summary>
    Private Class GridRow
        ''' <summary>
        ''' Nothing for a subtotal or total row, which makes GridLook use the summary font and
        ''' colors instead of the cell styles.
        ''' </summary>
        Public Source As DataGridViewRow
        ''' <summary>
        ''' One text per entry of GridJob.Cols, indexed the same way, already formatted, with row
        ''' numbers filled in.
        ''' </summary>
        Public Texts As String()
        ''' <summary>
        ''' Set by GridRowHeight only after column widths are final, because measured heights depend
        ''' on the widths.
        ''' </summary>
        Public Height As Single
        ''' <summary>
        ''' True for the first row of every group except the first group; PrintGridSlices,
        ''' PrintGridBands and PrintGridSlips break the page on it when GroupNewPage is set.
        ''' </summary>
        Public NewGroup As Boolean
    End Class

    ''' <summary>在一页宽度内一起打印的列(列号)和它们的打印宽度</summary>
    Private Class GridSlice
        ''' <summary>
        ''' Indexes into GridJob.Cols in print order. Widths holds the matching printed widths,
        ''' which can differ from GridColumn.Width after per-slice zoom.
        ''' </summary>
        Public Cols As New List(Of Integer)
        Public Widths As New List(Of Single)

        Public ReadOnly Property Width() As Single
            Get
                ' For example, printed widths of 20, 35 and 40 mm give a slice 95 mm wide.
                Return Widths.Sum()
            End Get
        End Property
    End Class

    ''' <summary>一次表格打印：排好的列、表头(层-1, 列)、行，以及画表格要用的设置</summary>
    Private Class GridJob
        ''' <summary>
        ''' Print order: the optional row-number column first, then the visible grid columns in
        ''' display order.
        ''' </summary>
        Public Cols As New List(Of GridColumn)
        ''' <summary>
        ''' Indexed (level - 1, column). A merged cell is the same object at every position it
        ''' covers; positions no cell covers stay Nothing.
        ''' </summary>
        Public Header As GridHeaderCell(,)
        ''' <summary>
        ''' The height of one header level; HeaderHeight multiplies it by the number of levels, and
        ''' autoresize only ever raises it.
        ''' </summary>
        Public LevelHeight As Single
        ''' <summary>
        ''' The rows in print order, with data rows mixed with subtotal and total rows.
        ''' </summary>
        Public Rows As New List(Of GridRow)
        ''' <summary>表格可用的横向范围，毫米</summary>
        Public Left, Width As Single
        ''' <summary>
        ''' GridX turns this into an offset inside Left..Left+Width: Near, Center and Far place the
        ''' table at 0, half, or all of the free space.
        ''' </summary>
        Public Align As StringAlignment
        ''' <summary>
        ''' The four-character border string passed to AddCell for every cell, header cells
        ''' included.
        ''' </summary>
        Public Border As String
        Public LineColor As Color
        Public HeaderFont As Font
        Public HeaderFore, HeaderBack As Color
        ''' <summary>
        ''' When set, cell back colors are painted, except white.
        ''' </summary>
        Public PrintBackColor As Boolean
        ''' <summary>
        ''' The smallest font size AddText may shrink cell text to when it does not fit.
        ''' </summary>
        Public MinFontSize As Single
        Public SumFont As Font
        Public SumFore, SumBack As Color
        Public SumAlign As StringAlignment
        ''' <summary>
        ''' Never Nothing, because PrintGrid appends ""; DrawGridTitles skips an empty title without
        ''' using any height.
        ''' </summary>
        Public ZTitle, FTitle As String
        Public ZFont, FFont As Font
        Public ZStyle, FStyle As Integer
        ''' <summary>
        ''' RepTitle reprints the titles after each table page break. GroupNewPage starts each group
        ''' on a new page and is true only when a group column is given.
        ''' </summary>
        Public RepTitle, GroupNewPage As Boolean

        Public ReadOnly Property HeaderHeight() As Single
            Get
                ' For example, a 6 mm level height with 2 levels gives a 12 mm header.
                Return LevelHeight * Header.GetLength(0)
            End Get
        End Property

        ''' <summary>
        ''' A slice of every column at its current printed width, used by every print type except
        ''' cross-page printing.
        ''' </summary>
        Public Function AllColumns() As GridSlice
            Dim s As New GridSlice
            For i As Integer = 0 To Cols.Count - 1
                s.Cols.Add(i)
                s.Widths.Add(Cols(i).Width)
            Next
            Return s
        End Function
    End Class

#Region "表格打印"
    ''' <summary>
    ''' 打印表格，返回在最后一页上所占的高度(PageUnits)。
    ''' 排序列 mysortcolumn(列名，按文本排序，mysorttype 为 True 时升序)；分组列 mygroupcolumn(列名，相邻同值的行为一组)；
    ''' 汇总列 myhzcolumns(以“;”分隔的列名)：每组后一行小计，最后一行合计(每组换新页 mygroupnewpage 时没有合计)，
    ''' 汇总行用 myhzfont、myhzforecolor、myhzbackcolor，数字按 SumNumberAlign 对齐；myaddrowid 在第一列前加行号列，
    ''' myaddrownew 时每组行号从1重新编号，汇总行不占行号。autoformat 先自动调整表格本身的列宽再调整行高。
    ''' printtype：1普通 2分栏(mycolumns 栏，栏间距 columnspace 为1/100厘米，lastpagemode 时最后一页各栏行数平均)
    ''' 3跨页(每页重复左边 fixedcols 列，含行号列) 4工资条(每行上面打印表头，条间距 linespace 为1/100厘米，printzero 为 False 时0不打印)。
    ''' ztitle、ftitle 为主、副标题(文字样式 mytitletextstyle、mysubtitlestyle，reppagetitle 时每页重复)；
    ''' tablel/m/r 为表格上方的左中右文字(topfont)，tableleft/middle/right 为表格下方的(bottomfont)，各有对齐方式，工资条不打印；
    ''' bgalignment 为表格在页面上的对齐；myborder 为四位边框串(左上右下)，线色为表格的 GridColor；
    ''' zoomtopaperwidth 时按纸张宽度缩放列宽，单元格文字放不下时缩小字体，最小到 minfontsize；autoresizerowheight 时行高增大到放得下文字；
    ''' printbackcolor 时打印单元格背景色；columnheadertree 为多层表头；标题和表格上下文字用 TextColor。
    ''' </summary>
    Public Function StartDo(ByVal dgv As DataGridView, ByVal mysortcolumn As String, ByVal mysorttype As Boolean, ByVal mygroupcolumn As String, ByVal myhzcolumns As String, ByVal myaddrownew As Boolean, ByVal mygroupnewpage As Boolean,
                            ByVal myhzfont As Font, ByVal myhzforecolor As Color, ByVal myhzbackcolor As Color, ByVal autoformat As Boolean, ByVal printtype As Integer, ByVal ztitle As String, ByVal ztitlefont As Font, ByVal ftitle As String, ByVal ftitlefont As Font,
                            ByVal bgalignment As StringAlignment, ByVal myborder As String, ByVal zoomtopaperwidth As Boolean, ByVal autoresizerowheight As Boolean, ByVal topfont As Font, ByVal tablel As String, ByVal tablem As String, ByVal tabler As String, ByVal bottomfont As Font, ByVal tableleft As String, ByVal tablemiddle As String, ByVal tableright As String,
                            ByVal minfontsize As Single, ByVal reppagetitle As Boolean, ByVal printbackcolor As Boolean, ByVal mytitletextstyle As Integer, ByVal mysubtitlestyle As Integer, ByVal fixedcols As Integer, ByVal myaddrowid As Boolean, ByVal mycolumns As Integer, ByVal columnspace As Single, ByVal lastpagemode As Boolean, ByVal linespace As Single, ByVal printzero As Boolean,
                            ByVal columnheadertree As TreeView,
                            ByVal TableTopLeftTitleAlign As StringAlignment, ByVal TableTopMiddleTitleAlign As StringAlignment, ByVal TableTopRightTitleAlign As StringAlignment,
                            ByVal TableBottomLeftTitleAlign As StringAlignment, ByVal TableBottomMiddleTitleAlign As StringAlignment, ByVal TableBottomRightTitleAlign As StringAlignment, ByVal SumNumberAlign As StringAlignment) As Single
        ' Passes every argument unchanged to PrintGrid with bandwidth 0, so band widths follow the
        ' zoom rules rather than a fixed width.
        Return PrintGrid(dgv, mysortcolumn, mysorttype, mygroupcolumn, myhzcolumns, myaddrownew, mygroupnewpage, myhzfont, myhzforecolor, myhzbackcolor, autoformat, printtype, ztitle, ztitlefont, ftitle, ftitlefont,
                         bgalignment, myborder, zoomtopaperwidth, autoresizerowheight, topfont, tablel, tablem, tabler, bottomfont, tableleft, tablemiddle, tableright,
                         minfontsize, reppagetitle, printbackcolor, mytitletextstyle, mysubtitlestyle, fixedcols, myaddrowid, mycolumns, columnspace, lastpagemode, linespace, printzero, columnheadertree,
                         TableTopLeftTitleAlign, TableTopMiddleTitleAlign, TableTopRightTitleAlign, TableBottomLeftTitleAlign, TableBottomMiddleTitleAlign, TableBottomRightTitleAlign, SumNumberAlign, 0)
    End Function

    ''' <summary>StartDo 本身；bandwidth 为分栏打印的栏宽(毫米)，大于0时各栏缩放到这个宽度</summary>
    Private Function PrintGrid(ByVal dgv As DataGridView, ByVal mysortcolumn As String, ByVal mysorttype As Boolean, ByVal mygroupcolumn As String, ByVal myhzcolumns As String, ByVal myaddrownew As Boolean, ByVal mygroupnewpage As Boolean,
                            ByVal myhzfont As Font, ByVal myhzforecolor As Color, ByVal myhzbackcolor As Color, ByVal autoformat As Boolean, ByVal printtype As Integer, ByVal ztitle As String, ByVal ztitlefont As Font, ByVal ftitle As String, ByVal ftitlefont As Font,
                            ByVal bgalignment As StringAlignment, ByVal myborder As String, ByVal zoomtopaperwidth As Boolean, ByVal autoresizerowheight As Boolean, ByVal topfont As Font, ByVal tablel As String, ByVal tablem As String, ByVal tabler As String, ByVal bottomfont As Font, ByVal tableleft As String, ByVal tablemiddle As String, ByVal tableright As String,
                            ByVal minfontsize As Single, ByVal reppagetitle As Boolean, ByVal printbackcolor As Boolean, ByVal mytitletextstyle As Integer, ByVal mysubtitlestyle As Integer, ByVal fixedcols As Integer, ByVal myaddrowid As Boolean, ByVal mycolumns As Integer, ByVal columnspace As Single, ByVal lastpagemode As Boolean, ByVal linespace As Single, ByVal printzero As Boolean,
                            ByVal columnheadertree As TreeView, ByVal topleft As StringAlignment, ByVal topmiddle As StringAlignment, ByVal topright As StringAlignment,
                            ByVal bottomleft As StringAlignment, ByVal bottommiddle As StringAlignment, ByVal bottomright As StringAlignment, ByVal SumNumberAlign As StringAlignment, ByVal bandwidth As Single) As Single
        ' When pages is empty, StartPage is called first with myPaperSize, myMargins and
        ' myLandscape, so the table always has a current page to draw on.
        If pages.Count = 0 Then StartPage(myPaperSize, myMargins, myLandscape)
        ' The page index and cursor before printing; the return value compares against them to
        ' tell whether the table stayed on its starting page.
        Dim startIndex As Integer = curIndex, startY As Single = curY
        ' Resizes the caller's own grid, not a copy, before any widths or heights are read.
        If autoformat Then
            dgv.AutoResizeColumns()
            dgv.AutoResizeRows()
        End If
        ' Falls back to the grid's Font when the default cell style has none; this font measures
        ' the row numbers and sizes the default summary font.
        Dim cellfont As Font = If(dgv.DefaultCellStyle.Font, dgv.Font)
        ' The usable range runs from the cursor's x to the right edge of the printable width. A
        ' summary color whose ARGB is 0 (Color.Empty or fully transparent black) counts as unset:
        ' the fore color falls back to the default cell color, and the back color to no fill.
        Dim job As New GridJob With {.Left = curX, .Width = Current().PrintWidth - curX, .Align = bgalignment, .Border = myborder, .LineColor = dgv.GridColor,
            .HeaderFont = If(dgv.ColumnHeadersDefaultCellStyle.Font, cellfont), .HeaderFore = dgv.ColumnHeadersDefaultCellStyle.ForeColor, .HeaderBack = dgv.ColumnHeadersDefaultCellStyle.BackColor,
            .PrintBackColor = printbackcolor, .MinFontSize = minfontsize, .SumFont = If(myhzfont, New Font("黑体", cellfont.Size, FontStyle.Bold)),
            .SumFore = If(myhzforecolor.ToArgb() = 0, dgv.DefaultCellStyle.ForeColor, myhzforecolor), .SumBack = If(myhzbackcolor.ToArgb() = 0, Color.Empty, myhzbackcolor), .SumAlign = SumNumberAlign,
            .ZTitle = ztitle & "", .ZFont = ztitlefont, .ZStyle = mytitletextstyle, .FTitle = ftitle & "", .FFont = ftitlefont, .FStyle = mysubtitlestyle, .RepTitle = reppagetitle,
            .GroupNewPage = mygroupnewpage AndAlso mygroupcolumn & "" <> ""}
        ' Added first, so the row-number column is always column 0 and counts among the fixed
        ' columns in cross-page printing.
        If myaddrowid Then job.Cols.Add(New GridColumn)
        ' Only visible columns, in display order; each width goes from display pixels through
        ' ConvFromDisplay and ToMM.
        For Each c As DataGridViewColumn In dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(x) x.Visible).OrderBy(Function(x) x.DisplayIndex)
            job.Cols.Add(New GridColumn With {.Column = c, .Width = ToMM(ConvFromDisplay(c.Width, True))})
        Next
        ' Rows are built before the row-number width is measured, because that width depends on
        ' Rows.Count, which includes summary rows. Zeros are blanked only for payslips with
        ' printzero off.
        AddGridRows(job, dgv, mysortcolumn & "", mysorttype, mygroupcolumn & "", myhzcolumns, myaddrownew, printtype = 4 AndAlso Not printzero)
        If myaddrowid Then
            Dim fmt As StringFormat = NewFormat(StringAlignment.Center, StringAlignment.Center)
            ' The row-number width is the wider of the header text 行号 and the row count, each
            ' measured without bounds, plus GridTextInset on both sides: text 8 mm wide gives 9
            ' mm.
            job.Cols(0).Width = Math.Max(MeasureBox("行号", job.HeaderFont, New SizeF(Unbounded, Unbounded), fmt, True, 0, 0).Width,
                                         MeasureBox(CStr(job.Rows.Count), cellfont, New SizeF(Unbounded, Unbounded), fmt, True, 0, 0).Width) + 2 * GridTextInset
        End If
        ' At least one band. The spacing goes from 1/100 cm to millimetres by dividing by 10, so
        ' 50 gives 5 mm.
        Dim n As Integer = Math.Max(1, mycolumns)
        Dim space As Single = columnspace / 10
        ' A fixed band width wins. Otherwise, with zoom, band printing fits n bands and n - 1 gaps
        ' into the width: 180 mm, 2 bands and a 5 mm gap give 87.5 mm per band. Cross-page
        ' printing zooms each slice later instead, and the other types zoom to the full width.
        If bandwidth > 0 Then
            ZoomColumns(job, bandwidth)
        ElseIf zoomtopaperwidth AndAlso printtype = 2 Then
            ZoomColumns(job, (job.Width - (n - 1) * space) / n)
        ElseIf zoomtopaperwidth AndAlso printtype <> 3 Then
            ZoomColumns(job, job.Width)
        End If
        ' The header is built after zooming, because with autoresize its level height is measured
        ' at the final column widths.
        BuildGridHeader(job, dgv, columnheadertree, autoresizerowheight)
        ' Row heights are measured last for the same reason; summary rows use the grid's
        ' RowTemplate height as their base.
        For Each r As GridRow In job.Rows
            r.Height = GridRowHeight(job, r, If(r.Source Is Nothing, dgv.RowTemplate.Height, r.Source.Height), autoresizerowheight)
        Next

        ' The titles print once here, before the top texts; later page breaks reprint them only
        ' when RepTitle is set.
        DrawGridTitles(job)
        Select Case printtype
            Case 2
                Dim band As GridSlice = job.AllColumns()
                ' The top and bottom texts span all n bands and the gaps between them, placed the
                ' same way as the bands: 2 bands of 80 mm with 5 mm spacing span 165 mm.
                Dim total As Single = n * band.Width + (n - 1) * space
                Dim x As Single = GridX(job, total)
                DrawGridTexts(tablel, tablem, tabler, topfont, topleft, topmiddle, topright, x, total)
                PrintGridBands(job, band, n, space, lastpagemode)
                DrawGridTexts(tableleft, tablemiddle, tableright, bottomfont, bottomleft, bottommiddle, bottomright, x, total)
            Case 3
                ' A negative fixed-column count is treated as 0. The top texts align with the
                ' first slice and the bottom texts with the last, which is where the cursor ends.
                Dim slices As List(Of GridSlice) = GridSlices(job, Math.Max(0, fixedcols), zoomtopaperwidth)
                DrawGridTexts(tablel, tablem, tabler, topfont, topleft, topmiddle, topright, GridX(job, slices(0).Width), slices(0).Width)
                PrintGridSlices(job, slices)
                Dim last As GridSlice = slices(slices.Count - 1)
                DrawGridTexts(tableleft, tablemiddle, tableright, bottomfont, bottomleft, bottommiddle, bottomright, GridX(job, last.Width), last.Width)
            Case 4
                ' Payslips get no top or bottom texts; linespace goes from 1/100 cm to
                ' millimetres.
                PrintGridSlips(job, linespace / 10)
            Case Else
                ' Any other type, 1 included, prints all columns as a single slice.
                Dim all As GridSlice = job.AllColumns()
                Dim x As Single = GridX(job, all.Width)
                DrawGridTexts(tablel, tablem, tabler, topfont, topleft, topmiddle, topright, x, all.Width)
                PrintGridSlices(job, New List(Of GridSlice) From {all})
                DrawGridTexts(tableleft, tablemiddle, tableright, bottomfont, bottomleft, bottommiddle, bottomright, x, all.Width)
        End Select
        ' The cursor returns to x 0, so the next output starts at the left of the line below the
        ' table.
        curX = 0
        ' Converted with FromMM. When curIndex is unchanged, this is the height used since the
        ' starting y; otherwise it is curY on the final page. For example, a start at 40 mm and an
        ' end at 100 mm on the same page give 60 mm.
        Return FromMM(If(curIndex = startIndex, curY - startY, curY))
    End Function

    ''' <summary>
    ''' 要打印的行：可见的数据行(按排序列的文本排序)，分组时每组后加小计行，最后加合计行；行号列写上行号。
    ''' blankzero 时值为0的单元格不打印。
    ''' </summary>
    Private Sub AddGridRows(ByVal job As GridJob, ByVal dgv As DataGridView, ByVal sortcolumn As String, ByVal ascending As Boolean, ByVal groupcolumn As String, ByVal hzcolumns As String, ByVal renumber As Boolean, ByVal blankzero As Boolean)
        ' Rows are read by index and filtered to visible, non-new rows; rows hidden in the grid
        ' are neither printed nor summed.
        Dim rows As IEnumerable(Of DataGridViewRow) = Enumerable.Range(0, dgv.Rows.Count).Select(Function(i) dgv.Rows(i)).Where(Function(r) r.Visible AndAlso Not r.IsNewRow)
        If sortcolumn <> "" Then
            ' Sorting compares FormattedValue as text, so "10" sorts before "9"; OrderBy is
            ' stable, which keeps grid order among equal keys.
            Dim key As Func(Of DataGridViewRow, String) = Function(r) Convert.ToString(r.Cells(sortcolumn).FormattedValue)
            rows = If(ascending, rows.OrderBy(key), rows.OrderByDescending(key))
        End If
        Dim count As Integer = job.Cols.Count
        ' One flag per job column saying whether it is summed; the row-number column never is.
        Dim issum() As Boolean = job.Cols.Select(Function(c) c.Column IsNot Nothing AndAlso IsHzColumn(hzcolumns, c.Column.Name)).ToArray()
        ' Group and grand totals as Decimal, one slot per job column, so indexes match texts.
        Dim groupsums(count - 1), totals(count - 1) As Decimal
        Dim number As Integer = 0
        ' Nothing until the first row, so the first row never starts a new group. Without a group
        ' column every key is "", so the group never changes.
        Dim group As String = Nothing
        For Each r As DataGridViewRow In rows.ToList()
            ' A group is a run of adjacent rows with the same formatted text, so unsorted data can
            ' form several groups with the same key.
            Dim g As String = If(groupcolumn = "", "", Convert.ToString(r.Cells(groupcolumn).FormattedValue))
            Dim newgroup As Boolean = group IsNot Nothing AndAlso g <> group
            ' At a key change, the previous group's subtotal goes in before the current row, but
            ' only when some column is summed. Group sums always reset; numbering resets only with
            ' renumber.
            If newgroup Then
                If issum.Contains(True) Then job.Rows.Add(SumRow(job, "小计", groupsums, issum))
                groupsums = New Decimal(count - 1) {}
                If renumber Then number = 0
            End If
            group = g
            ' Only data rows are counted, so summary rows never take a number.
            number += 1
            Dim texts(count - 1) As String
            For i As Integer = 0 To count - 1
                If job.Cols(i).Column Is Nothing Then
                    texts(i) = CStr(number)
                    Continue For
                End If
                Dim cell As DataGridViewCell = r.Cells(job.Cols(i).Column.Index)
                Dim v As Decimal
                ' The raw Value is parsed as a Decimal in the current culture; cells that are not
                ' numeric still print but add nothing to the sums.
                Dim isnumber As Boolean = Decimal.TryParse(Convert.ToString(cell.Value), v)
                ' With blankzero, a numeric 0 prints as empty while still counting toward the
                ' sums.
                texts(i) = If(blankzero AndAlso isnumber AndAlso v = 0, "", Convert.ToString(cell.FormattedValue))
                If issum(i) AndAlso isnumber Then
                    groupsums(i) += v
                    totals(i) += v
                End If
            Next
            job.Rows.Add(New GridRow With {.Source = r, .Texts = texts, .NewGroup = newgroup})
        Next
        ' Without summary columns, no subtotal or total rows are added at all.
        If Not issum.Contains(True) Then Return
        ' The last group's subtotal, added only when there is a group column and at least one data
        ' row.
        If group IsNot Nothing AndAlso groupcolumn <> "" Then job.Rows.Add(SumRow(job, "小计", groupsums, issum))
        ' There is no grand total when each group starts a new page.
        If Not job.GroupNewPage Then job.Rows.Add(SumRow(job, "合计", totals, issum))
    End Sub

    ''' <summary>汇总行：第一列为 caption，汇总列为和(按列的格式)，其余为空</summary>
    Private Shared Function SumRow(ByVal job As GridJob, ByVal caption As String, ByVal sums() As Decimal, ByVal issum() As Boolean) As GridRow
        Dim texts(sums.Length - 1) As String
        For i As Integer = 0 To sums.Length - 1
            ' A sum uses the column's inherited Format string: "0.00" turns 1234.5 into 1234.50 in
            ' the current culture. An empty format gives the plain Decimal text.
            texts(i) = If(issum(i), sums(i).ToString(job.Cols(i).Column.InheritedStyle.Format), "")
        Next
        ' The caption overwrites column 0, even when that column is summed or is the row-number
        ' column.
        texts(0) = caption
        Return New GridRow With {.Texts = texts}
    End Function

    ''' <summary>各列按比例缩放到总宽 width(毫米)</summary>
    Private Shared Sub ZoomColumns(ByVal job As GridJob, ByVal width As Single)
        ' One factor for all columns keeps their proportions: columns of 30 and 60 mm zoomed to
        ' 180 mm become 60 and 120 mm.
        Dim k As Single = width / job.Cols.Sum(Function(c) c.Width)
        For Each c As GridColumn In job.Cols
            c.Width *= k
        Next
    End Sub

    ''' <summary>
    ''' 表头：有多层表头树且叶节点数等于列数时按 mytree 合并单元格，否则一层，文字为列标题；行号列占满各层。
    ''' 各格用表格标题行的默认样式，叶节点(到最下层且只占一列)再按列标题单元格本身设了的样式。
    ''' 每层高为表格标题行高除以层数，autoresize 时增大到放得下文字。
    ''' </summary>
    Private Sub BuildGridHeader(ByVal job As GridJob, ByVal dgv As DataGridView, ByVal columnheadertree As TreeView, ByVal autoresize As Boolean)
        Dim t As mytree = Nothing
        ' The tree is used only when mytree reports at least one level and a column count equal to
        ' the grid's ColumnCount, which includes hidden columns; otherwise the header has one
        ' level.
        If columnheadertree IsNot Nothing Then t = New mytree(columnheadertree, dgv)
        If t IsNot Nothing AndAlso (t.GetLeves() = 0 OrElse t.GetColumns() <> dgv.ColumnCount) Then t = Nothing
        Dim levels As Integer = If(t Is Nothing, 1, t.GetLeves())
        Dim count As Integer = job.Cols.Count
        ' One position per level and printed column; positions that are never written stay
        ' Nothing.
        ReDim job.Header(levels - 1, count - 1)
        For i As Integer = 0 To count - 1
            Dim c As DataGridViewColumn = job.Cols(i).Column
            For level As Integer = 1 To levels
                Dim cell As GridHeaderCell = Nothing, span As Integer = 1
                If c Is Nothing Then
                    ' The row-number cell is created once, at level 1, and covers every level, so
                    ' it fills the whole header height.
                    If level = 1 Then cell = New GridHeaderCell With {.Text = "行号", .Levels = levels}
                ElseIf t Is Nothing Then
                    cell = New GridHeaderCell With {.Text = c.HeaderText, .Levels = 1}
                Else
                    ' span is what mytree reports for this column and level; a cell is created
                    ' here only when span is above 0.
                    span = t.GetCellWidthCols(c.Index, level)
                    If span > 0 Then cell = New GridHeaderCell With {.Text = t.GetNodeText(c.Index, level), .Levels = t.GetCellHeightLevels(c.Index, level)}
                End If
                If cell Is Nothing Then Continue For
                ' Every header cell starts from the grid's column header font and colors.
                cell.Style = New DataGridViewCellStyle With {.Font = job.HeaderFont, .ForeColor = job.HeaderFore, .BackColor = job.HeaderBack}
                ' The column's own header cell style is added only to a cell that spans this one
                ' column and reaches the bottom level.
                If c IsNot Nothing AndAlso span = 1 AndAlso level - 1 + cell.Levels >= levels Then cell.Style.ApplyStyle(c.HeaderCell.Style)
                ' Fills every position the cell covers, down by its level count and across by its
                ' span, clipped to the array: span 2 at level 1 of column 3 fills (0,3) and (0,4).
                For a As Integer = level - 1 To Math.Min(levels, level - 1 + cell.Levels) - 1
                    For b As Integer = i To Math.Min(count, i + span) - 1
                        job.Header(a, b) = cell
                    Next
                Next
            Next
        Next
        ' The starting level height splits the grid's header height evenly: 12 mm over 2 levels
        ' gives 6 mm each.
        job.LevelHeight = ToMM(ConvFromDisplay(dgv.ColumnHeadersHeight, False)) / levels
        If Not autoresize Then Return
        For a As Integer = 0 To levels - 1
            For b As Integer = 0 To count - 1
                Dim cell As GridHeaderCell = job.Header(a, b)
                ' Each cell is measured once, at its top-left position; positions whose upper or
                ' left neighbour holds the same object are skipped.
                If cell Is Nothing OrElse (a > 0 AndAlso job.Header(a - 1, b) Is cell) OrElse (b > 0 AndAlso job.Header(a, b - 1) Is cell) Then Continue For
                Dim w As Single = 0
                ' The cell's width is the sum of the printed widths of adjacent positions that
                ' hold the same object.
                For e As Integer = b To count - 1
                    If job.Header(a, e) IsNot cell Then Exit For
                    w += job.Cols(e).Width
                Next
                Dim h As Single = MeasureBox(cell.Text, cell.Style.Font, New SizeF(w - 2 * GridTextInset, Unbounded), HeaderFormat(), True, 0, 0).Height
                ' A cell that covers several levels shares its height among them, so 14 mm of text
                ' over 2 levels asks for 7 mm per level. The level height only grows, and it
                ' applies to every level.
                job.LevelHeight = Math.Max(job.LevelHeight, h / cell.Levels)
            Next
        Next
    End Sub

    Private Function HeaderFormat() As StringFormat
        ' Measuring and drawing share this format, so measured heights match the drawn text.
        Return NewFormat(StringAlignment.Center, StringAlignment.Center)
    End Function

    ''' <summary>行高：表格中的行高(像素)，autoresize 时增大到放得下各单元格的文字</summary>
    Private Function GridRowHeight(ByVal job As GridJob, ByVal r As GridRow, ByVal heightpx As Integer, ByVal autoresize As Boolean) As Single
        ' The base height is the grid row's pixel height converted; without autoresize it is used
        ' as is, even if text is cut off.
        Dim h As Single = ToMM(ConvFromDisplay(heightpx, False))
        If Not autoresize Then Return h
        For i As Integer = 0 To job.Cols.Count - 1
            Dim f As Font = Nothing, fore, back As Color
            Dim fmt As StringFormat = GridLook(job, r, i, f, fore, back)
            ' Each cell is measured with its own font and format at its printed width less both
            ' insets; the row takes the tallest result, never less than the base.
            h = Math.Max(h, MeasureBox(r.Texts(i), f, New SizeF(job.Cols(i).Width - 2 * GridTextInset, Unbounded), fmt, True, 0, 0).Height)
        Next
        Return h
    End Function

    ''' <summary>第 i 列单元格的字体、颜色和格式：数据行按单元格的样式，行号列居中，汇总行按汇总设置</summary>
    Private Function GridLook(ByVal job As GridJob, ByVal r As GridRow, ByVal i As Integer, ByRef f As Font, ByRef fore As Color, ByRef back As Color) As StringFormat
        Dim c As DataGridViewColumn = job.Cols(i).Column
        ' Summary rows ignore cell styles: they use the summary font and colors, centre the
        ' caption in column 0, align the sums by SumAlign, and centre everything vertically.
        If r.Source Is Nothing Then
            f = job.SumFont
            fore = job.SumFore
            back = job.SumBack
            Return MakeFormat(If(i = 0, StringAlignment.Center, job.SumAlign), StringAlignment.Center, False, False, False, False)
        End If
        ' 行号列用本行第一个打印列的字体和颜色(Mono 的行样式没有字体)
        Dim src As DataGridViewColumn = If(c, job.Cols.Select(Function(x) x.Column).FirstOrDefault(Function(x) x IsNot Nothing))
        ' The row's inherited style is used only when no grid column is printed at all.
        Dim st As DataGridViewCellStyle = If(src Is Nothing, r.Source.InheritedStyle, r.Source.Cells(src.Index).InheritedStyle)
        f = st.Font
        fore = st.ForeColor
        back = st.BackColor
        ' The row-number column is centred both ways, using the borrowed font and colors.
        If c Is Nothing Then Return MakeFormat(StringAlignment.Center, StringAlignment.Center, False, False, False, False)
        Dim v As StringAlignment = StringAlignment.Center
        ' While IsDGVCellValignmentCenter is set, every data cell stays centred vertically;
        ' otherwise the alignment's top or bottom bits choose Near or Far.
        If Not IsDGVCellValignmentCenter Then v = If((st.Alignment And TopBits) <> 0, StringAlignment.Near, If((st.Alignment And BottomBits) <> 0, StringAlignment.Far, StringAlignment.Center))
        ' Wrapping is passed as on only when WrapMode is True; NotSet and False both mean no
        ' wrapping.
        Return MakeFormat(HAlign(st.Alignment), v, st.WrapMode = DataGridViewTriState.True, False, False, False)
    End Function

    ''' <summary>单元格对齐方式的水平部分，未设置时靠左</summary>
    Private Shared Function HAlign(ByVal a As DataGridViewContentAlignment) As StringAlignment
        ' The centre bits are tested before the right bits. MiddleRight (64) has no centre bit but
        ' has a right bit, so it gives Far; NotSet (0) and any left alignment give Near.
        Return If((a And CenterBits) <> 0, StringAlignment.Center, If((a And RightBits) <> 0, StringAlignment.Far, StringAlignment.Near))
    End Function

    ''' <summary>表格的一格：底色(printbackcolor 时，白色不画，以免盖住水印和背景图片)、边框串的各边，文字左右离格线 GridTextInset，放不下时缩小到 MinFontSize</summary>
    Private Sub GridCell(ByVal job As GridJob, ByVal text As String, ByVal r As RectangleF, ByVal f As Font, ByVal fore As Color, ByVal back As Color, ByVal fmt As StringFormat)
        ' The box is drawn first with empty text: borders follow the job's border string and line
        ' color, and there is a fill only when background printing is on and the color is not
        ' white.
        AddCell("", r, f, fore, fmt, job.Border, job.LineColor, If(job.PrintBackColor AndAlso back.ToArgb() <> Color.White.ToArgb(), back, Color.Empty), 0, 0)
        ' The text goes in the rectangle from CellInner, narrowed by GridTextInset on the left and
        ' right; passing MinFontSize lets AddText shrink text that does not fit.
        Dim inner As RectangleF = CellInner(r)
        inner.Inflate(-GridTextInset, 0)
        AddText(text, inner, f, fore, fmt, job.MinFontSize, 0)
    End Sub

    ''' <summary>在 (x, y) 画表头中属于 slice 各列的部分</summary>
    Private Sub DrawGridHeader(ByVal job As GridJob, ByVal slice As GridSlice, ByVal x As Single, ByVal y As Single)
        ' Each level is scanned across the slice; a merged cell is drawn once, from its top level
        ' and its left-most position in the slice.
        For a As Integer = 0 To job.Header.GetLength(0) - 1
            Dim cx As Single = x, k As Integer = 0
            Do While k < slice.Cols.Count
                Dim cell As GridHeaderCell = job.Header(a, slice.Cols(k))
                ' top is true where the level above holds a different object, so a cell that spans
                ' levels is drawn only from its first level.
                Dim top As Boolean = cell IsNot Nothing AndAlso (a = 0 OrElse job.Header(a - 1, slice.Cols(k)) IsNot cell)
                Dim w As Single = 0
                ' Adjacent slice positions that hold the same object are joined into one width; a
                ' Nothing position is not drawn but still moves cx by its own width.
                Do
                    w += slice.Widths(k)
                    k += 1
                Loop While k < slice.Cols.Count AndAlso cell IsNot Nothing AndAlso job.Header(a, slice.Cols(k)) Is cell
                ' The drawn height covers all of the cell's levels. The width comes from this
                ' slice only, so a merged cell whose columns fall into different slices is drawn
                ' over just the part in this one.
                If top Then GridCell(job, cell.Text, New RectangleF(cx, y + a * job.LevelHeight, w, cell.Levels * job.LevelHeight), cell.Style.Font, cell.Style.ForeColor, cell.Style.BackColor, HeaderFormat())
                cx += w
            Loop
        Next
    End Sub

    Private Sub DrawGridRow(ByVal job As GridJob, ByVal slice As GridSlice, ByVal r As GridRow, ByVal x As Single, ByVal y As Single)
        ' Cells are drawn left to right from x using the slice widths; GridLook gets the job
        ' column index, not the slice position.
        For k As Integer = 0 To slice.Cols.Count - 1
            Dim f As Font = Nothing, fore, back As Color
            Dim fmt As StringFormat = GridLook(job, r, slice.Cols(k), f, fore, back)
            GridCell(job, r.Texts(slice.Cols(k)), New RectangleF(x, y, slice.Widths(k), r.Height), f, fore, back, fmt)
            x += slice.Widths(k)
        Next
    End Sub

    ''' <summary>宽 w 的表格按表格对齐方式在可用范围中的左边位置</summary>
    Private Shared Function GridX(ByVal job As GridJob, ByVal w As Single) As Single
        ' The offset is the free space × alignment / 2, with Near 0, Center 1 and Far 2: a 120 mm
        ' table centred in 180 mm starts 30 mm in. A table wider than the range starts at Left.
        Return job.Left + Math.Max(0, (job.Width - w) * CInt(job.Align) / 2)
    End Function

    ''' <summary>主标题和副标题，在可用范围中居中，放不下时换页</summary>
    Private Sub DrawGridTitles(ByVal job As GridJob)
        Dim fmt As StringFormat = NewFormat(StringAlignment.Center, StringAlignment.Near)
        ' The main title, then the subtitle, each as text, font and text style.
        For Each t In {Tuple.Create(job.ZTitle, job.ZFont, job.ZStyle), Tuple.Create(job.FTitle, job.FFont, job.FStyle)}
            If t.Item1 = "" Then Continue For
            Dim h As Single = MeasureBox(t.Item1, t.Item2, New SizeF(job.Width, Unbounded), fmt, False, 0, 0).Height
            ' Breaks the page only when something is already on it (curY > 0), so a title taller
            ' than the page is still printed instead of breaking again and again.
            If curY > 0 AndAlso curY + h > Current().PrintHeight Then NewPage()
            ' The title's text style goes to AddText as its last argument; PrintDGVFa sets
            ' TextColor around its StartDo call, which lets a scheme set the title color.
            AddText(t.Item1, New RectangleF(job.Left, curY, job.Width, h), t.Item2, Color.Empty, fmt, 0, t.Item3)
            curY += h
        Next
    End Sub

    ''' <summary>表格上方或下方的左、中、右文字，各占表格宽度的三分之一，按各自的对齐方式</summary>
    Private Sub DrawGridTexts(ByVal lefttext As String, ByVal middletext As String, ByVal righttext As String, ByVal myf As Font, ByVal la As StringAlignment, ByVal ma As StringAlignment, ByVal ra As StringAlignment, ByVal x As Single, ByVal w As Single)
        Dim texts() As String = {lefttext & "", middletext & "", righttext & ""}
        ' When all three texts are empty, nothing is printed and no height is used.
        If String.Concat(texts) = "" Then Return
        Dim fmts() As StringFormat = {NewFormat(la, StringAlignment.Near), NewFormat(ma, StringAlignment.Near), NewFormat(ra, StringAlignment.Near)}
        ' The line height is that of the tallest of the three texts, each measured in a third of
        ' the width.
        Dim h As Single = Enumerable.Range(0, 3).Max(Function(i) MeasureBox(texts(i), myf, New SizeF(w / 3, Unbounded), fmts(i), False, 0, 0).Height)
        If curY > 0 AndAlso curY + h > Current().PrintHeight Then NewPage()
        For i As Integer = 0 To 2
            ' Third i starts at x + i·w/3, so for a 150 mm table the texts start 0, 50 and 100 mm
            ' from x.
            AddText(texts(i), New RectangleF(x + i * w / 3, curY, w / 3, h), myf, Color.Empty, fmts(i), 0, 0)
        Next
        curY += h
    End Sub

    ''' <summary>表格换页：新起一页，reppagetitle 时重印标题</summary>
    Private Sub GridNewPage(ByVal job As GridJob)
        NewPage()
        ' The titles are reprinted at the top of the new page before the caller draws the header.
        If job.RepTitle Then DrawGridTitles(job)
    End Sub

    ''' <summary>在光标处画表头，本页放不下表头和下一行时先换页</summary>
    Private Sub GridHeaderAt(ByVal job As GridJob, ByVal slice As GridSlice, ByVal x As Single, ByVal nextrow As Single)
        ' Breaks first when the header and the next row together would overflow, so a header is
        ' never left alone at the foot of a page. The 0.01 mm tolerance absorbs rounding, and an
        ' empty page never breaks.
        If curY > 0 AndAlso curY + job.HeaderHeight + nextrow > Current().PrintHeight + 0.01F Then GridNewPage(job)
        DrawGridHeader(job, slice, x, curY)
        curY += job.HeaderHeight
    End Sub

    ''' <summary>普通和跨页打印：每组列(slice)从新页开始打印全部行，换页时重印表头，每组换新页时新组从新页开始</summary>
    Private Sub PrintGridSlices(ByVal job As GridJob, ByVal slices As List(Of GridSlice))
        For s As Integer = 0 To slices.Count - 1
            Dim slice As GridSlice = slices(s)
            Dim x As Single = GridX(job, slice.Width)
            ' Every slice after the first starts on a new page, which repeats the titles when
            ' RepTitle is set.
            If s > 0 Then GridNewPage(job)
            ' Room for the first row is reserved along with the header; with no rows, only the
            ' header has to fit.
            GridHeaderAt(job, slice, x, If(job.Rows.Count > 0, job.Rows(0).Height, 0))
            ' bodytop marks where rows start on this page, so the first row under a header is
            ' always drawn, even if it is taller than the page.
            Dim bodytop As Single = curY
            For Each r As GridRow In job.Rows
                ' Breaks before a row that starts a group when GroupNewPage is set, or before any
                ' row that would overflow, except the first row under the header; each break
                ' redraws the header.
                If (r.NewGroup AndAlso job.GroupNewPage) OrElse (curY > bodytop + 0.01F AndAlso curY + r.Height > Current().PrintHeight + 0.01F) Then
                    GridNewPage(job)
                    GridHeaderAt(job, slice, x, r.Height)
                    bodytop = curY
                End If
                DrawGridRow(job, slice, r, x, curY)
                curY += r.Height
            Next
        Next
    End Sub

    ''' <summary>
    ''' 跨页打印的列组：每组先是左边 fixedcols 列，再接着放下一列，直到放不下可用宽度(每组至少一列)；
    ''' zoom 时每组缩放到可用宽度。
    ''' </summary>
    Private Shared Function GridSlices(ByVal job As GridJob, ByVal fixedcols As Integer, ByVal zoom As Boolean) As List(Of GridSlice)
        ' Capped at the column count; with row numbers on, the row-number column is column 0 and
        ' is one of the fixed columns.
        Dim fixedcount As Integer = Math.Min(fixedcols, job.Cols.Count)
        Dim slices As New List(Of GridSlice)
        Dim i As Integer = fixedcount
        ' The loop runs at least once, so a table whose columns are all fixed still gets one
        ' slice.
        Do
            Dim s As New GridSlice
            For j As Integer = 0 To fixedcount - 1
                s.Cols.Add(j)
                s.Widths.Add(job.Cols(j).Width)
            Next
            ' The first non-fixed column always goes in, even if it is too wide; later ones join
            ' while the slice still fits, within 0.01 mm. Width 180 mm, fixed 40 mm, then 60, 70
            ' and 50 mm gives slices 40+60+70 and 40+50.
            Do While i < job.Cols.Count AndAlso (s.Cols.Count = fixedcount OrElse s.Width + job.Cols(i).Width <= job.Width + 0.01F)
                s.Cols.Add(i)
                s.Widths.Add(job.Cols(i).Width)
                i += 1
            Loop
            If zoom Then
                ' Each slice, fixed columns included, is scaled to exactly the usable width, so
                ' the fixed columns can vary in width from page to page.
                Dim k As Single = job.Width / s.Width
                s.Widths = s.Widths.Select(Function(w) w * k).ToList()
            End If
            slices.Add(s)
        Loop While i < job.Cols.Count
        Return slices
    End Function

    ''' <summary>
    ''' 分栏打印：每页 n 栏，栏间距 space(毫米)，每栏上面打印表头；行先排满第一栏再排下一栏，排满一页再换页。
    ''' lastpagemode 时最后一页(每组换新页时为一组的最后一页)的行平均分到各栏，先排满上边。
    ''' </summary>
    Private Sub PrintGridBands(ByVal job As GridJob, ByVal band As GridSlice, ByVal n As Integer, ByVal space As Single, ByVal lastpagemode As Boolean)
        ' The left edge of the whole group of bands; each band's x is derived from it, including
        ' on a last page with fewer bands.
        Dim x0 As Single = GridX(job, n * band.Width + (n - 1) * space)
        Dim rows As List(Of GridRow) = job.Rows
        Dim i As Integer = 0
        Do While i < rows.Count
            ' Each later pass starts a new page. The first pass breaks only when the header and
            ' the first row do not fit below existing content.
            If i > 0 Then
                GridNewPage(job)
            ElseIf curY > 0 AndAlso curY + job.HeaderHeight + rows(0).Height > Current().PrintHeight Then
                GridNewPage(job)
            End If
            ' Rows start under the header, and room is what remains to the printable height plus a
            ' 0.01 mm tolerance.
            Dim top As Single = curY + job.HeaderHeight
            Dim room As Single = Current().PrintHeight + 0.01F - top
            Dim counts As New List(Of Integer)
            Dim j As Integer = i
            ' Fills up to n bands greedily: a band takes rows while they fit, and always takes at
            ' least one. Under GroupNewPage, a row that starts a group ends the page's bands,
            ' leaving any further bands empty.
            Do While counts.Count < n AndAlso j < rows.Count AndAlso Not (j > i AndAlso rows(j).NewGroup AndAlso job.GroupNewPage)
                Dim c As Integer = 0, h As Single = 0
                Do While j < rows.Count AndAlso (c = 0 OrElse h + rows(j).Height <= room) AndAlso Not (j > i AndAlso rows(j).NewGroup AndAlso job.GroupNewPage)
                    h += rows(j).Height
                    c += 1
                    j += 1
                Loop
                counts.Add(c)
            Loop
            ' On the last page, or a group's last page under GroupNewPage, rows are redistributed
            ' at ceil(rows / n) per band: 7 rows in 3 bands give 3, 3, 1, and 4 rows give 2, 2 in
            ' only two bands. This is used only if every band still fits.
            If lastpagemode AndAlso (j = rows.Count OrElse (rows(j).NewGroup AndAlso job.GroupNewPage)) Then
                Dim per As Integer = CInt(Math.Ceiling((j - i) / n))
                Dim even As New List(Of Integer)
                Dim fits As Boolean = True
                For k As Integer = i To j - 1 Step per
                    even.Add(Math.Min(per, j - k))
                    fits = fits AndAlso rows.Skip(k).Take(even.Last()).Sum(Function(r) r.Height) <= room
                Next
                If fits Then counts = even
            End If
            ' bottom tracks the longest band, and the cursor moves to it after the page.
            Dim bottom As Single = top
            For b As Integer = 0 To counts.Count - 1
                Dim x As Single = x0 + b * (band.Width + space)
                ' Every band repeats the header at the y the page started from.
                DrawGridHeader(job, band, x, curY)
                Dim y As Single = top
                For Each r As GridRow In rows.Skip(i).Take(counts(b))
                    DrawGridRow(job, band, r, x, y)
                    y += r.Height
                Next
                bottom = Math.Max(bottom, y)
                ' i moves past each band's rows, so the outer loop resumes at the first row not
                ' yet printed.
                i += counts(b)
            Next
            curY = bottom
        Loop
    End Sub

    ''' <summary>工资条：每行(含汇总行)上面打印表头，条与条相隔 gap(毫米)，一条放不下时换页</summary>
    Private Sub PrintGridSlips(ByVal job As GridJob, ByVal gap As Single)
        Dim all As GridSlice = job.AllColumns()
        ' Every slip uses the full column set, placed by the table alignment.
        Dim x As Single = GridX(job, all.Width)
        For k As Integer = 0 To job.Rows.Count - 1
            Dim r As GridRow = job.Rows(k)
            ' The gap is added before the fit test, so a slip needs room for the gap, the header
            ' and the row together.
            If k > 0 Then curY += gap
            ' A new page starts when the slip's row begins a group under GroupNewPage, or when the
            ' header and row do not fit below existing content.
            If (r.NewGroup AndAlso job.GroupNewPage) OrElse (curY > 0 AndAlso curY + job.HeaderHeight + r.Height > Current().PrintHeight + 0.01F) Then GridNewPage(job)
            ' Summary rows also get their own header, like data rows.
            DrawGridHeader(job, all, x, curY)
            curY += job.HeaderHeight
            DrawGridRow(job, all, r, x, curY)
            curY += r.Height
        Next
    End Sub
#End Region

#Region "表格打印的其他形式"
    ' 以下各形式都转给 StartDo：没有的参数取不排序、不分组、不汇总、无副标题和表格上下文字；
    ' 没有 zoomtopaperwidth 的普通、跨页形式不缩放，没有 autoresizerowheight 的普通、跨页形式不调整行高。

    Public Function PrintDGV(ByVal dgv As DataGridView, ByVal title As String, ByVal titleFont As Font, ByVal alignment As StringAlignment, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        ' Fixes the border at "1111", with no minimum font size, no repeated titles or background
        ' colors, default title styles, and autoformat on.
        Return PrintDGV(dgv, title, titleFont, alignment, "1111", 0, False, False, 0, 0, True, columnheadertree)
    End Function

    Public Function PrintDGV(ByVal dgv As DataGridView, ByVal title As String, ByVal titleFont As Font, ByVal alignment As StringAlignment, ByVal myborder As String, Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False,
                             Optional ByVal PrintBackColor As Boolean = False, Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        ' Calls the overload below with zoomtopaperwidth and autoresizerowheight both False.
        Return PrintDGV(dgv, title, titleFont, alignment, myborder, False, False, minfontsize, reppagetitle, PrintBackColor, titletextstyle, subtitlestyle, autoformat, columnheadertree)
    End Function

    Public Function PrintDGV(ByVal dgv As DataGridView, ByVal title As String, ByVal titleFont As Font, ByVal alignment As StringAlignment, ByVal myborder As String, ByVal zoomtopaperwidth As Boolean, ByVal autoresizerowheight As Boolean,
                             Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal PrintBackColor As Boolean = False, Optional ByVal titletextstyle As Integer = 0,
                             Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        ' No subtitle and no top or bottom texts; the Nothing fonts are never measured because
        ' DrawGridTexts returns early when all its texts are empty.
        Return PrintDGV(dgv, title, titleFont, "", Nothing, alignment, myborder, zoomtopaperwidth, autoresizerowheight, Nothing, "", "", "", Nothing, "", "", "", minfontsize, reppagetitle, PrintBackColor, titletextstyle, subtitlestyle, autoformat, columnheadertree)
    End Function

    Public Function PrintDGV(ByVal dgv As DataGridView, ByVal title As String, ByVal titleFont As Font, ByVal subtitle As String, ByVal subtitlefont As Font, ByVal alignment As StringAlignment, ByVal myborder As String, ByVal zoomtopaperwidth As Boolean, ByVal autoresizerowheight As Boolean,
                             ByVal topfont As Font, ByVal lefttitle As String, ByVal middletitle As String, ByVal righttitle As String, ByVal bottomfont As Font, Optional ByVal bl As String = "", Optional ByVal bm As String = "", Optional ByVal br As String = "",
                             Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal PrintBackColor As Boolean = False, Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0,
                             Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing,
                             Optional ByVal TableTopLeftTitleAlign As StringAlignment = StringAlignment.Near, Optional ByVal TableTopMiddleTitleAlign As StringAlignment = StringAlignment.Center, Optional ByVal TableTopRightTitleAlign As StringAlignment = StringAlignment.Far,
                             Optional ByVal TableBottomLeftTitleAlign As StringAlignment = StringAlignment.Near, Optional ByVal TableBottomMiddleTitleAlign As StringAlignment = StringAlignment.Center, Optional ByVal TableBottomRightTitleAlign As StringAlignment = StringAlignment.Far) As Single
        ' Type 1 with no sorting, grouping, summaries, fixed columns or row numbers, and one band;
        ' the summary alignment passed is not used.
        Return StartDo(dgv, "", True, "", "", False, False, Nothing, Color.Empty, Color.Empty, autoformat, 1, title, titleFont, subtitle, subtitlefont, alignment, myborder, zoomtopaperwidth, autoresizerowheight,
                       topfont, lefttitle, middletitle, righttitle, bottomfont, bl, bm, br, minfontsize, reppagetitle, PrintBackColor, titletextstyle, subtitlestyle, 0, False, 1, 0, False, 0, False, columnheadertree,
                       TableTopLeftTitleAlign, TableTopMiddleTitleAlign, TableTopRightTitleAlign, TableBottomLeftTitleAlign, TableBottomMiddleTitleAlign, TableBottomRightTitleAlign, StringAlignment.Center)
    End Function

    ''' <summary>普通表格，带汇总、行号(myaddrowmode 为每组重新编号)、排序和分组</summary>
    Public Function PrintDGV(ByVal dgv As DataGridView, ByVal title As String, ByVal titleFont As Font, ByVal subtitle As String, ByVal subtitlefont As Font, ByVal alignment As StringAlignment, ByVal myborder As String, ByVal zoomtopaperwidth As Boolean, ByVal autoresizerowheight As Boolean,
                             ByVal topfont As Font, ByVal lefttitle As String, ByVal middletitle As String, ByVal righttitle As String, ByVal bottomfont As Font, ByVal mysumfont As Font, ByVal mysumforecolor As Color, ByVal mysumbackcolor As Color, Optional ByVal mysumcolumns As String = "",
                             Optional ByVal myaddrowid As Boolean = False, Optional ByVal myaddrowmode As Boolean = False, Optional ByVal mysortcolumn As String = "", Optional ByVal mysortmode As ComponentModel.ListSortDirection = ComponentModel.ListSortDirection.Ascending,
                             Optional ByVal mygroupcolumn As String = "", Optional ByVal mygroupnewpage As Boolean = False, Optional ByVal bl As String = "", Optional ByVal bm As String = "", Optional ByVal br As String = "",
                             Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal PrintBackColor As Boolean = False, Optional ByVal autoformat As Boolean = True,
                             Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0, Optional ByVal columnheadertree As TreeView = Nothing,
                             Optional ByVal TableTopLeftTitleAlign As StringAlignment = StringAlignment.Near, Optional ByVal TableTopMiddleTitleAlign As StringAlignment = StringAlignment.Center, Optional ByVal TableTopRightTitleAlign As StringAlignment = StringAlignment.Far,
                             Optional ByVal TableBottomLeftTitleAlign As StringAlignment = StringAlignment.Near, Optional ByVal TableBottomMiddleTitleAlign As StringAlignment = StringAlignment.Center, Optional ByVal TableBottomRightTitleAlign As StringAlignment = StringAlignment.Far,
                             Optional ByVal SumNumberAlign As StringAlignment = StringAlignment.Center) As Single
        ' Only Ascending maps to True. myaddrowmode becomes PrintGrid's renumber flag, so row
        ' numbers restart in each group.
        Return StartDo(dgv, mysortcolumn, mysortmode = ComponentModel.ListSortDirection.Ascending, mygroupcolumn, mysumcolumns, myaddrowmode, mygroupnewpage, mysumfont, mysumforecolor, mysumbackcolor, autoformat, 1, title, titleFont, subtitle, subtitlefont,
                       alignment, myborder, zoomtopaperwidth, autoresizerowheight, topfont, lefttitle, middletitle, righttitle, bottomfont, bl, bm, br, minfontsize, reppagetitle, PrintBackColor, titletextstyle, subtitlestyle, 0, myaddrowid, 1, 0, False, 0, False, columnheadertree,
                       TableTopLeftTitleAlign, TableTopMiddleTitleAlign, TableTopRightTitleAlign, TableBottomLeftTitleAlign, TableBottomMiddleTitleAlign, TableBottomRightTitleAlign, SumNumberAlign)
    End Function

    ''' <summary>分栏打印：columns 栏，columnwidth 为栏宽(PageUnits，0 时各栏平分纸张宽度)，columnspace 为栏间距(1/100厘米)</summary>
    Public Function PrintDGVColS(ByVal dgv As DataGridView, ByVal columns As Integer, ByVal title As String, ByVal titleFont As Font,
                                 Optional ByVal columnwidth As Single = 0.0#, Optional ByVal columnspace As Single = 0.0#, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False,
                                 Optional ByVal LastPageMode As Boolean = False, Optional ByVal PrintBackColor As Boolean = False, Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0,
                                 Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        ' Adds an empty subtitle with no font.
        Return PrintDGVColS(dgv, columns, title, titleFont, "", Nothing, columnwidth, columnspace, myborder, minfontsize, reppagetitle, LastPageMode, PrintBackColor, titletextstyle, subtitlestyle, autoformat, columnheadertree)
    End Function

    Public Function PrintDGVColS(ByVal dgv As DataGridView, ByVal columns As Integer, ByVal title As String, ByVal titleFont As Font, ByVal subtitle As String, ByVal subtitlefont As Font,
                                 Optional ByVal columnwidth As Single = 0.0#, Optional ByVal columnspace As Single = 0.0#, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False,
                                 Optional ByVal LastPageMode As Boolean = False, Optional ByVal PrintBackColor As Boolean = False, Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0,
                                 Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        ' Adds no top font and empty top texts.
        Return PrintDGVColS(dgv, columns, title, titleFont, subtitle, subtitlefont, Nothing, "", "", "", columnwidth, columnspace, myborder, minfontsize, reppagetitle, LastPageMode, PrintBackColor, titletextstyle, subtitlestyle, autoformat, columnheadertree)
    End Function

    Public Function PrintDGVColS(ByVal dgv As DataGridView, ByVal columns As Integer, ByVal title As String, ByVal titleFont As Font, ByVal subtitle As String, ByVal subtitlefont As Font, ByVal topfont As Font, ByVal lefttitle As String, ByVal middletitle As String, ByVal righttitle As String,
                                 Optional ByVal columnwidth As Single = 0.0#, Optional ByVal columnspace As Single = 0.0#, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False,
                                 Optional ByVal LastPageMode As Boolean = False, Optional ByVal PrintBackColor As Boolean = False, Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0,
                                 Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        ' The bottom texts are empty, and autoresizerowheight is passed as True.
        Return PrintDGVColS(dgv, columns, title, titleFont, subtitle, subtitlefont, topfont, lefttitle, middletitle, righttitle, Nothing, "", "", "", columnwidth, columnspace, myborder, minfontsize, reppagetitle, LastPageMode, PrintBackColor, True,
                            titletextstyle, subtitlestyle, autoformat, columnheadertree)
    End Function

    Public Function PrintDGVColS(ByVal dgv As DataGridView, ByVal columns As Integer, ByVal title As String, ByVal titleFont As Font, ByVal subtitle As String, ByVal subtitlefont As Font, ByVal topfont As Font, ByVal lefttitle As String, ByVal middletitle As String, ByVal righttitle As String, ByVal bottomfont As Font,
                                 ByVal mysumfont As Font, ByVal mysumforecolor As Color, ByVal mysumbackcolor As Color, Optional ByVal mysumcolumns As String = "",
                                 Optional ByVal myaddrowid As Boolean = False, Optional ByVal myaddrowmode As Boolean = False, Optional ByVal mysortcolumn As String = "", Optional ByVal mysortmode As ComponentModel.ListSortDirection = ComponentModel.ListSortDirection.Ascending,
                                 Optional ByVal mygroupcolumn As String = "", Optional ByVal mygroupnewpage As Boolean = False, Optional ByVal bl As String = "", Optional ByVal bm As String = "", Optional ByVal br As String = "",
                                 Optional ByVal columnspace As Single = 0.0#, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal LastPageMode As Boolean = False,
                                 Optional ByVal PrintBackColor As Boolean = False, Optional ByVal autoresizerowheight As Boolean = True, Optional ByVal autoformat As Boolean = True,
                                 Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0, Optional ByVal columnheadertree As TreeView = Nothing,
                                 Optional ByVal TableTopLeftTitleAlign As StringAlignment = StringAlignment.Near, Optional ByVal TableTopMiddleTitleAlign As StringAlignment = StringAlignment.Center, Optional ByVal TableTopRightTitleAlign As StringAlignment = StringAlignment.Far,
                                 Optional ByVal TableBottomLeftTitleAlign As StringAlignment = StringAlignment.Near, Optional ByVal TableBottomMiddleTitleAlign As StringAlignment = StringAlignment.Center, Optional ByVal TableBottomRightTitleAlign As StringAlignment = StringAlignment.Far,
                                 Optional ByVal SumNumberAlign As StringAlignment = StringAlignment.Center) As Single
        ' Band type 2 with zoom always on and the bands centred; with no band width here, the
        ' bands share the paper width evenly after the spacing.
        Return StartDo(dgv, mysortcolumn, mysortmode = ComponentModel.ListSortDirection.Ascending, mygroupcolumn, mysumcolumns, myaddrowmode, mygroupnewpage, mysumfont, mysumforecolor, mysumbackcolor, autoformat, 2, title, titleFont, subtitle, subtitlefont,
                       StringAlignment.Center, myborder, True, autoresizerowheight, topfont, lefttitle, middletitle, righttitle, bottomfont, bl, bm, br, minfontsize, reppagetitle, PrintBackColor, titletextstyle, subtitlestyle, 0, myaddrowid, columns, columnspace, LastPageMode, 0, False, columnheadertree,
                       TableTopLeftTitleAlign, TableTopMiddleTitleAlign, TableTopRightTitleAlign, TableBottomLeftTitleAlign, TableBottomMiddleTitleAlign, TableBottomRightTitleAlign, SumNumberAlign)
    End Function

    Public Function PrintDGVColS(ByVal dgv As DataGridView, ByVal columns As Integer, ByVal title As String, ByVal titleFont As Font, ByVal subtitle As String, ByVal subtitlefont As Font, ByVal topfont As Font, ByVal lefttitle As String, ByVal middletitle As String, ByVal righttitle As String, ByVal bottomfont As Font,
                                 Optional ByVal bl As String = "", Optional ByVal bm As String = "", Optional ByVal br As String = "",
                                 Optional ByVal columnwidth As Single = 0.0#, Optional ByVal columnspace As Single = 0.0#, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False,
                                 Optional ByVal LastPageMode As Boolean = False, Optional ByVal PrintBackColor As Boolean = False, Optional ByVal autoresizerowheight As Boolean = True, Optional ByVal titletextstyle As Integer = 0,
                                 Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing,
                                 Optional ByVal TableTopLeftTitleAlign As StringAlignment = StringAlignment.Near, Optional ByVal TableTopMiddleTitleAlign As StringAlignment = StringAlignment.Center, Optional ByVal TableTopRightTitleAlign As StringAlignment = StringAlignment.Far,
                                 Optional ByVal TableBottomLeftTitleAlign As StringAlignment = StringAlignment.Near, Optional ByVal TableBottomMiddleTitleAlign As StringAlignment = StringAlignment.Center, Optional ByVal TableBottomRightTitleAlign As StringAlignment = StringAlignment.Far) As Single
        ' Calls PrintGrid directly so that columnwidth, passed through ToMM, can serve as the band
        ' width; only a result above 0 fixes it, otherwise the bands share the width evenly.
        Return PrintGrid(dgv, "", True, "", "", False, False, Nothing, Color.Empty, Color.Empty, autoformat, 2, title, titleFont, subtitle, subtitlefont, StringAlignment.Center, myborder, True, autoresizerowheight,
                         topfont, lefttitle, middletitle, righttitle, bottomfont, bl, bm, br, minfontsize, reppagetitle, PrintBackColor, titletextstyle, subtitlestyle, 0, False, columns, columnspace, LastPageMode, 0, False, columnheadertree,
                         TableTopLeftTitleAlign, TableTopMiddleTitleAlign, TableTopRightTitleAlign, TableBottomLeftTitleAlign, TableBottomMiddleTitleAlign, TableBottomRightTitleAlign, StringAlignment.Center, ToMM(columnwidth))
    End Function

    ''' <summary>跨页打印：每页重复左边 fixedcols 列；zoomwidthtopage 时每页的列缩放到纸张宽度</summary>
    Public Function PrintDGVPages(ByVal dgv As DataGridView, ByVal fixedcols As Integer, ByVal title As String, ByVal titleFont As Font, ByVal alignment As StringAlignment, ByVal myborder As String, ByVal zoomwidthtopage As Boolean,
                                  Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal PrintBackColor As Boolean = False, Optional ByVal titletextstyle As Integer = 0,
                                  Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        ' No subtitle, texts or summaries; forwards empty strings and Nothing fonts to the
        ' overload that takes bottom texts.
        Return PrintDGVPages(dgv, fixedcols, title, titleFont, "", Nothing, alignment, myborder, zoomwidthtopage, Nothing, "", "", "", Nothing, "", "", "", minfontsize, reppagetitle, PrintBackColor, titletextstyle, subtitlestyle, autoformat, columnheadertree)
    End Function

    Public Function PrintDGVPages(ByVal dgv As DataGridView, ByVal fixedcols As Integer, ByVal title As String, ByVal titleFont As Font, ByVal subtitle As String, ByVal subtitlefont As Font, ByVal alignment As StringAlignment, ByVal myborder As String, ByVal zoomwidthtopage As Boolean,
                                  ByVal topfont As Font, ByVal lefttitle As String, ByVal middletitle As String, ByVal righttitle As String, ByVal bottomfont As Font, ByVal mysumfont As Font, ByVal mysumforecolor As Color, ByVal mysumbackcolor As Color, Optional ByVal mysumcolumns As String = "",
                                  Optional ByVal myaddrowid As Boolean = False, Optional ByVal myaddrowmode As Boolean = False, Optional ByVal mysortcolumn As String = "", Optional ByVal mysortmode As ComponentModel.ListSortDirection = ComponentModel.ListSortDirection.Ascending,
                                  Optional ByVal mygroupcolumn As String = "", Optional ByVal mygroupnewpage As Boolean = False, Optional ByVal bl As String = "", Optional ByVal bm As String = "", Optional ByVal br As String = "",
                                  Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal PrintBackColor As Boolean = False, Optional ByVal autoformat As Boolean = True,
                                  Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0, Optional ByVal columnheadertree As TreeView = Nothing,
                                  Optional ByVal TableTopLeftTitleAlign As StringAlignment = StringAlignment.Near, Optional ByVal TableTopMiddleTitleAlign As StringAlignment = StringAlignment.Center, Optional ByVal TableTopRightTitleAlign As StringAlignment = StringAlignment.Far,
                                  Optional ByVal TableBottomLeftTitleAlign As StringAlignment = StringAlignment.Near, Optional ByVal TableBottomMiddleTitleAlign As StringAlignment = StringAlignment.Center, Optional ByVal TableBottomRightTitleAlign As StringAlignment = StringAlignment.Far,
                                  Optional ByVal SumNumberAlign As StringAlignment = StringAlignment.Center) As Single
        ' Type 3; autoresizerowheight is always False here, so cross-page rows keep the grid's own
        ' row heights.
        Return StartDo(dgv, mysortcolumn, mysortmode = ComponentModel.ListSortDirection.Ascending, mygroupcolumn, mysumcolumns, myaddrowmode, mygroupnewpage, mysumfont, mysumforecolor, mysumbackcolor, autoformat, 3, title, titleFont, subtitle, subtitlefont,
                       alignment, myborder, zoomwidthtopage, False, topfont, lefttitle, middletitle, righttitle, bottomfont, bl, bm, br, minfontsize, reppagetitle, PrintBackColor, titletextstyle, subtitlestyle, fixedcols, myaddrowid, 1, 0, False, 0, False, columnheadertree,
                       TableTopLeftTitleAlign, TableTopMiddleTitleAlign, TableTopRightTitleAlign, TableBottomLeftTitleAlign, TableBottomMiddleTitleAlign, TableBottomRightTitleAlign, SumNumberAlign)
    End Function

    Public Function PrintDGVPages(ByVal dgv As DataGridView, ByVal fixedcols As Integer, ByVal title As String, ByVal titleFont As Font, ByVal subtitle As String, ByVal subtitlefont As Font, ByVal alignment As StringAlignment, ByVal myborder As String, ByVal zoomwidthtopage As Boolean,
                                  ByVal topfont As Font, ByVal lefttitle As String, ByVal middletitle As String, ByVal righttitle As String, ByVal bottomfont As Font, Optional ByVal bl As String = "", Optional ByVal bm As String = "", Optional ByVal br As String = "",
                                  Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal PrintBackColor As Boolean = False, Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0,
                                  Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing,
                                  Optional ByVal TableTopLeftTitleAlign As StringAlignment = StringAlignment.Near, Optional ByVal TableTopMiddleTitleAlign As StringAlignment = StringAlignment.Center, Optional ByVal TableTopRightTitleAlign As StringAlignment = StringAlignment.Far,
                                  Optional ByVal TableBottomLeftTitleAlign As StringAlignment = StringAlignment.Near, Optional ByVal TableBottomMiddleTitleAlign As StringAlignment = StringAlignment.Center, Optional ByVal TableBottomRightTitleAlign As StringAlignment = StringAlignment.Far) As Single
        ' As above, but with no sorting, grouping or summaries.
        Return StartDo(dgv, "", True, "", "", False, False, Nothing, Color.Empty, Color.Empty, autoformat, 3, title, titleFont, subtitle, subtitlefont, alignment, myborder, zoomwidthtopage, False,
                       topfont, lefttitle, middletitle, righttitle, bottomfont, bl, bm, br, minfontsize, reppagetitle, PrintBackColor, titletextstyle, subtitlestyle, fixedcols, False, 1, 0, False, 0, False, columnheadertree,
                       TableTopLeftTitleAlign, TableTopMiddleTitleAlign, TableTopRightTitleAlign, TableBottomLeftTitleAlign, TableBottomMiddleTitleAlign, TableBottomRightTitleAlign, StringAlignment.Center)
    End Function

    ''' <summary>工资条：每行上面打印表头，条间距 linespace(1/100厘米)，printzero 为 False 时0不打印</summary>
    Public Function PrintDGVgzt(ByVal dgv As DataGridView, ByVal title As String, ByVal titleFont As Font, Optional ByVal alignment As StringAlignment = StringAlignment.Near, Optional ByVal myborder As String = "1111",
                                Optional ByVal zoomtopaperwidth As Boolean = False, Optional ByVal autoresizerowheight As Boolean = False, Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False,
                                Optional ByVal linespace As Single = 30.0, Optional ByVal printzero As Boolean = False, Optional ByVal printbackcolor As Boolean = False, Optional ByVal titletextstyle As Integer = 0,
                                Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        ' Adds an empty subtitle and forwards to the overload below that takes subtitle arguments.
        Return PrintDGVgzt(dgv, title, titleFont, "", Nothing, alignment, myborder, zoomtopaperwidth, autoresizerowheight, minfontsize, reppagetitle, linespace, printzero, printbackcolor, titletextstyle, subtitlestyle, autoformat, columnheadertree)
    End Function

    Public Function PrintDGVgzt(ByVal dgv As DataGridView, ByVal title As String, ByVal titleFont As Font, ByVal subtitle As String, ByVal subtitlefont As Font, ByVal mysumfont As Font, ByVal mysumforecolor As Color, ByVal mysumbackcolor As Color,
                                Optional ByVal mysumcolumns As String = "", Optional ByVal myaddrowid As Boolean = False, Optional ByVal myaddrowmode As Boolean = False, Optional ByVal mysortcolumn As String = "",
                                Optional ByVal mysortmode As ComponentModel.ListSortDirection = ComponentModel.ListSortDirection.Ascending, Optional ByVal mygroupcolumn As String = "", Optional ByVal mygroupnewpage As Boolean = False,
                                Optional ByVal alignment As StringAlignment = StringAlignment.Near, Optional ByVal myborder As String = "1111", Optional ByVal zoomtopaperwidth As Boolean = False, Optional ByVal autoresizerowheight As Boolean = False,
                                Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal linespace As Single = 30.0, Optional ByVal printzero As Boolean = False, Optional ByVal printbackcolor As Boolean = False,
                                Optional ByVal autoformat As Boolean = True, Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0, Optional ByVal columnheadertree As TreeView = Nothing,
                                Optional ByVal SumNumberAlign As StringAlignment = StringAlignment.Center) As Single
        ' Type 4 with no top or bottom texts; the six text alignments are fixed at Near, Center
        ' and Far and have no effect.
        Return StartDo(dgv, mysortcolumn, mysortmode = ComponentModel.ListSortDirection.Ascending, mygroupcolumn, mysumcolumns, myaddrowmode, mygroupnewpage, mysumfont, mysumforecolor, mysumbackcolor, autoformat, 4, title, titleFont, subtitle, subtitlefont,
                       alignment, myborder, zoomtopaperwidth, autoresizerowheight, Nothing, "", "", "", Nothing, "", "", "", minfontsize, reppagetitle, printbackcolor, titletextstyle, subtitlestyle, 0, myaddrowid, 1, 0, False, linespace, printzero, columnheadertree,
                       StringAlignment.Near, StringAlignment.Center, StringAlignment.Far, StringAlignment.Near, StringAlignment.Center, StringAlignment.Far, SumNumberAlign)
    End Function

    Public Function PrintDGVgzt(ByVal dgv As DataGridView, ByVal title As String, ByVal titleFont As Font, ByVal subtitle As String, ByVal subtitlefont As Font, Optional ByVal alignment As StringAlignment = StringAlignment.Near, Optional ByVal myborder As String = "1111",
                                Optional ByVal zoomtopaperwidth As Boolean = False, Optional ByVal autoresizerowheight As Boolean = False, Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False,
                                Optional ByVal linespace As Single = 30.0, Optional ByVal printzero As Boolean = False, Optional ByVal printbackcolor As Boolean = False, Optional ByVal titletextstyle As Integer = 0,
                                Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        ' No summaries, sorting or grouping; these defaults are passed explicitly to the full
        ' payslip overload.
        Return PrintDGVgzt(dgv, title, titleFont, subtitle, subtitlefont, Nothing, Color.Empty, Color.Empty, "", False, False, "", ComponentModel.ListSortDirection.Ascending, "", False,
                           alignment, myborder, zoomtopaperwidth, autoresizerowheight, minfontsize, reppagetitle, linespace, printzero, printbackcolor, autoformat, titletextstyle, subtitlestyle, columnheadertree)
    End Function
#End Region

#Region "打印方案"
    ''' <summary>按方案内容(方案文件的字节)打印表格，见另一形式</summary>
    Public Function PrintDGVFa(ByVal dgv As DataGridView, ByVal schemebyte As Byte(), Optional ByVal columnheadertree As TreeView = Nothing) As Single
        ' The bytes go to a temporary file so that the file-based overload and GetINI can read
        ' them; the Finally deletes the file even if printing throws.
        Dim file As String = IO.Path.GetTempFileName()
        Try
            IO.File.WriteAllBytes(file, schemebyte)
            ' The file exists at this point, so no scheme is generated over it.
            Return PrintDGVFa(dgv, file, False, columnheadertree)
        Finally
            IO.File.Delete(file)
        End Try
    End Function

    ''' <summary>
    ''' 按方案文件(DataGridViewPrintSet 保存的节和键)打印表格的一个副本，返回同 StartDo。文件不存在时，
    ''' AutoCreateIfFileNotExist 为 True 则先用 CreateFa 为表格创建，否则不打印。方案中“新页”为1时先按方案的纸张、
    ''' 边距和方向新起一页；标题颜色和特效深度只用于这个表格；页眉页脚和水印属于整个文档，不在这里设置。
    ''' 表格总列数为0时不用方案中的表格样式、分组汇总和各列设置，与表格的列数或列名不符时只不用各列设置和分组汇总。
    ''' </summary>
    Public Function PrintDGVFa(ByVal dgv As DataGridView, ByVal schemefilename As String, Optional ByVal AutoCreateIfFileNotExist As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        If Not IO.File.Exists(schemefilename) Then
            ' A missing file either reports an error and returns 0 without printing, or gets a
            ' scheme generated from this grid by CreateFa before reading.
            If Not AutoCreateIfFileNotExist Then
                ShowError("打印方案文件 " & schemefilename & " 不存在")
                Return 0
            End If
            CreateFa(schemefilename, dgv)
        End If
        ' Helpers over the scheme file: ini reads a value with a default, yes treats "1" or 是
        ' (after trimming) as true, align maps 左对齐 and 右对齐 and centres everything else, and font
        ' parses a name,size,style string.
        Dim ini As Func(Of String, String, String, String) = Function(section, key, defaultvalue) GetINI(section, key, defaultvalue, schemefilename)
        Dim yes = Function(section As String, key As String, defaultvalue As String) Array.IndexOf({"1", "是"}, Trim(ini(section, key, defaultvalue))) >= 0
        Dim align = Function(text As String) If(text = "左对齐", StringAlignment.Near, If(text = "右对齐", StringAlignment.Far, StringAlignment.Center))
        Dim font = Function(section As String, key As String) ConvertStringToFont(ini(section, key, ""))
        ' Printing uses a copy, so the scheme's column and style changes never reach the caller's
        ' grid; EnableResizing lets the copied header height be assigned below.
        Dim g As New DataGridView With {.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing}
        CopyDataGridView(dgv, g)
        g.ColumnHeadersHeight = dgv.ColumnHeadersHeight

        Dim sec As String = "页面设置"
        ' Only when 新页 is set: a paper kind above 0 selects a standard PaperKind, otherwise the
        ' paper is looked up by name, and if neither yields a paper, the current page's paper is
        ' kept.
        If yes(sec, "新页[0-1]", "0") Then
            Dim kind As Integer = CInt(ini(sec, "纸张", "0"))
            Dim paper As Printing.PaperSize = If(kind > 0, GetPaperSize(CType(kind, Printing.PaperKind)), GetPaperSize(ini(sec, "纸张名称", "")))
            ' Each margin is the stored value × 10, the inverse of CreateFa's ÷ 10; the default
            ' 25.4 gives 254.
            Dim m = Function(key As String) CInt(CSng(ini(sec, key, "25.4")) * 10)
            ' Landscape only for the exact text 横向.
            NewPage(If(paper, Current().Paper), New Printing.Margins(m("左边距"), m("右边距"), m("上边距"), m("下边距")), ini(sec, "方向", "纵向") = "横向")
        End If

        sec = "表格打印格式"
        Dim printtype As Integer = CInt(ini(sec, "表格打印样式[1-4]", "1"))
        ' Values outside 1 to 4 fall back to 1, the normal table.
        If printtype < 1 OrElse printtype > 4 Then printtype = 1
        Dim border As String = ini(sec, "表格边框", "表格线")
        ' Named styles map to the left-top-right-bottom string, so 仅横线 gives 0101 (top and bottom
        ' only). Any other text must itself be four numeric characters or every border is drawn;
        ' the default 表格线 ends up as 1111 the same way.
        Select Case border
            Case "仅横线"
                border = "0101"
            Case "仅竖线"
                border = "1010"
            Case "无线"
                border = "0000"
            Case Else
                If Len(border) <> 4 OrElse Not IsNumeric(border) Then border = "1111"
        End Select
        Dim linecolor As Color = ConvertStringToColor(ini(sec, "表格线颜色", ""))
        ' An empty or unparsable line color keeps the grid color copied from the source.
        If Not linecolor.IsEmpty Then g.GridColor = linecolor

        ' The title text style is clamped to 0..6, so 9 becomes 6 and -1 becomes 0.
        Dim style = Function(key As String) Math.Max(0, Math.Min(6, CInt(ini("打印标题设置", key, "0"))))
        Dim titlecolor As Color = ConvertStringToColor(ini("打印标题设置", "主标题前景颜色", ""))

        Dim sumcolumns As String = "", sumfont As Font = Nothing, sumfore As Color, sumback As Color, sumalign As StringAlignment = StringAlignment.Center
        Dim sortcolumn As String = "", ascending As Boolean = True, groupcolumn As String = "", groupnewpage, addrowid, renumber As Boolean
        ' A total column count of 0 skips the grid styles, row numbering, column settings,
        ' grouping and summaries.
        Dim colscount As Integer = CInt(ini("表格默认设置", "表格总列数", "0"))
        If colscount <> 0 Then
            ' The default styles go first, so the column sections can override them column by
            ' column.
            ApplySchemeStyles(g, ini)
            ' Row numbering applies whenever the grid styles do, even if the column sections are
            ' rejected below.
            addrowid = yes("分组汇总排序设置", "第一列前添加行号", "")
            ' Column settings, grouping and summaries apply only when the column sections match
            ' the grid; otherwise an error is shown and printing continues without them.
            If ApplySchemeColumns(g, colscount, ini) Then
                sec = "分组汇总排序设置"
                sumcolumns = ini(sec, "要汇总的列", "")
                sumfont = font(sec, "汇总行字体")
                sumfore = ConvertStringToColor(ini(sec, "汇总行前景颜色", ""))
                sumback = ConvertStringToColor(ini(sec, "汇总行背景颜色", ""))
                Dim a As String = ini(sec, "汇总行数字对齐方式[0-2]", "1")
                ' A value that is not numeric falls back to 1, centred; numeric values are cast
                ' straight to StringAlignment.
                sumalign = CType(If(IsNumeric(a), CInt(a), 1), StringAlignment)
                sortcolumn = ini(sec, "要排序的列", "")
                ' Ascending only for 1 or 是; a missing value gives descending.
                ascending = yes(sec, "升序排序", "")
                groupcolumn = ini(sec, "要分组列", "")
                groupnewpage = yes(sec, "每组换新页打印", "")
                renumber = yes(sec, "每组行号重新编号", "")
            Else
                ShowError("打印方案文件 " & schemefilename & " 中的各列设置与要打印的表格不符，没有使用")
            End If
        End If

        ' Numeric values are cast to StringAlignment; other values use the numeric default given.
        Dim textalign = Function(section As String, key As String, defaultvalue As String) CType(If(IsNumeric(ini(section, key, defaultvalue)), CInt(ini(section, key, defaultvalue)), CInt(defaultvalue)), StringAlignment)
        ' TextColor and ShapeDepth are shared by the whole control; they are saved here and
        ' restored in the Finally, so the scheme's title color and depth affect only this table.
        Dim keepcolor As Color = TextColor, keepdepth As Integer = ShapeDepth
        ' An unset title color keeps the current TextColor.
        If Not titlecolor.IsEmpty Then TextColor = titlecolor
        ShapeDepth = CInt(ini("打印标题设置", "标题特效时的深度", CStr(ShapeDepth)))
        Try
            sec = "表格打印格式"
            ' The defaults here apply only to keys missing from the file, and a file made by
            ' CreateFa has them all. The band spacing and payslip gap stay in 1/100 cm, and
            ' PrintGrid converts them.
            Return StartDo(g, sortcolumn, ascending, groupcolumn, sumcolumns, renumber, groupnewpage, sumfont, sumfore, sumback, yes(sec, "自动调整行高与列宽[0-1]", "1"), printtype,
                           ini("打印标题设置", "主标题", ""), font("打印标题设置", "主标题字体"), ini("打印标题设置", "辅标题", ""), font("打印标题设置", "辅标题字体"),
                           align(ini(sec, "表格对齐", "居中对齐")), border, yes(sec, "适合纸张宽度[0-1]", "1"), yes(sec, "自动调整行高[0-1]", "1"),
                           font("表格页眉", "字体"), ini("表格页眉", "左边", ""), ini("表格页眉", "中间", ""), ini("表格页眉", "右边", ""),
                           font("表格页脚", "字体"), ini("表格页脚", "左边", ""), ini("表格页脚", "中间", ""), ini("表格页脚", "右边", ""),
                           CSng(ini(sec, "最小字号", "6")), yes(sec, "标题行重复打印[0-1]", "1"), yes(sec, "打印表格背景颜色[0-1]", "1"), style("主标题文字风格[0-6]"), style("辅标题文字风格[0-6]"),
                           CInt(ini(sec, "跨页打印的固定列数", "2")), addrowid, CInt(ini(sec, "多栏打印的栏数", "2")), CSng(ini(sec, "多栏打印的栏间距", "50")), yes(sec, "多栏打印最后一页风格[0-1]", "1"),
                           CSng(ini(sec, "工资条间距", "100")), yes(sec, "工资条打印零值[0-1]", "0"), columnheadertree,
                           textalign("表格页眉", "左边对齐[0-2]", "0"), textalign("表格页眉", "中间对齐[0-2]", "1"), textalign("表格页眉", "右边对齐[0-2]", "2"),
                           textalign("表格页脚", "左边对齐[0-2]", "0"), textalign("表格页脚", "中间对齐[0-2]", "1"), textalign("表格页脚", "右边对齐[0-2]", "2"), sumalign)
        Finally
            TextColor = keepcolor
            ShapeDepth = keepdepth
        End Try
    End Function

    ''' <summary>方案的“表格默认设置”：标题行、单元格和奇数行(ARGB 为0时不单设)的字体和颜色</summary>
    Private Shared Sub ApplySchemeStyles(ByVal g As DataGridView, ByVal ini As Func(Of String, String, String, String))
        Const sec As String = "表格默认设置"
        ' White as an ARGB string is the default back color for header and data cells when those
        ' keys are missing.
        Dim white As String = ConvertColorToString(Color.White)
        Dim f As Font = ConvertStringToFont(ini(sec, "标题字段名默认字体", ""))
        If f IsNot Nothing Then g.ColumnHeadersDefaultCellStyle.Font = f
        ' Color keys always overwrite: an empty or unparsable value sets Color.Empty, clearing the
        ' color copied from the source rather than keeping it.
        g.ColumnHeadersDefaultCellStyle.ForeColor = ConvertStringToColor(ini(sec, "标题字段名认前景颜色", ""))
        g.ColumnHeadersDefaultCellStyle.BackColor = ConvertStringToColor(ini(sec, "标题字段名默认背景颜色", white))
        f = ConvertStringToFont(ini(sec, "单元格默认字体", ""))
        If f IsNot Nothing Then g.DefaultCellStyle.Font = f
        g.DefaultCellStyle.ForeColor = ConvertStringToColor(ini(sec, "单元格默认前景颜色", ""))
        g.DefaultCellStyle.BackColor = ConvertStringToColor(ini(sec, "单元格默认背景颜色", white))
        ' For alternating rows a missing key defaults to "0", and an ARGB of 0 is stored as
        ' Color.Empty, so no separate alternating color is set.
        Dim c As Color = ConvertStringToColor(ini(sec, "奇数行默认前景颜色", "0"))
        g.AlternatingRowsDefaultCellStyle.ForeColor = If(c.ToArgb() = 0, Color.Empty, c)
        c = ConvertStringToColor(ini(sec, "奇数行默认背景颜色", "0"))
        g.AlternatingRowsDefaultCellStyle.BackColor = If(c.ToArgb() = 0, Color.Empty, c)
    End Sub

    ''' <summary>
    ''' 方案的“第N列”各节：标题、显示顺序(按节的顺序)、是否打印、字体、颜色、对齐、换行、列宽(毫米)。
    ''' 列数与表格不同或有列名不在表格中时不应用，返回 False。
    ''' </summary>
    Private Function ApplySchemeColumns(ByVal g As DataGridView, ByVal colscount As Integer, ByVal ini As Func(Of String, String, String, String)) As Boolean
        ' An all-or-nothing check before any change: the counts must match and every 第N列 section's
        ' 名称 must name a grid column, so one miss rejects every column section.
        If colscount <> g.ColumnCount OrElse Enumerable.Range(1, colscount).Any(Function(j) Not g.Columns.Contains(ini("第" & j & "列", "名称", ""))) Then Return False
        For j As Integer = 1 To colscount
            Dim sec As String = "第" & j & "列"
            Dim c As DataGridViewColumn = g.Columns(ini(sec, "名称", ""))
            c.HeaderText = ini(sec, "显示的文本", "")
            ' Sections run from 第1列 upward and each named column is moved last, so the display
            ' order follows section order: sections naming C, A, B show C, A, B.
            MoveColumnLast(c)
            ' Printed only when the value is exactly "1"; 1 is also the default.
            c.Visible = ini(sec, "是否打印[0-1]", "1") = "1"
            Dim f As Font = ConvertStringToFont(ini(sec, "默认字体", ""))
            If f IsNot Nothing Then c.DefaultCellStyle.Font = f
            c.DefaultCellStyle.ForeColor = ConvertStringToColor(ini(sec, "默认前景色", ""))
            c.DefaultCellStyle.BackColor = ConvertStringToColor(ini(sec, "默认背景色", ConvertColorToString(Color.White)))
            ' Unknown or missing alignment text resets the alignment to NotSet, so the column
            ' inherits it.
            Select Case ini(sec, "文本对齐方式", "")
                Case "居中对齐"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case "左对齐"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case "右对齐"
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case Else
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.NotSet
            End Select
            ' Unknown wrap text leaves the copied WrapMode unchanged.
            Select Case ini(sec, "文本允许换行", "")
                Case "未设置"
                    c.DefaultCellStyle.WrapMode = DataGridViewTriState.NotSet
                Case "允许"
                    c.DefaultCellStyle.WrapMode = DataGridViewTriState.True
                Case "不允许"
                    c.DefaultCellStyle.WrapMode = DataGridViewTriState.False
            End Select
            Dim w As String = ini(sec, "列宽(毫米)", "")
            ' Converts millimetres to display pixels at measureg's horizontal DPI: 25.4 mm at 96
            ' DPI gives 96 px. A width that is not numeric keeps the copied width.
            If IsNumeric(w) Then c.Width = CInt(CSng(w) / 25.4F * measureg.DpiX)
        Next
        Return True
    End Function

    ''' <summary>
    ''' 为表格创建打印方案文件(已有时重写)：节和键与 DataGridViewPrintSet 保存的相同，页面、水印取本控件的设置，
    ''' 表格样式和各列(按显示顺序)取表格本身的，其余取设置窗口的初始值。
    ''' </summary>
    Public Sub CreateFa(ByVal myfile As String, ByVal dgv As DataGridView)
        ' Deleted first because WriteINI keeps existing lines; otherwise stale keys and 第N列
        ' sections beyond the current column count would remain.
        If IO.File.Exists(myfile) Then IO.File.Delete(myfile)
        Dim sec As String = "页面设置"
        ' Each key is a separate WriteINI call, which rereads and rewrites the file. The lambda
        ' reads sec when it runs, so reassigning sec switches the section for the calls that
        ' follow.
        Dim w = Sub(key As String, value As Object) WriteINI(sec, key, CStr(value), myfile)
        Dim flag = Function(b As Boolean) If(b, "1", "0")
        ' A Nothing font is written as TextFont's string rather than as empty.
        Dim fontstring = Function(f As Font) ConvertFontToString(If(f, TextFont))
        w("新页[0-1]", "0")
        w("创建方案[0-1]", "0")
        ' The paper kind as an integer; PrintDGVFa uses it when it is above 0, and the name
        ' otherwise.
        w("纸张", CInt(myPaperSize.Kind))
        w("纸张名称", myPaperSize.PaperName)
        ' PaperSize widths are in hundredths of an inch, so × 2.54 / 10 gives millimetres: 827
        ' becomes 210.058.
        w("纸张宽度", myPaperSize.Width * 2.54 / 10)
        w("纸张高度", myPaperSize.Height * 2.54 / 10)
        w("方向", If(myLandscape, "横向", "纵向"))
        ' Margins are divided by 10 here, and PrintDGVFa multiplies by 10 to undo it.
        w("上边距", myMargins.Top / 10)
        w("下边距", myMargins.Bottom / 10)
        w("左边距", myMargins.Left / 10)
        w("右边距", myMargins.Right / 10)
        sec = "水印设置"
        w("内容", WaterMarkText)
        w("方向", If(WaterMarkLandscape, "水平", "垂直"))
        w("透明度", WaterMarkOpacity)
        w("前景颜色", ConvertColorToString(WaterMarkColor))
        w("字体", ConvertFontToString(WaterMarkFont))
        sec = "表格打印格式"
        w("表格打印样式[1-4]", 1)
        w("表格对齐", "居中对齐")
        w("表格边框", "表格线")
        w("适合纸张宽度[0-1]", "1")
        w("自动调整行高[0-1]", "1")
        w("最小字号", 6)
        w("标题行重复打印[0-1]", "0")
        w("打印表格背景颜色[0-1]", "0")
        w("自动调整行高与列宽[0-1]", "1")
        w("工资条间距", 30)
        w("工资条打印零值[0-1]", "0")
        w("多栏打印的栏数", 2)
        w("多栏打印的栏间距", 30)
        w("多栏打印最后一页风格[0-1]", "1")
        w("跨页打印的固定列数", 1)
        w("表格线颜色", ConvertColorToString(dgv.GridColor))
        sec = "打印标题设置"
        w("主标题", "")
        ' Title fonts are fixed defaults, bold 18 and plain 15 in 黑体, whatever the control's own
        ' fonts are.
        w("主标题字体", ConvertFontToString(New Font("黑体", 18, FontStyle.Bold)))
        w("主标题前景颜色", ConvertColorToString(TextColor))
        w("主标题文字风格[0-6]", 0)
        w("辅标题", "")
        w("辅标题字体", ConvertFontToString(New Font("黑体", 15)))
        w("辅标题文字风格[0-6]", 0)
        w("标题特效时的深度", ShapeDepth)
        ' For Each reuses the outer sec variable, so w writes the same keys into 表格页眉 and then
        ' 表格页脚.
        For Each sec In {"表格页眉", "表格页脚"}
            w("左边", "")
            w("左边对齐[0-2]", 0)
            w("中间", "")
            w("中间对齐[0-2]", 1)
            w("右边", "")
            w("右边对齐[0-2]", 2)
            w("字体", fontstring(Nothing))
        Next
        sec = "表格页眉"
        w("打印页眉横线[0-1]", flag(IsDrawPageHeaderLine))
        sec = "表格页脚"
        w("打印页脚横线[0-1]", flag(IsDrawPageFooterLine))
        For Each sec In {"页面页眉", "页面页脚"}
            w("左边", "")
            w("中间", "")
            w("右边", "")
            w("字体", fontstring(Nothing))
            w("前景颜色", ConvertColorToString(TextColor))
        Next
        sec = "页面右边"
        w("上边", "")
        w("中间", "")
        w("下边", "")
        w("字体", fontstring(Nothing))
        w("前景颜色", ConvertColorToString(TextColor))
        sec = "表格默认设置"
        ' The same fallback as PrintGrid: the grid's Font when the default cell style has none.
        Dim cellfont As Font = If(dgv.DefaultCellStyle.Font, dgv.Font)
        w("标题字段名默认字体", fontstring(dgv.ColumnHeadersDefaultCellStyle.Font))
        w("标题字段名认前景颜色", ConvertColorToString(dgv.ColumnHeadersDefaultCellStyle.ForeColor))
        w("标题字段名默认背景颜色", ConvertColorToString(dgv.ColumnHeadersDefaultCellStyle.BackColor))
        w("单元格默认字体", fontstring(cellfont))
        w("单元格默认前景颜色", ConvertColorToString(dgv.DefaultCellStyle.ForeColor))
        w("单元格默认背景颜色", ConvertColorToString(dgv.DefaultCellStyle.BackColor))
        ' The count includes hidden columns, matching ApplySchemeColumns' check against
        ' ColumnCount.
        w("表格总列数", dgv.ColumnCount)
        w("奇数行默认前景颜色", ConvertColorToString(dgv.AlternatingRowsDefaultCellStyle.ForeColor))
        w("奇数行默认背景颜色", ConvertColorToString(dgv.AlternatingRowsDefaultCellStyle.BackColor))
        sec = "分组汇总排序设置"
        w("要汇总的列", "")
        ' Summary defaults match PrintGrid's fallback font, bold 黑体 at the cell font's size.
        w("汇总行字体", ConvertFontToString(New Font("黑体", cellfont.Size, FontStyle.Bold)))
        w("汇总行前景颜色", ConvertColorToString(dgv.DefaultCellStyle.ForeColor))
        w("汇总行背景颜色", ConvertColorToString(dgv.DefaultCellStyle.BackColor))
        w("汇总行数字对齐方式[0-2]", CInt(StringAlignment.Center))
        w("要排序的列", "")
        w("升序排序", "1")
        w("要分组列", "")
        w("每组换新页打印", "0")
        w("第一列前添加行号", "0")
        w("每组行号重新编号", "0")
        Dim j As Integer = 0
        ' Sections are numbered in display order, so applying them in section order reproduces
        ' this order.
        For Each c As DataGridViewColumn In dgv.Columns.Cast(Of DataGridViewColumn).OrderBy(Function(x) x.DisplayIndex)
            j += 1
            sec = "第" & j & "列"
            w("名称", c.Name)
            w("显示的文本", c.HeaderText)
            w("是否打印[0-1]", flag(c.Visible))
            w("默认字体", ConvertFontToString(c.DefaultCellStyle.Font))
            w("默认前景色", ConvertColorToString(c.DefaultCellStyle.ForeColor))
            w("默认背景色", ConvertColorToString(c.DefaultCellStyle.BackColor))
            ' NotSet is saved as 未设置. Any other alignment is saved by its horizontal part from
            ' HAlign, whose value 0, 1 or 2 picks one of the three names, so MiddleRight gives
            ' 右对齐.
            w("文本对齐方式", If(c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.NotSet, "未设置", {"左对齐", "居中对齐", "右对齐"}(HAlign(c.DefaultCellStyle.Alignment))))
            w("文本允许换行", If(c.DefaultCellStyle.WrapMode = DataGridViewTriState.True, "允许", If(c.DefaultCellStyle.WrapMode = DataGridViewTriState.False, "不允许", "未设置")))
            ' Display pixels to millimetres at measureg's DPI: 96 px at 96 DPI gives 25.4, the
            ' inverse of the conversion in ApplySchemeColumns.
            w("列宽(毫米)", c.Width / measureg.DpiX * 25.4)
        Next
    End Sub
#End Region

#Region "树"
    ''' <summary>
    ''' 从光标处打印树：title 居中(titlefont 为 Nothing 时用 TextFont，文字样式 titlestyle)，各节点按层缩进，
    ''' level 大于0时只打印前 level 层；树显示复选框时每个节点前画一个方框，选中的打上勾。放不下时换页，
    ''' 打印完光标在下面一行的行首。
    ''' </summary>
    Public Sub PrintTreeView(ByVal trv As TreeView, ByVal title As String, ByVal titlefont As Font, ByVal titlecolor As Color, ByVal titlestyle As Integer, ByVal level As Integer)
        ' As in PrintGrid, the first page is started when pages is empty.
        If pages.Count = 0 Then StartPage(myPaperSize, myMargins, myLandscape)
        ' The tree spans from the cursor's x to the right edge of the printable width, and each
        ' level indents within that range.
        Dim left As Single = curX, width As Single = Current().PrintWidth - curX
        If title & "" <> "" Then
            Dim fmt As StringFormat = NewFormat(StringAlignment.Center, StringAlignment.Near)
            ' The title box comes from BoxAtCursor over the tree's width; the cursor then moves
            ' down by lastH.
            AddText(title, BoxAtCursor(title, width, 0, titlefont, fmt, False), titlefont, titlecolor, fmt, 0, titlestyle)
            curY += lastH
        End If
        ' Nodes follow the title, using the tree's own CheckBoxes setting.
        PrintTreeNodes(trv.Nodes, level, left, width, trv.CheckBoxes)
        ' The cursor x returns to 0, as after PrintGrid.
        curX = 0
    End Sub

    Private Sub PrintTreeNodes(ByVal nodes As TreeNodeCollection, ByVal level As Integer, ByVal left As Single, ByVal width As Single, ByVal checkboxes As Boolean)
        Dim fmt As StringFormat = NewFormat(StringAlignment.Near, StringAlignment.Center)
        For Each node As TreeNode In nodes
            ' Levels count from 0 at the roots, so level 2 prints the roots and their children.
            ' Because siblings share a level, the first node that is too deep ends the whole
            ' sibling list.
            If level > 0 AndAlso node.Level >= level Then Return
            ' A level-2 node starts two TreeIndent steps, 12 mm, right of left.
            Dim indent As Single = node.Level * TreeIndent
            curX = left + indent
            ' The text box sits at the indented cursor, narrowed by the indent so the text stays
            ' inside the tree's range.
            Dim r As RectangleF = BoxAtCursor(node.Text, width - indent, 0, TextFont, fmt, False)
            If checkboxes Then
                ' The box side is 70% of the line height, capped at 3.5 mm, and is centred
                ' vertically: a 4 mm line gives a 2.8 mm box.
                Dim b As Single = Math.Min(r.Height * 0.7F, 3.5F)
                Dim box As New RectangleF(r.X, r.Y + (r.Height - b) / 2, b, b)
                AddBorder(box, "1111", TextColor)
                If node.Checked Then
                    ' The check mark is two strokes, from the left side at half height down to a
                    ' point near the bottom, then up to the upper right, with positions given as
                    ' fractions of the side b.
                    AddLine(box.Left + b * 0.2F, box.Top + b * 0.5F, box.Left + b * 0.45F, box.Bottom - b * 0.2F, TextColor, 0.3F, Drawing2D.DashStyle.Solid)
                    AddLine(box.Left + b * 0.45F, box.Bottom - b * 0.2F, box.Right - b * 0.15F, box.Top + b * 0.2F, TextColor, 0.3F, Drawing2D.DashStyle.Solid)
                End If
                ' The text moves right past the box plus a 1 mm gap and narrows by the same
                ' amount.
                r = New RectangleF(r.X + b + 1, r.Y, r.Width - b - 1, r.Height)
            End If
            AddText(node.Text, r, TextFont, TextColor, fmt, 0, 0)
            ' The cursor drops by the node's height before its children print beneath it, which
            ' gives pre-order output.
            curY += r.Height
            ' The recursion passes the same left and width; each child's indent comes from its own
            ' Level.
            PrintTreeNodes(node.Nodes, level, left, width, checkboxes)
        Next
    End Sub
#End Region
End Class
