' Converts an HTML table string into DataGridView contents. The text is loaded into an offscreen
' WebBrowser, the first table's TR rows become grid columns and rows, and colours, fonts, wrap and
' alignment from style text or HTML attributes are copied into cell styles. With several header
' rows, a TreeView of nested headings is built from rowspan and colspan and handed with the grid
' to mytree. Styling works in three layers kept in fields: table defaults read once per table, row
' values reset before each row, and the element's own values, which SetStyle resolves in reverse
' order. Both ParamStyle overloads return a shared encoding in which ARGB 0, an empty font name,
' size 0 and font style -1 mean not set.
Imports System.Threading

Public Class WebParmHtml
    ''' <summary>
    ''' Table-level fallback values. GetTableDefaultStyle overwrites them only for the properties a
    ''' table actually sets, so a value set by one parsed table stays for later calls on the same
    ''' instance. mydefaultfontstyle holds a FontStyle flag value.
    ''' </summary>
    Private mydefaultfontname As String = "宋体"
    Private mydefaultfontsize As Single = 8.5
    Private mydefaultforecolor As Color = Color.Black
    Private mydefaultbackcolor As Color = Color.White
    Private mydefaultfontstyle As Integer = 0

    ''' <summary>
    ''' Per-row fallback values, replaced wholesale by GetRowDefaultStyle before a row is styled. An
    ''' empty name, size 0, ARGB 0 and style -1 mean not set, which sends SetStyle on to the table
    ''' defaults.
    ''' </summary>
    Private myrowfontname As String = ""
    Private myrowfontsize As Single = 0
    Private myrowforecolor As Color = Color.FromArgb(0)
    Private myrowbackcolor As Color = Color.FromArgb(0)
    Private myrowfontstyle As Integer = -1

    Private Const BaseFontSize As Single = 7 'web的基本字体大小 是1234567
    Private lastfontsize As Single = 8.5 'web的基本字体大小 1 2 3 4 5 6 7
    ''' <summary>
    ''' When False, SetStyle and both default readers return at once, so only text, alignment and
    ''' header structure are copied.
    ''' </summary>
    Private myusestyle As Boolean = True
    Public Sub New(ByVal isusestyle As Boolean)
        myusestyle = isusestyle
    End Sub

    ''' <summary>
    ''' Fills d1 from the first TABLE in tablehtmltext and returns the text of the first CAPTION, or
    ''' an empty string when none is found. headerlevels counts the leading TR rows that form the
    ''' header; values below 1 become 1. mytreeview is set to Nothing for a single header row.
    ''' Otherwise it gets a tree whose roots are the first header row's cells and whose children are
    ''' the cells below them.
    ''' </summary>
    Public Function ParaseHTML(ByVal tablehtmltext As String, ByVal d1 As DataGridView, ByRef mytreeview As TreeView, ByVal headerlevels As Integer) As String
        If headerlevels <= 0 Then headerlevels = 1

        Dim r1 As HtmlElementCollection, i, k, myrowcount As Integer, doc As HtmlDocument, mye, mycell, mytr As HtmlElement, myvalues(,,) As String, myelements As HtmlElementCollection, columncount As Integer, mytitle As String = ""
        Dim mywb As WebBrowser, myrowspanstr, mycolspanstr As String, myrowspan, mycolspan As Integer, myattr, myvalue As String
        Dim ttsource(,) As TreeNode
        '转换为值，解析数据
        mywb = New WebBrowser
        ' Setting DocumentText starts an asynchronous load. The loop below pumps messages with
        ' DoEvents until the browser reports Complete, because the document is only built while
        ' the calling thread processes messages.
        mywb.DocumentText = tablehtmltext
        Thread.Sleep(100)
        Do While mywb.IsBusy = True Or (mywb.ReadyState <> WebBrowserReadyState.Complete)
            Thread.Sleep(100)
            Application.DoEvents()
        Loop
        doc = mywb.Document
        r1 = doc.GetElementsByTagName("TABLE")
        If r1.Count <= 0 Then
            MsgBox("抱歉，没有找到要打印的数据，如果您的表格确实有数据要打印，则可能是本控件无法解析您的表格")
            Return ""
        End If
        ' The first table in document order gets a fixed id, so it can be fetched as an element
        ' after r1 is reused for the caption search.
        r1.Item(0).Id = "myid"
        ' The caption is searched in the whole document, so the first CAPTION found becomes the
        ' title.
        r1 = doc.GetElementsByTagName("CAPTION")
        If r1.Count <= 0 Then
            mytitle = ""
        Else
            mytitle = r1(0).InnerText
        End If
        mye = doc.GetElementById("myid")
        Dim myhastheadtfoot As Boolean
        myhastheadtfoot = mye.GetElementsByTagName("thead").Count > 0 Or mye.GetElementsByTagName("tfoot").Count > 0
        ' Table defaults must be read before any SetStyle call, since every cell and row falls
        ' back to them.
        GetTableDefaultStyle(mye)

        mytr = Nothing
        ' Every TR below the table in document order, including those in thead, tbody and tfoot.
        ' r1 keeps this list for both the data pass and the header pass below.
        r1 = mye.GetElementsByTagName("TR")
        If r1.Count <= 0 Then
            MsgBox("抱歉，没有找到要打印的数据，如果您的表格确实有数据要打印，则可能是本控件无法解析您的表格")
            Return mytitle
        End If
        mye = r1(0)
        ' Only the first row is checked here. In the data pass, a row is left out when its first
        ' cell contains a TABLE.
        If mye.GetElementsByTagName("TABLE").Count > 0 Then
            MsgBox("抱歉，要打印的表格可能是嵌套表格，本版打印控件暂时无法处理此种表格")
            Return mytitle
        End If
        '2011-03-02 出现行溢出的bug
        myrowcount = 0
        i = 0
        ' With several header rows, the grid columns come from the cells of the first row after
        ' the headers, because header rows may use colspan and have fewer cells. That row is read
        ' again as the first data row below. A table with no row after the headers keeps the first.
        If headerlevels > 1 And r1.Count > headerlevels Then mye = r1(headerlevels)

        ' Each TD or TH child of the chosen row becomes a column whose name and header text are
        ' the trimmed cell text; other child elements are ignored. An exception stops the loop but
        ' keeps the columns already added.
        d1.Columns.Clear()
        mycell = mye.FirstChild
        ' Row values are read before the cells, so each header cell's SetStyle can fall back to
        ' them.
        GetRowDefaultStyle(mye)
        '第一行，是标题
        Try
            Do While Not IsNothing(mycell)
                Select Case mycell.TagName.ToUpper
                    Case "TD", "TH"
                        myvalue = Trim(mycell.InnerText & "")
                        d1.Columns.Add(myvalue, myvalue)
                        SetStyle(mycell, d1.Columns(i).HeaderCell.Style)
                        i = i + 1
                    Case Else
                End Select
                mycell = mycell.NextSibling
            Loop
        Catch ex As Exception
        End Try
        '右键排序在自己编写，System排序比较慢，一个集合一个集合读，比较快
        For i = 0 To d1.ColumnCount - 1
            d1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        ' Header row styling goes to the shared header default; the per-column header styles set
        ' above take precedence over it. With several header rows both are set again from the
        ' header rows when the tree is built.
        SetStyle(mye, d1.ColumnHeadersDefaultCellStyle)

        '数据
        k = 0

        Try
            ' Data rows start after the header rows, so with headerlevels 1 the first TR is only
            ' the header and is not copied as data. GetRowDefaultStyle runs before the cells so
            ' their styles fall back to this row.
            For i = headerlevels To r1.Count - 1
                mye = r1(i)
                GetRowDefaultStyle(mye)
                mycell = mye.FirstChild
                ' A row whose first child is not a TD or TH is skipped entirely.
                Select Case mycell.TagName.ToUpper
                    Case "TD", "TH"
                    Case Else
                        mycell = mycell.NextSibling
                        Continue For
                End Select
                k = 0
                Try
                    ' Cells are placed by position: the k-th TD or TH goes to grid column k,
                    ' regardless of colspan. A row with more cells than grid columns stops at the
                    ' first extra cell, whose index error ends the inner loop. The row's own style
                    ' is still applied after that.
                    Do While Not IsNothing(mycell)
                        myvalue = Trim(mycell.InnerText & "")
                        If k = 0 Then
                            '是子表格跳过
                            myelements = mycell.GetElementsByTagName("TABLE")
                            If myelements.Count > 0 Then Continue For
                            ' myrowcount is the index of the grid row being filled. A grid row
                            ' is added only when a row's first cell is read, and a first cell
                            ' holding a nested TABLE leaves the row out, so the next row fills
                            ' the same grid row.
                            d1.RowCount = d1.RowCount + 1
                        End If
                        d1.Rows(myrowcount).Cells(k).Value = myvalue
                        Try
                            ' Row align applies to the whole grid row, and a cell align below
                            ' overrides it for that cell. Any value other than right or center
                            ' leaves the alignment as it was.
                            myattr = mye.GetAttribute("align")
                            Select Case myattr.ToLower
                                Case "right"
                                    d1.Rows(myrowcount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                                Case "center"
                                    d1.Rows(myrowcount).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                                Case Else
                            End Select
                        Catch ex As Exception
                        End Try
                        Try
                            myattr = mycell.GetAttribute("align")
                            Select Case myattr.ToLower
                                Case "right"
                                    d1.Rows(myrowcount).Cells(k).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                                Case "center"
                                    d1.Rows(myrowcount).Cells(k).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                                Case Else
                            End Select
                        Catch ex As Exception
                        End Try
                        ' SetStyle changes only colours, wrap mode and font, so the alignment set
                        ' above stays.
                        SetStyle(mycell, d1.Rows(myrowcount).Cells(k).Style)
                        k = k + 1
                        mycell = mycell.NextSibling
                    Loop
                Catch ex As Exception
                End Try
                ' The row element's style becomes the grid row's default, and the cell styles set
                ' above take precedence over it.
                SetStyle(mye, d1.Rows(myrowcount).DefaultCellStyle)

                myrowcount = myrowcount + 1

            Next
        Catch ex As Exception
        End Try
        ' With one header row there is no heading tree; the column headers are the texts read in
        ' the column pass.
        If headerlevels = 1 Then
            mytreeview = Nothing
            Return mytitle
        End If
        '设置头 myvalues(,,0),(,,1),(,,2)表示文本，列跨度，行跨度
        Dim mytoplevels As Integer = headerlevels, mvt As TreeView
        mvt = New TreeView
        ' One slot per header level and grid column. Index 0 holds the text or the placeholder, 1
        ' the colspan still to cover from this column, and 2 the rowspan still to cover from this
        ' level. ttsource holds the tree node covering each slot, shared by every slot a spanning
        ' cell covers.
        ReDim myvalues(mytoplevels - 1, d1.ColumnCount - 1, 2)

        columncount = 0


        ReDim ttsource(mytoplevels - 1, d1.ColumnCount - 1)

        Try

            For i = 0 To mytoplevels - 1
                mye = r1(i)
                ' The header styles come from the header rows (the columns above were read from the
                ' first data row): the first row gives the header default, each heading reaching the
                ' last header row over one column gives that column's header cell style.
                GetRowDefaultStyle(mye)
                If i = 0 Then SetStyle(mye, d1.ColumnHeadersDefaultCellStyle)
                mycell = mye.FirstChild
                columncount = 0
                Try
                    Do
                        If i > 0 AndAlso columncount < d1.ColumnCount Then
                            ' When the header cell above this column has a rowspan above 1, it
                            ' also covers this level. The slot then gets the placeholder text,
                            ' keeps the remaining colspan, takes the rowspan minus one and reuses
                            ' the same tree node. The column counter then steps through each
                            ' column the heading above covers, and each next column covered so,
                            ' before this cell is placed, and after the row's last cell.
                            ' myrowcount only holds that rowspan here. Example: a rowspan 2
                            ' cell at column 0 of level 0 puts a placeholder with rowspan 1 in
                            ' column 0 of level 1, and the first cell of level 1 lands in column 1.
                            myrowcount = myvalues(i - 1, columncount, 2)
                            Do While myrowcount > 1

                                myvalues(i, columncount, 0) = "NOOK游平NO"
                                myvalues(i, columncount, 1) = myvalues(i - 1, columncount, 1)
                                myvalues(i, columncount, 2) = myrowcount - 1
                                ttsource(i, columncount) = ttsource(i - 1, columncount)

                                columncount = columncount + 1
                                ' Exit Do leaves only the placeholder loop. A following cell would
                                ' then index one past the last column, and that error ends this
                                ' level.
                                If columncount = d1.ColumnCount Then Exit Do
                                myrowcount = myvalues(i - 1, columncount, 2)
                            Loop
                        End If
                        ' A level ends only after the rowspan placeholders past its last cell have
                        ' been filled.
                        If mycell Is Nothing Then Exit Do
                        Select Case mycell.TagName.ToUpper
                            Case "TD", "TH"
                            Case Else
                                mycell = mycell.NextSibling
                                Continue Do
                        End Select
                        myvalue = Trim(mycell.InnerText & "")
                        myvalues(i, columncount, 0) = myvalue
                        ' rowspan and colspan default to 1 when missing or not numeric. Otherwise
                        ' Val gives the number, so "2" gives 2.
                        myrowspanstr = Trim(mycell.GetAttribute("rowspan") & "")
                        If myrowspanstr = "" Then
                            myrowspan = 1
                        ElseIf IsNumeric(myrowspanstr) Then
                            myrowspan = Val(myrowspanstr)
                        Else
                            myrowspan = 1
                        End If
                        myvalues(i, columncount, 2) = myrowspan
                        mycolspanstr = Trim(mycell.GetAttribute("colspan") & "")
                        If mycolspanstr = "" Then
                            mycolspan = 1
                        ElseIf IsNumeric(mycolspanstr) Then
                            mycolspan = Val(mycolspanstr)
                        Else
                            mycolspan = 1
                        End If
                        myvalues(i, columncount, 1) = mycolspan
                        ' Each real cell gets a new node named by its text; the placeholder slots
                        ' it spans reuse this node.
                        ttsource(i, columncount) = New TreeNode(myvalue)
                        ' A cell sets its column's header style only when it reaches the last
                        ' header level and covers one column. Example with 3 levels: a cell at
                        ' level 1 with rowspan 2 gives 1 + 2 >= 3 and qualifies, while one at
                        ' level 0 with rowspan 1 does not.
                        If i + myrowspan >= mytoplevels And mycolspan = 1 Then SetStyle(mycell, d1.Columns(columncount).HeaderCell.Style)

                        ' Level-0 cells become root nodes. A cell below becomes a child of the
                        ' node covering the same column on the level above; for a spanned column,
                        ' that is the shared node of the spanning cell.
                        If i = 0 Then
                            mvt.Nodes.Add(ttsource(i, columncount))
                        Else
                            ttsource(i - 1, columncount).Nodes.Add(ttsource(i, columncount))
                        End If
                        ' Colspan fills the following slots with the placeholder, the colspan
                        ' still left, the same rowspan and the same node. Example: colspan 3 at
                        ' column 2 writes 2 into column 3 and 1 into column 4, and the next cell
                        ' starts at column 5. A span past the last grid column raises an index
                        ' error that ends this level, keeping what was already placed.
                        For k = 1 To mycolspan - 1
                            columncount = columncount + 1
                            myvalues(i, columncount, 0) = "NOOK游平NO"
                            myvalues(i, columncount, 1) = mycolspan - k
                            myvalues(i, columncount, 2) = myrowspan
                            ttsource(i, columncount) = ttsource(i, columncount - 1)

                        Next
                        mycell = mycell.NextSibling
                        columncount = columncount + 1
                    Loop
                Catch ex As Exception
                End Try

            Next
        Catch ex As Exception

        End Try

        If Not IsNothing(mvt) Then
            ' mytree receives the finished tree and the grid, and SetDVGHeaderText is called only
            ' after every header level has been read.
            Dim myt As New mytree(mvt, d1)
            myt.SetDVGHeaderText()
        End If
        mytreeview = mvt
        Return mytitle
    End Function
    ''' <summary>
    ''' Returns True when mye is a TR or has one below it, setting R to the first TR found
    ''' depth-first in child order; R is left unchanged on False. HasTRTag prunes subtrees without a
    ''' TR before recursing. The recursive call reuses myc as its ByRef result, so on success myc
    ''' already is the TR.
    ''' </summary>
    Private Function FindFirstTR(ByVal mye As HtmlElement, ByRef R As HtmlElement) As Boolean
        Dim myc As HtmlElement = Nothing
        If mye.TagName.ToUpper = "TR" Then
            R = mye
            Return True
        End If
        If HasTRTag(mye) = False Then Return False
        Try
            myc = mye.FirstChild
            Do While Not myc Is Nothing
                If FindFirstTR(myc, myc) Then
                    R = myc
                    Return True
                End If
                myc = myc.NextSibling
            Loop
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' True when mye has at least one TR anywhere below it.
    ''' </summary>
    Private Function HasTRTag(ByVal mye As HtmlElement) As Boolean
        Dim r As HtmlElementCollection
        r = mye.GetElementsByTagName("TR")
        If r.Count <= 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    '处理自己写的style
    Private Sub ParamStyle(ByVal ss As String, ByRef myforecolor As Color, ByRef mybackcolor As Color,
                           ByRef myfontname As String, ByRef myfontsize As Single, ByRef myfontstyle As Integer, ByRef wordwrap As Boolean, ByVal mye As HtmlElement)
        ' Parses inline CSS text such as "color:red; font-weight:bold" into the not-set encoding,
        ' where ARGB 0 colours, an empty name, size 0 and style -1 stand for properties the text
        ' does not set. Wrap starts as True, and only a white-space value containing nowrap clears
        ' it.
        wordwrap = True
        myfontstyle = -1
        myfontsize = 0
        myforecolor = Color.FromArgb(0)
        mybackcolor = Color.FromArgb(0)
        Try
            If ss = "" Then
                myforecolor = Color.FromArgb(0)
                mybackcolor = Color.FromArgb(0)
                myfontname = ""
                Exit Sub
            End If
            Dim mysss() As String, mys As String = ""
            mysss = Split(ss, ";")
            If mysss.Length <= 0 Then
                myforecolor = Color.FromArgb(0)
                mybackcolor = Color.FromArgb(0)
                myfontname = ""
                Exit Sub
            End If

            ' Keys are matched case-insensitively on the part before the colon, and values are
            ' returned untrimmed. A value that itself holds a colon reads as empty.
            mys = GetValue(mysss, "COLOR")
            myforecolor = ConvertToColor(mys)
            mys = GetValue(mysss, "BACKGROUND-COLOR")
            mybackcolor = ConvertToColor(mys)
            myfontname = GetValue(mysss, "FONT-FAMILY")
            mys = Trim(GetValue(mysss, "font-size"))
            myfontsize = ConvertFontSize(mys)
            mys = GetValue(mysss, "font-weight")
            mys = Trim(mys)
            ' Font style builds a FontStyle flag value starting from -1: bold (or any TH) adds 1,
            ' italic 2, underline 4, line-through 8, and a final 1 is added only if something was
            ' set. Example: bold and italic give -1+1+2 = 2, then 3, which is Bold or Italic.
            ' Italic alone gives 1, then 2. With nothing set it stays -1.
            If mys.ToUpper = "BOLD" Then
                myfontstyle = myfontstyle + 1
            ElseIf mye.TagName.ToLower = "th" Then
                myfontstyle = myfontstyle + 1
            End If
            mys = GetValue(mysss, "font-style")
            mys = Trim(mys)
            If mys.ToUpper = "ITALIC" Then
                myfontstyle = myfontstyle + 2
            End If
            'text-decoration: none | underline | overline 下划线  | line-through 中划线 |
            mys = GetValue(mysss, "text-decoration")
            mys = Trim(mys)
            mys = "  " & mys
            mys = mys.ToLower
            If InStr(mys, "underline") > 0 Then
                myfontstyle = myfontstyle + 4
            End If
            If InStr(mys, "line-through") > 0 Then
                myfontstyle = myfontstyle + 8
            End If
            If myfontstyle <> -1 Then myfontstyle = myfontstyle + 1
            'white-space: normal | pre | nowrap
            mys = GetValue(mysss, "white-space")
            mys = Trim(mys)
            mys = "  " & mys
            If InStr(mys.ToLower, "nowrap") > 0 Then
                wordwrap = False
            Else
                wordwrap = True
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Returns the text after the colon of the first entry whose trimmed, upper-cased form starts
    ''' with name plus a colon. It returns "" when no entry matches or the matching entry has more
    ''' than one colon. Because the whole key is matched, "COLOR" does not pick up a
    ''' background-color entry.
    ''' </summary>
    Private Function GetValue(ByVal style() As String, ByVal name As String) As String
        Dim j As Integer, count As Integer, mysss() As String
        Try
            count = style.Length
            For j = 0 To count - 1
                If Trim(style(j).ToUpper).StartsWith(name.ToUpper & ":") Then
                    mysss = Split(style(j), ":")
                    If mysss.Length = 2 Then
                        Return mysss(1)
                    Else
                        Return ""
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Returns ARGB 0 for empty or unparsable input. Callers read this as not set; opaque black has
    ''' a nonzero ARGB, so it stays distinct.
    ''' </summary>
    Private Function ConvertToColor(ByVal ss As String) As Color
        If ss = "" Then Return Color.FromArgb(0)
        Try
            Return ColorTranslator.FromHtml(ss)
        Catch ex As Exception
            Return Color.FromArgb(0)
        End Try
    End Function
    '处理html格式的别名或者没有生命style标识，直接在元素内部定义的style
    Private Sub ParamStyle(ByVal mye As HtmlElement, ByRef myforecolor As Color, ByRef mybackcolor As Color, ByRef myfontname As String, ByRef myfontsize As Single, ByRef myfontstyle As Integer, ByRef wordwrap As Boolean)
        myforecolor = Color.FromArgb(0)
        mybackcolor = Color.FromArgb(0)
        myfontname = ""
        myfontstyle = -1
        myfontsize = 0
        wordwrap = True
        Dim r1 As HtmlElementCollection, mys As String = "", mytag As HtmlElement
        Dim myt As String = ""
        mys = ""
        Try
            mys = mye.TagName.ToLower
            mys = Trim(mys)
        Catch ex As Exception
        End Try
        If mys = "table" Then
            myt = "Table"
        ElseIf mys = "tr" Then
            myt = "Row"
        Else
        End If
        Try
            '背景色
            mys = mye.GetAttribute("bgcolor")
            mybackcolor = ConvertToColor(mys)
        Catch ex As Exception
        End Try
        '是否折行
        Try
            mys = Trim(mye.GetAttribute("nowrap"))
            If mys.ToLower = "nowrap" Then
                wordwrap = False
            Else
                wordwrap = True
            End If
        Catch ex As Exception
        End Try

        '所有是 b,i,u,strike 设为黑体
        If HasChildTag(mye, "b", myt) Then
            myfontstyle = myfontstyle + 1
        ElseIf mye.TagName.ToLower = "th" Then
            myfontstyle = myfontstyle + 1 '标题行默认黑体
        End If

        If HasChildTag(mye, "i", myt) Then
            myfontstyle = myfontstyle + 2
        End If
        If HasChildTag(mye, "u", myt) Then
            myfontstyle = myfontstyle + 4
        End If
        If HasChildTag(mye, "strike", myt) Then
            myfontstyle = myfontstyle + 8
        End If
        If myfontstyle <> -1 Then myfontstyle = myfontstyle + 1


        ' Only the first font descendant is checked. Walking up its parents, it counts only if mye
        ' is reached before a boundary element, using the same boundaries as HasChildTag; its
        ' color, face and size are then copied. Hitting a boundary ends the search, so a font
        ' inside a cell is not applied to the table or row.
        r1 = mye.GetElementsByTagName("font")
        '2011-03-17出现如果font的下一个tr中的td没有font，则会设置同一列的所有行，而不是一行
        If r1.Count <= 0 Then Exit Sub
        mytag = r1(0)
        Try
            Do While Not IsNothing(mytag)
                mytag = mytag.Parent
                If IsNothing(mytag) Then Exit Sub
                If myt = "Table" Then
                    If (mytag.TagName.ToLower = "td") Or (mytag.TagName.ToLower = "th") Or (mytag.TagName.ToLower = "tr") Or (mytag.TagName.ToLower = "thead") Then
                        Exit Sub
                    End If
                ElseIf myt = "Row" Then
                    If (mytag.TagName.ToLower = "td") Or (mytag.TagName.ToLower = "th") Then
                        Exit Sub
                    End If
                End If
                If mytag.Equals(mye) Then
                    mytag = r1(0)
                    Try
                        myforecolor = ConvertToColor(mytag.GetAttribute("color"))
                    Catch ex As Exception
                    End Try
                    Try
                        myfontname = Trim(mytag.GetAttribute("face"))
                    Catch ex As Exception
                    End Try
                    Try
                        mys = mytag.GetAttribute("size")
                        myfontsize = ConvertFontSize(mys)
                        Exit Sub
                    Catch ex As Exception
                        Exit Sub
                    End Try
                End If
            Loop
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' True when mye is reached from its first mytag descendant without passing a boundary: td, th,
    ''' tr or thead for "Table", td or th for "Row", and none for any other type. Later occurrences
    ''' of the tag are not looked at.
    ''' </summary>
    Private Function HasChildTag(ByVal mye As HtmlElement, ByVal mytag As String, ByVal mytype As String) As Boolean
        Dim r1 As HtmlElementCollection, mytag1 As HtmlElement
        r1 = mye.GetElementsByTagName(mytag)
        If r1.Count > 0 Then
            mytag1 = r1(0)
            Try
                Do While Not IsNothing(mytag1)
                    mytag1 = mytag1.Parent
                    If mytype = "Table" Then
                        If (mytag1.TagName.ToLower = "td") Or (mytag1.TagName.ToLower = "th") Or (mytag1.TagName.ToLower = "tr") Or (mytag1.TagName.ToLower = "thead") Then
                            Return False
                        End If
                    ElseIf mytype = "Row" Then
                        If (mytag1.TagName.ToLower = "td") Or (mytag1.TagName.ToLower = "th") Then
                            Return False
                        End If
                    End If

                    If mytag1.Equals(mye) Then
                        Return True
                    End If
                Loop
            Catch ex As Exception
                Return False
            End Try
        End If
        Return False
    End Function
    ''' <summary>
    ''' Maps HTML font sizes 1 to 7 and the CSS keyword sizes to points. Other text is read by Val
    ''' from its leading number, so "12px" gives 12. Empty text gives 0, meaning not set, and text
    ''' with no positive leading number gives 8.5.
    ''' </summary>
    Public Function ConvertFontSize(ByVal tt As String) As Single
        tt = Trim(tt)
        If tt = "" Then Return 0
        Select Case tt.ToUpper
            Case "1", "XX-SMALL"
                Return 7
            Case "2", "X-SMALL"
                Return 8.35
            Case "3", "SMALL"
                Return 9.85
            Case "4", "MEDIUM"
                Return 10.9
            Case "5", "LARGE"
                Return 13.75
            Case "6", "X-LARGE"
                Return 16.9
            Case "7", "XX-LARGE"
                Return 19.6
        End Select

        Dim myval As Single
        Try
            myval = Val(tt)
            If myval > 0 Then
                Return myval
            Else
                Return 8.5
            End If
        Catch ex As Exception
            Return 8.5
        End Try
    End Function
    ''' <summary>
    ''' Resolves each property in the order element, row, table default, and writes fore colour,
    ''' back colour, wrap mode and font into mystyle. The element's style text is used when present;
    ''' otherwise its attributes and tags are used. Wrap mode has no fallback and comes from the
    ''' element alone. The row fields must come from GetRowDefaultStyle for the same row before its
    ''' cells are styled.
    ''' </summary>
    Private Sub SetStyle(ByVal myelement As HtmlElement, ByRef mystyle As DataGridViewCellStyle)
        If myusestyle = False Then Exit Sub
        Dim mybackcolor As Color, myfontname As String = "", myfontsize As Single, myfontstyle As Integer = -1, myforecolor As Color, wordwrap As Boolean = True
        Try
            If Trim(myelement.Style & "") = "" Then
                ParamStyle(myelement, myforecolor, mybackcolor, myfontname, myfontsize, myfontstyle, wordwrap)
            Else
                ParamStyle(myelement.Style, myforecolor, mybackcolor, myfontname, myfontsize, myfontstyle, wordwrap, myelement)
            End If
            '最后用widows中记录的默认设定
            If myfontstyle < 0 Then
                If myrowfontstyle < 0 Then
                    myfontstyle = mydefaultfontstyle
                Else
                    myfontstyle = myrowfontstyle
                End If
            End If
            If myforecolor.ToArgb = 0 Then
                If myrowforecolor.ToArgb <> 0 Then
                    mystyle.ForeColor = myrowforecolor
                Else
                    mystyle.ForeColor = mydefaultforecolor
                End If
            Else
                mystyle.ForeColor = myforecolor
            End If
            If mybackcolor.ToArgb = 0 Then
                If myrowbackcolor.ToArgb <> 0 Then
                    mystyle.BackColor = myrowbackcolor
                Else
                    mystyle.BackColor = mydefaultbackcolor
                End If
            Else
                mystyle.BackColor = mybackcolor
            End If
            If wordwrap = False Then
                mystyle.WrapMode = DataGridViewTriState.False
            Else
                mystyle.WrapMode = DataGridViewTriState.True
            End If
            If Trim(myfontname) = "" Then
                If Trim(myrowfontname) = "" Then
                    myfontname = mydefaultfontname
                Else
                    myfontname = myrowfontname
                End If
            End If


            If myfontsize <= 0 Then
                If myrowfontsize <= 0 Then
                    myfontsize = mydefaultfontsize
                Else
                    myfontsize = myrowfontsize
                End If

            End If
            Try
                ' After the fallbacks, name and size normally hold at least the table defaults.
                ' The branches below handle an empty or non-positive value by taking mystyle's
                ' current font, or fixed values when it has none.
                If myfontname & "" = "" And myfontsize <= 0 Then
                    Exit Sub
                Else
                    If myfontsize <= 0 Then
                        If mystyle.Font Is Nothing Then
                            myfontsize = 10
                        Else
                            myfontsize = mystyle.Font.Size
                        End If
                    End If
                    If myfontname = "" Then
                        If mystyle.Font Is Nothing Then
                            myfontname = "宋体"
                        Else
                            myfontname = mystyle.Font.Name
                        End If
                    End If
                    mystyle.Font = SetFont(myfontname, myfontsize, myfontstyle)
                    Exit Sub
                End If
            Catch ex As Exception
                Exit Sub
            End Try

        Catch ex As Exception
        End Try

    End Sub
    '获取标头以及表格的默认值
    Private Sub GetTableDefaultStyle(ByVal myelement As HtmlElement)
        ' Copies only the properties the table element sets into the default fields and keeps the
        ' earlier values for the rest, including those left by a previously parsed table.
        If myusestyle = False Then Exit Sub
        Dim mybackcolor As Color, myfontname As String = "", myfontsize As Single, myforecolor As Color, wordwrap As Boolean = True
        ' Declared as FontStyle but passed to an Integer ByRef parameter, so -1 comes back and the
        ' check below keeps the previous default.
        Dim myfontstyle As FontStyle = FontStyle.Regular

        Try
            If (myelement.Style & "") = "" Then
                ParamStyle(myelement, myforecolor, mybackcolor, myfontname, myfontsize, myfontstyle, wordwrap)
            Else
                ParamStyle(myelement.Style, myforecolor, mybackcolor, myfontname, myfontsize, myfontstyle, wordwrap, myelement)
            End If

            '设置控件的默认值
            If myforecolor.ToArgb <> 0 Then
                mydefaultforecolor = myforecolor
            End If
            If mybackcolor.ToArgb <> 0 Then
                mydefaultbackcolor = mybackcolor
            End If
            If Trim(myfontname) <> "" Then
                mydefaultfontname = Trim(myfontname)
            End If
            If myfontsize > 0 Then
                mydefaultfontsize = myfontsize
            End If
            If myfontstyle >= 0 Then
                mydefaultfontstyle = myfontstyle
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Replaces every row field with what the row element sets, including the not-set markers. A
    ''' plain row therefore clears the previous row's values, and its cells fall back to the table
    ''' defaults.
    ''' </summary>
    Private Sub GetRowDefaultStyle(ByVal myelement As HtmlElement)
        If myusestyle = False Then Exit Sub
        Dim mybackcolor As Color, myfontname As String = "", myfontsize As Single, myfontstyle As FontStyle = FontStyle.Regular, myforecolor As Color, wordwrap As Boolean = True
        Try
            If (myelement.Style & "") = "" Then
                ParamStyle(myelement, myforecolor, mybackcolor, myfontname, myfontsize, myfontstyle, wordwrap)
            Else
                ParamStyle(myelement.Style, myforecolor, mybackcolor, myfontname, myfontsize, myfontstyle, wordwrap, myelement)
            End If


            '设置行的默认值  这里可以不用判断，因为下一行可能会用到这里的值
            '这里应该把值都存的，如果有这行就设置为存的上一行，如果没有，就设置为默认的，总的来说可以清空默认值，但不能清空上一行的值
            myrowforecolor = myforecolor
            myrowbackcolor = mybackcolor
            myrowfontname = Trim(myfontname)
            myrowfontsize = myfontsize
            myrowfontstyle = myfontstyle

        Catch ex As Exception
        End Try
    End Sub


End Class
