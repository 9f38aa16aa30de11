' Copies the visible columns of a DataGridView into a new Excel workbook through Office Interop,
' then either leaves Excel open for the user or saves the workbook to a given path. The overload
' that takes a TreeView builds a multi-row merged header from it through mytree. It falls back to
' the flat overload when the tree is missing or its column count differs from the grid's; the flat
' overload writes a single row of HeaderText. Both overloads put the visible columns in display
' order and write an optional title, the header, the formatted data rows, borders, autofit and an
' optional footer, inserting the Tableheader row last because the insert shifts every row below
' it. GetColChrByColIndex turns 1-based column numbers into the letters used in every range
' address, and on any exception both overloads quit Excel, show the error text in a message box
' and return False.
Imports Microsoft.Office.Interop
Public Module DGVtoExcel
    ''' <summary>
    ''' True表示成功，失败表示失败，如果失败，再调用JtExcel方法
    ''' </summary>
    ''' <param name="mydgv">被导出的数据明细网格控件，</param>
    ''' <param name="title">标题</param>
    ''' <param name="FileName">文件名称，如果忽略，直接打开，否则导出并不打开</param>
    ''' <remarks></remarks>
    Public Function DGVToExcel(ByVal mydgv As DataGridView, ByVal columnheadertree As treeview, Optional ByVal title As String = "", Optional ByVal FileName As String = "", Optional ByVal Tableheader As String = "", Optional ByVal TableFooter As String = "") As Boolean
        ' The three arrays together map export position to grid column: displayindex holds each
        ' column's DisplayIndex, orgdisplayindex holds its own index, and colsvisible holds the
        ' visible column indexes in display order.
        Dim colsvisible(), orgdisplayindex(), displayindex() As Integer
        If mydgv Is Nothing Then Return False
        ' Without a tree there is no multi-level header to build, so the flat overload does the
        ' whole export and its result is returned unchanged.
        If columnheadertree Is Nothing Then Return DGVToExcel(mydgv, title, FileName, Tableheader, TableFooter)
        '显示进度
        Dim frmProgress2 As New progress2
        ' The progress form stays on top while the sheet is built; every exit path, including the
        ' early returns and the Catch, closes and disposes it.
        With frmProgress2
            .TopMost = True
            .Visible = True
        End With
        ' Declared before the Try so the Catch can quit an Excel instance that was already started
        ' when the failure happened.
        Dim myExcel As Excel.Application = Nothing
        Try
            frmProgress2.Label1.Text = "正在做导出前的准备，请稍侯……"
            '变动开始：2008-1-5
            Application.DoEvents()
            ' levels is used as the number of header rows: the header loop writes one sheet row
            ' per level, and the border range later steps back by the same count.
            Dim tr As New mytree(columnheadertree, mydgv)
            Dim levels As Integer
            levels = tr.GetLeves()
            '检查树的总列数和datagridview的总列数是否一致
            If tr.GetColumns() <> mydgv.ColumnCount Then
                ' When the tree's column count and the grid's disagree, the tree header cannot be
                ' lined up with the columns. This form is therefore closed first, and the flat
                ' overload, which opens its own progress form, takes over.
                frmProgress2.Close()
                frmProgress2.Dispose()
                Return DGVToExcel(mydgv, title, FileName, Tableheader, TableFooter)
            End If
            ' Excel is started only after the fallback checks, so both fallback paths return
            ' before any Excel instance exists.
            myExcel = New Excel.Application

            myExcel.Visible = False

            Dim myBooks As Excel.Workbook = myExcel.Workbooks.Add
            Dim mySheets As Excel.Worksheet = myBooks.ActiveSheet
            Dim colCount As Integer = mydgv.ColumnCount
            Dim i, iRowIndex, iColumnIndex, j, k As Integer
            '二维数组，0表示原来的列索引，1表示显示的列索引
            ReDim orgdisplayindex(colCount - 1)
            ReDim displayindex(colCount - 1)
            j = 0
            '得到导出列的顺序
            For i = 0 To colCount - 1
                orgdisplayindex(i) = i
                displayindex(i) = mydgv.Columns(i).DisplayIndex
                If mydgv.Columns(i).Visible Then
                    j = j + 1
                End If
            Next
            '不存在可视的列，则停止
            If j <= 0 Then
                ' With no visible columns nothing is written: Excel is quit and True is returned
                ' as if the export had succeeded.
                myExcel.Quit()
                myExcel = Nothing
                myBooks = Nothing
                mySheets = Nothing

                frmProgress2.Close()
                frmProgress2.Dispose()
                Return True
            End If

            ' Sorting displayindex as keys reorders orgdisplayindex alongside it, leaving column
            ' indexes in on-screen order; for DisplayIndex values 2,0,1 on columns 0,1,2 the
            ' result is 1,2,0.
            Array.Sort(displayindex, orgdisplayindex)
            '导出的列长度
            ReDim colsvisible(j - 1)
            k = 0
            ' Walks the display-ordered indexes and keeps only the visible ones, so colsvisible(k)
            ' is the grid column shown at export position k; k ends equal to j.
            For i = 0 To colCount - 1
                If mydgv.Columns(orgdisplayindex(i)).Visible Then
                    colsvisible(k) = orgdisplayindex(i)
                    k = k + 1
                End If
            Next

            ' colchr is the letter of the last exported column (j = 5 gives "E"); it bounds the
            ' title, border, autofit, footer and table header ranges.
            Dim colchr As String = GetColChrByColIndex(j)

            ' With no title the header starts at row 1; otherwise row 1 holds the title merged
            ' across all exported columns, and the header starts at row 2.
            If title = "" Then
                iRowIndex = 1
            Else
                mySheets.Cells(1, 1) = title
                mySheets.Range("A1:" & colchr & "1").Merge()
                mySheets.Range("A1:" & colchr & "1").VerticalAlignment = Excel.Constants.xlCenter
                mySheets.Range("A1:" & colchr & "1").HorizontalAlignment = Excel.Constants.xlCenter
                mySheets.Range("A1:" & colchr & "1").Font.Name = "黑体"
                mySheets.Range("A1:" & colchr & "1").Font.Size = 18
                mySheets.Range("A1:" & colchr & "1").Font.Bold = True
                iRowIndex = 2
            End If

            Dim iRow, tempheigher, tempwidth As Integer
            Dim tempstr As String
            Dim lookatr As String
            ' iRowIndex already points at the first header row, so it advances only from the
            ' second level on; after the loop it points at the last header row.
            For iRow = 1 To levels
                If iRow <> 1 Then iRowIndex = iRowIndex + 1
                For iColumnIndex = 0 To j - 1
                    ' The tree is queried by grid column index, not by export position, while the
                    ' sheet column is the export position plus one.
                    tempstr = tr.GetNodeText(colsvisible(iColumnIndex), iRow)
                    tempheigher = tr.GetCellHeightLevels(colsvisible(iColumnIndex), iRow)
                    tempwidth = tr.GetCellWidthCols(colsvisible(iColumnIndex), iRow)
                    ' A zero height or width means nothing is written for this position at this
                    ' level and no merge starts here.
                    If tempheigher = 0 Or tempwidth = 0 Then
                        Continue For
                    End If
                    ' A cell spanning one row and one column is written and centered directly,
                    ' without a merge.
                    If tempwidth = 1 And tempheigher = 1 Then
                        mySheets.Cells(iRowIndex, iColumnIndex + 1) = tempstr
                        mySheets.Cells(iRowIndex, iColumnIndex + 1).VerticalAlignment = Excel.Constants.xlCenter
                        mySheets.Cells(iRowIndex, iColumnIndex + 1).HorizontalAlignment = Excel.Constants.xlCenter
                    Else
                        mySheets.Cells(iRowIndex, iColumnIndex + 1) = tempstr
                        ' The range runs from the current cell across tempwidth columns and down
                        ' tempheigher rows; at export position 2, sheet row 3, width 2 and height
                        ' 1 it is "C3:D3". The span counts sheet columns from this position, so it
                        ' relies on the spanned columns sitting next to each other in export
                        ' order.
                        lookatr = GetColChrByColIndex(iColumnIndex + 1) & iRowIndex & ":" & GetColChrByColIndex(iColumnIndex + 1 + tempwidth - 1) & CStr(iRowIndex + tempheigher - 1)
                        mySheets.Range(lookatr).Merge()
                        mySheets.Range(lookatr).VerticalAlignment = Excel.Constants.xlCenter
                        mySheets.Range(lookatr).HorizontalAlignment = Excel.Constants.xlCenter
                    End If
                Next
            Next
            '变动结束
            iRowIndex = iRowIndex + 1
            ' iRowIndex was moved one past the header, so data row iRow lands on sheet row
            ' iRowIndex + iRow.
            For iRow = 0 To mydgv.RowCount - 1
                ' The label shows the current record, the total and the completed fraction as a
                ' percentage; the DoEvents below lets the form repaint during the long loop.
                frmProgress2.Label1.Text = "正在导出第〖" & iRow + 1 & "〗条记录，共〖" & mydgv.RowCount & "〗条记录，已完成〖" & Format((iRow + 1) / mydgv.RowCount, "###.##%") & "〗"
                Application.DoEvents()
                For iColumnIndex = 0 To j - 1
                    ' TypeName gives the runtime class name, so only columns of exactly that class
                    ' get the placeholder text instead of their value.
                    If TypeName(mydgv.Columns(colsvisible(iColumnIndex))) = "DataGridViewImageColumn" Then
                        mySheets.Cells(iRowIndex + iRow, iColumnIndex + 1) = "暂不支持图片列导出"
                    Else
                        ' FormattedValue is the text the grid displays; concatenating it with ""
                        ' turns a Nothing value into an empty string, so the checks below always
                        ' see a string.
                        Dim cellValue As String = mydgv.Rows(iRow).Cells(colsvisible(iColumnIndex)).FormattedValue & ""
                        ' Purpose: 当列宽设置为足够小时,Excel自动将数字显示为科学计数法
                        ' Detail : 
                        '    出错原因：
                        '         编辑框输入数字，EXCEL以文本的方式存储，宽度小则以科学计数法显示
                        '    修改后：EXCEL中不识别1.2345678901E+11类型的数字，因此将该类型的数字以文本的方式输出
                        '    增加判断是否是数字的function
                        If IsNumeric(cellValue) Then
                            ' IsNumeric is checked first so CDbl cannot fail on plain text. Values
                            ' above 99999999999, such as the twelve-digit 123456789012, get the
                            ' text format before the value is written, so Excel keeps every digit.
                            If CDbl(cellValue) > 99999999999 Then
                                mySheets.Cells(iRowIndex + iRow, iColumnIndex + 1).NumberFormat = "@"
                            End If
                        End If
                        mySheets.Cells(iRowIndex + iRow, iColumnIndex + 1) = cellValue
                    End If
                    ' Only the horizontal part of the grid column's default alignment carries
                    ' over; NotSet leaves Excel's default, and the vertical part is replaced by
                    ' the centering below.
                    Select Case mydgv.Columns(colsvisible(iColumnIndex)).DefaultCellStyle.Alignment
                        Case DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.TopCenter
                            mySheets.Cells(iRowIndex + iRow, iColumnIndex + 1).HorizontalAlignment = Excel.Constants.xlCenter
                        Case DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.TopLeft
                            mySheets.Cells(iRowIndex + iRow, iColumnIndex + 1).HorizontalAlignment = Excel.Constants.xlLeft
                        Case DataGridViewContentAlignment.BottomRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.TopRight
                            mySheets.Cells(iRowIndex + iRow, iColumnIndex + 1).HorizontalAlignment = Excel.Constants.xlRight
                    End Select
                    mySheets.Cells(iRowIndex + iRow, iColumnIndex + 1).VerticalAlignment = Excel.Constants.xlCenter
                    ' Without a ValueType, the type-based formatting is skipped for this cell.
                    If mydgv.Columns(colsvisible(iColumnIndex)).ValueType Is Nothing Then Continue For
                    ' The first three letters of the upper-cased type name pick the branch: String
                    ' gives "STR", Int32 gives "INT" and Decimal gives "DEC". Only String columns
                    ' get the text format, and it is applied here after the value has been
                    ' written.
                    Select Case Left(mydgv.Columns(colsvisible(iColumnIndex)).ValueType.Name.ToUpper(), 3)
                        Case "STR"
                            mySheets.Cells(iRowIndex + iRow, iColumnIndex + 1).NumberFormat = "@"
                        Case "INT"

                        Case "DEC"

                    End Select
                Next
            Next
            '添加下框线
            lookatr = "A" & iRowIndex - levels & ":" & colchr & CStr(iRowIndex - levels - 1 + levels + mydgv.RowCount)
            ' The range starts at the first header row, iRowIndex - levels, and ends at the last
            ' data row; with a title, 3 levels and 10 data rows it spans rows 2 to 14. Every edge
            ' and inside line gets a thin continuous border.
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlEdgeBottom).Weight = Excel.XlBorderWeight.xlThin
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlContinuous
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlEdgeLeft).Weight = Excel.XlBorderWeight.xlThin
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlContinuous
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlEdgeRight).Weight = Excel.XlBorderWeight.xlThin
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlContinuous
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlEdgeTop).Weight = Excel.XlBorderWeight.xlThin
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Excel.XlLineStyle.xlContinuous
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = Excel.XlBorderWeight.xlThin
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle = Excel.XlLineStyle.xlContinuous
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = Excel.XlBorderWeight.xlThin
            ' Columns are autofitted across the exported width, then rows from 1 through the last
            ' data row.
            mySheets.Columns("A:" & colchr).EntireColumn.AutoFit()
            '一幅内容超过64K行，所以要如此转换为字符
            mySheets.Rows("1:" & CStr(mydgv.RowCount + iRowIndex - 1)).EntireRow.AutoFit()
            '判断页脚是否为空
            If TableFooter <> "" Then
                ' The footer goes on the row right after the last data row, just outside the
                ' bordered range, and is merged across all exported columns.
                mySheets.Cells(mydgv.RowCount + iRowIndex, 1) = TableFooter
                mySheets.Range("A" & (mydgv.RowCount + iRowIndex) & ":" & colchr & (mydgv.RowCount + iRowIndex)).Merge()
            End If
            '判断表头是否为空
            If Tableheader <> "" Then
                ' The table header is inserted last because xlShiftDown moves every existing row
                ' down by one; inserting it earlier would throw off every row number computed
                ' above. It sits below the title when there is one, otherwise at row 1.
                Dim rowdirection As Excel.XlInsertShiftDirection = Excel.XlInsertShiftDirection.xlShiftDown
                If title = "" Then
                    mySheets.Rows("1:1").Insert(Shift:=rowdirection)
                    mySheets.Cells(1, 1) = Tableheader
                    mySheets.Range("A1:" & colchr & "1").Merge()
                    mySheets.Range("A1:" & colchr & "1").VerticalAlignment = Excel.Constants.xlCenter
                    mySheets.Range("A1:" & colchr & "1").HorizontalAlignment = Excel.Constants.xlLeft
                    mySheets.Range("A1:" & colchr & "1").Font.Name = "宋体"
                    mySheets.Range("A1:" & colchr & "1").Font.Size = 11
                    mySheets.Range("A1:" & colchr & "1").Font.Bold = True
                Else
                    mySheets.Rows("2:2").Insert(Shift:=rowdirection)
                    mySheets.Cells(2, 1) = Tableheader
                    mySheets.Range("A2:" & colchr & "2").Merge()
                    mySheets.Range("A2:" & colchr & "2").VerticalAlignment = Excel.Constants.xlCenter
                    mySheets.Range("A2:" & colchr & "2").HorizontalAlignment = Excel.Constants.xlLeft
                    mySheets.Range("A2:" & colchr & "2").Font.Name = "宋体"
                    mySheets.Range("A2:" & colchr & "2").Font.Size = 11
                    mySheets.Range("A2:" & colchr & "2").Font.Bold = True
                End If
            End If
            '判断是否保存
            If Trim(FileName) = "" Then
                ' A blank or whitespace-only FileName leaves the workbook unsaved and simply shows
                ' Excel to the user.
                myExcel.Visible = True
            Else
                Try
                    ' Any existing file at the path is removed first; the workbook is then saved,
                    ' closed and Excel quit.
                    If My.Computer.FileSystem.FileExists(FileName) Then
                        My.Computer.FileSystem.DeleteFile(FileName)
                    End If
                    myBooks.SaveAs(FileName)
                    myBooks.Close()
                    myExcel.Quit()
                Catch ex As Exception
                    ' If deleting or saving fails, Excel is shown instead so the user still has
                    ' the workbook; this failure is not reported, and the function still returns
                    ' True.
                    myExcel.Visible = True
                End Try
            End If

            ' Only the local references are dropped here; when Excel was made visible, the Excel
            ' process stays open.
            myExcel = Nothing
            myBooks = Nothing
            mySheets = Nothing

            frmProgress2.Close()
            frmProgress2.Dispose()
            Return True
        Catch ex As Exception
            '变动结束
            If myExcel IsNot Nothing Then myExcel.Quit()
            ' The Catch also covers a failure in starting Excel, since that happens inside the
            ' Try; the error text is shown and False returned.
            frmProgress2.Close()
            frmProgress2.Dispose()
            MsgBox("导出Excel文件时失败，错误原因是：" & ex.Message & vbCrLf & "请关注作者的下一版本，http://downloads.example/　，或者联系作者解决：author@mail.example , QQ 10000001")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' True表示成功，失败表示失败，如果失败，再调用JtExcel方法，这种导出不带表头，带分隔符的表，如果要复杂点的表请使用上一个方法
    ''' </summary>
    ''' <param name="mydgv">被导出的数据明细网格控件</param>
    ''' <param name="title">表标题</param>
    ''' <param name="FileName">文件名称，如果不填为导出后直接打开，否则是打开固定文件</param>
    ''' <remarks></remarks>
    Public Function DGVToExcel(ByVal mydgv As DataGridView, Optional ByVal title As String = "", Optional ByVal FileName As String = "", Optional ByVal Tableheader As String = "", Optional ByVal TableFooter As String = "") As Boolean
        ' Same column-order arrays as in the tree overload: display-ordered indexes in
        ' orgdisplayindex, visible ones in colsvisible.
        Dim colsvisible(), orgdisplayindex(), displayindex() As Integer
        If mydgv Is Nothing Then Return False
        '显示进度
        Dim frmProgress2 As New progress2
        With frmProgress2
            .TopMost = True
            .Visible = True
        End With
        Dim myExcel As Excel.Application = Nothing
        Try
            ' Here Excel is started before any check, so the no-visible-column branch below has to
            ' quit it.
            myExcel = New Excel.Application
            frmProgress2.Label1.Text = "正在做导出前的准备，请稍侯……"
            Application.DoEvents()
            myExcel.Visible = False

            Dim myBooks As Excel.Workbook = myExcel.Workbooks.Add
            Dim mySheets As Excel.Worksheet = myBooks.ActiveSheet
            Dim colCount As Integer = mydgv.ColumnCount
            Dim i, iRowIndex, iColumnIndex, j, k As Integer
            '二维数组，0表示原来的列索引，1表示显示的列索引
            ReDim orgdisplayindex(colCount - 1)
            ReDim displayindex(colCount - 1)
            j = 0
            '得到导出列的顺序
            For i = 0 To colCount - 1
                orgdisplayindex(i) = i
                displayindex(i) = mydgv.Columns(i).DisplayIndex
                If mydgv.Columns(i).Visible Then
                    j = j + 1
                End If
            Next
            '不存在可视的列，则停止
            If j <= 0 Then

                myExcel.Quit()
                myExcel = Nothing
                myBooks = Nothing
                mySheets = Nothing

                frmProgress2.Close()
                frmProgress2.Dispose()
                Return True
            End If

            Array.Sort(displayindex, orgdisplayindex)
            '导出的列长度
            ReDim colsvisible(j - 1)
            k = 0
            For i = 0 To colCount - 1
                If mydgv.Columns(orgdisplayindex(i)).Visible Then
                    colsvisible(k) = orgdisplayindex(i)
                    k = k + 1
                End If
            Next

            ' From here the title, column ordering and letter calculation match the tree overload;
            ' only the header part differs.
            Dim colchr As String = GetColChrByColIndex(j)
            If title = "" Then
                iRowIndex = 1
            Else
                mySheets.Cells(1, 1) = title
                mySheets.Range("A1:" & colchr & "1").Merge()
                mySheets.Range("A1:" & colchr & "1").VerticalAlignment = Excel.Constants.xlCenter
                mySheets.Range("A1:" & colchr & "1").HorizontalAlignment = Excel.Constants.xlCenter
                mySheets.Range("A1:" & colchr & "1").Font.Name = "黑体"
                mySheets.Range("A1:" & colchr & "1").Font.Size = 18
                mySheets.Range("A1:" & colchr & "1").Font.Bold = True
                iRowIndex = 2
            End If
            ' A single header row holds each exported column's HeaderText, centered, on the row
            ' after the title or on row 1.
            For i = 0 To j - 1
                mySheets.Cells(iRowIndex, i + 1) = mydgv.Columns(colsvisible(i)).HeaderText
                mySheets.Cells(iRowIndex, i + 1).VerticalAlignment = Excel.Constants.xlCenter
                mySheets.Cells(iRowIndex, i + 1).HorizontalAlignment = Excel.Constants.xlCenter
            Next
            ' Data starts on the row right after the single header row.
            iRowIndex = iRowIndex + 1
            For iRow = 0 To mydgv.RowCount - 1
                frmProgress2.Label1.Text = "正在导出第〖" & iRow + 1 & "〗条记录，共〖" & mydgv.RowCount & "〗条记录，已完成〖" & Format((iRow + 1) / mydgv.RowCount, "###.##%") & "〗"
                Application.DoEvents()
                For iColumnIndex = 0 To j - 1
                    If TypeName(mydgv.Columns(colsvisible(iColumnIndex))) = "DataGridViewImageColumn" Then
                        mySheets.Cells(iRowIndex + iRow, iColumnIndex + 1) = "暂不支持图片列导出"
                    Else
                        Dim cellValue As String = mydgv.Rows(iRow).Cells(colsvisible(iColumnIndex)).FormattedValue & ""
                        ' Purpose: 当列宽设置为足够小时,Excel自动将数字显示为科学计数法
                        ' Detail : 
                        '    出错原因：
                        '         编辑框输入数字，EXCEL以文本的方式存储，宽度小则以科学计数法显示
                        '    修改后：EXCEL中不识别1.2345678901E+11类型的数字，因此将该类型的数字以文本的方式输出
                        '    增加判断是否是数字的function
                        If IsNumeric(cellValue) Then
                            If CDbl(cellValue) > 99999999999 Then
                                mySheets.Cells(iRowIndex + iRow, iColumnIndex + 1).NumberFormat = "@"
                            End If
                        End If
                        mySheets.Cells(iRowIndex + iRow, iColumnIndex + 1) = cellValue
                    End If
                    Select Case mydgv.Columns(colsvisible(iColumnIndex)).DefaultCellStyle.Alignment
                        Case DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.TopCenter
                            mySheets.Cells(iRowIndex + iRow, iColumnIndex + 1).HorizontalAlignment = Excel.Constants.xlCenter
                        Case DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.TopLeft
                            mySheets.Cells(iRowIndex + iRow, iColumnIndex + 1).HorizontalAlignment = Excel.Constants.xlLeft
                        Case DataGridViewContentAlignment.BottomRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.TopRight
                            mySheets.Cells(iRowIndex + iRow, iColumnIndex + 1).HorizontalAlignment = Excel.Constants.xlRight
                    End Select
                    mySheets.Cells(iRowIndex + iRow, iColumnIndex + 1).VerticalAlignment = Excel.Constants.xlCenter
                    If mydgv.Columns(colsvisible(iColumnIndex)).ValueType Is Nothing Then Continue For
                    Select Case Left(mydgv.Columns(colsvisible(iColumnIndex)).ValueType.Name.ToUpper(), 3)
                        Case "STR"
                            mySheets.Cells(iRowIndex + iRow, iColumnIndex + 1).NumberFormat = "@"
                        Case "INT"

                        Case "DEC"

                    End Select
                Next
            Next
            '添加下框线
            Dim lookatr As String = "A" & iRowIndex - 1 & ":" & colchr & CStr(iRowIndex - 1 + mydgv.RowCount)
            ' The border range starts at the header row, iRowIndex - 1, and ends at the last data
            ' row; with a title and 10 data rows it covers rows 2 to 12.
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlEdgeBottom).Weight = Excel.XlBorderWeight.xlThin
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlContinuous
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlEdgeLeft).Weight = Excel.XlBorderWeight.xlThin
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlContinuous
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlEdgeRight).Weight = Excel.XlBorderWeight.xlThin
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlContinuous
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlEdgeTop).Weight = Excel.XlBorderWeight.xlThin
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Excel.XlLineStyle.xlContinuous
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = Excel.XlBorderWeight.xlThin
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle = Excel.XlLineStyle.xlContinuous
            mySheets.Range(lookatr).Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = Excel.XlBorderWeight.xlThin
            mySheets.Columns("A:" & colchr).EntireColumn.AutoFit()
            '一幅内容超过64K行，所以要如此转换为字符
            mySheets.Rows("1:" & CStr(mydgv.RowCount + iRowIndex - 1)).EntireRow.AutoFit()
            '判断页脚是否为空
            If TableFooter <> "" Then
                ' As in the tree overload, the footer row lies just below the bordered range and
                ' is merged across the exported columns.
                mySheets.Cells(mydgv.RowCount + iRowIndex, 1) = TableFooter
                mySheets.Range("A" & (mydgv.RowCount + iRowIndex) & ":" & colchr & (mydgv.RowCount + iRowIndex)).Merge()
            End If
            '判断表头是否为空
            If Tableheader <> "" Then
                Dim rowdirection As Excel.XlInsertShiftDirection = Excel.XlInsertShiftDirection.xlShiftDown
                If title = "" Then
                    mySheets.Rows("1:1").Insert(Shift:=rowdirection)
                    mySheets.Cells(1, 1) = Tableheader
                    mySheets.Range("A1:" & colchr & "1").Merge()
                    mySheets.Range("A1:" & colchr & "1").VerticalAlignment = Excel.Constants.xlCenter
                    mySheets.Range("A1:" & colchr & "1").HorizontalAlignment = Excel.Constants.xlLeft
                    mySheets.Range("A1:" & colchr & "1").Font.Name = "宋体"
                    mySheets.Range("A1:" & colchr & "1").Font.Size = 11
                    mySheets.Range("A1:" & colchr & "1").Font.Bold = True
                Else
                    mySheets.Rows("2:2").Insert(Shift:=rowdirection)
                    mySheets.Cells(2, 1) = Tableheader
                    mySheets.Range("A2:" & colchr & "2").Merge()
                    mySheets.Range("A2:" & colchr & "2").VerticalAlignment = Excel.Constants.xlCenter
                    mySheets.Range("A2:" & colchr & "2").HorizontalAlignment = Excel.Constants.xlLeft
                    mySheets.Range("A2:" & colchr & "2").Font.Name = "宋体"
                    mySheets.Range("A2:" & colchr & "2").Font.Size = 11
                    mySheets.Range("A2:" & colchr & "2").Font.Bold = True
                End If
            End If
            '判断是否保存
            If Trim(FileName) = "" Then
                myExcel.Visible = True
            Else
                Try
                    If My.Computer.FileSystem.FileExists(FileName) Then
                        My.Computer.FileSystem.DeleteFile(FileName)
                    End If
                    ' Mirrors the tree overload: delete any existing file, SaveAs, close and quit;
                    ' a failure here only makes Excel visible.
                    myBooks.SaveAs(FileName)
                    myBooks.Close()
                    myExcel.Quit()
                Catch ex As Exception
                    myExcel.Visible = True
                End Try
            End If

            myExcel = Nothing
            myBooks = Nothing
            mySheets = Nothing

            frmProgress2.Close()
            frmProgress2.Dispose()
            Return True
        Catch ex As Exception
            ' Quit is called only when Excel was created; creation is the first step in the Try,
            ' so a failure in starting it leaves myExcel as Nothing.
            If myExcel IsNot Nothing Then myExcel.Quit()
            frmProgress2.Close()
            frmProgress2.Dispose()
            MsgBox("导出Excel文件时失败，错误原因是：" & ex.Message & vbCrLf & "请关注作者的下一版本，http://downloads.example/　，或者联系作者解决：author@webmail.example")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' 和函数GetExcelColumName相同，如果30列！=GetExcelColumName(30),只所以这么高
    ''' 效，是因为不需要函数法，以免递归调用或循环调用时，浪费性能
    ''' </summary>
    ''' <param name="colindex">列索引，从1开始</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetColChrByColIndex(ByVal colindex As Integer) As String
        ' Columns 1 to 26 map straight onto the letters A to Z by character code, so 3 gives "C".
        If colindex <= 26 Then
            Return Chr(65 + colindex - 1)
        End If
        ' Beyond 26 the index is split into a last letter taken from the remainder and a first
        ' letter taken from the quotient; 28 gives quotient 1 and remainder 2, which makes "AB".
        Dim colorder As Integer = colindex Mod 26
        Dim colTensOrder As Integer = colindex \ 26
        ' A remainder of zero means the last letter is Z and the quotient is one too high; 52
        ' gives quotient 2, so the first letter is "A" and the result is "AZ".
        If colorder = 0 Then
            Return Chr(65 + colTensOrder - 2) & "Z"
        End If
        Return Chr(65 + (colTensOrder - 1)) & Chr(65 + (colorder - 1))
    End Function
End Module
