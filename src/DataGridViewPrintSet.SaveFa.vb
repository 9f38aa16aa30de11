' Saves the print-setup form's current choices to a scheme file, and keeps the form's preview
' controls in step with the grid being printed. Button24_Click asks for a path, deletes any
' existing file, then calls GetAlign and SaveFa. SaveFa writes one section after another of
' key/value pairs through WriteINI, reading preview labels, option controls and dgvtoprint's
' styles. Each colour and font handler opens its dialog on the current value and, on OK, updates
' both a shared field or grid style and the labels that SaveFa later reads. The move buttons
' reorder C1's items together with the grid's DisplayIndex, and SaveFa follows C1's order to write
' one section per column.
Partial Public Class DataGridViewPrintSet
    Inherits System.Windows.Forms.Form
#Region "SaveFa"

    ''' <summary>
    ''' Writes settings as section/key/value triples into myfile. The page, watermark, layout,
    ''' title, header, footer and side-text sections are always written; the grid defaults, grouping
    ''' and per-column sections are written only when issaveDGVsetting is True. A key ending in a
    ''' bracketed range such as [0-1] holds a flag or index within that range.
    ''' </summary>
    Private Sub SaveFa(ByVal myfile As String, ByVal issaveDGVsetting As Boolean)

        '打印设置
        Dim myTitleName As String
        myTitleName = "页面设置"
        ' Runs before paperkind and papername are read below, so whatever it sets on them is what
        ' the file records.
        ParaPaperType()
        ' The new-page and create-scheme flags are always saved as 0, whatever the form shows.
        WriteINI(myTitleName, "新页[0-1]", "0", myfile)
        WriteINI(myTitleName, "创建方案[0-1]", "0", myfile)
        WriteINI(myTitleName, "纸张", CStr(CInt(Me.paperkind)), myfile)

        ' Both branches look the paper up the same way and differ only in where the saved name
        ' comes from: papername itself when paperkind is zero or negative, otherwise the returned
        ' PaperSize's PaperName. When no paper is found, the name is empty and both sizes are 0.
        Dim mypaper As System.Drawing.Printing.PaperSize
        If Me.paperkind <= 0 Then
            mypaper = definepaper.GetPrintForm(Me.currentprintname, Me.papername)
            If Not mypaper Is Nothing Then
                WriteINI(myTitleName, "纸张名称", Me.papername, myfile)
                ' PaperSize reports hundredths of an inch, so multiplying by 2.54 and dividing by
                ' 10 gives millimetres; for example, a width of 827 becomes 827 × 2.54 / 10 =
                ' 210.058.
                WriteINI(myTitleName, "纸张宽度", mypaper.Width * 2.54 / 10, myfile)
                WriteINI(myTitleName, "纸张高度", mypaper.Height * 2.54 / 10, myfile)
            Else
                WriteINI(myTitleName, "纸张名称", "", myfile)
                WriteINI(myTitleName, "纸张宽度", "0", myfile)
                WriteINI(myTitleName, "纸张高度", "0", myfile)
            End If
        Else
            mypaper = definepaper.GetPrintForm(Me.currentprintname, Me.papername)
            If Not mypaper Is Nothing Then
                WriteINI(myTitleName, "纸张名称", mypaper.PaperName, myfile)
                WriteINI(myTitleName, "纸张宽度", mypaper.Width * 2.54 / 10, myfile)
                WriteINI(myTitleName, "纸张高度", mypaper.Height * 2.54 / 10, myfile)
            Else
                WriteINI(myTitleName, "纸张名称", "", myfile)
                WriteINI(myTitleName, "纸张宽度", "0", myfile)
                WriteINI(myTitleName, "纸张高度", "0", myfile)
            End If
        End If
        ' Orientation and margins are stored as the raw text of their controls, with no parsing or
        ' range check here.
        WriteINI(myTitleName, "方向", fx.Text, myfile)
        WriteINI(myTitleName, "上边距", Me.pagemargint.Text, myfile)
        WriteINI(myTitleName, "下边距", Me.pagemarginb.Text, myfile)
        WriteINI(myTitleName, "左边距", Me.pagemarginl.Text, myfile)
        WriteINI(myTitleName, "右边距", Me.pagemarginr.Text, myfile)

        '水印
        myTitleName = "水印设置"
        WriteINI(myTitleName, "内容", Me.sytext.Text, myfile)
        WriteINI(myTitleName, "方向", Me.syfx.Text, myfile)
        ' Numeric control values go straight to WriteINI, unlike the checkbox flags below, which
        ' are first turned into the strings 1 and 0.
        WriteINI(myTitleName, "透明度", Me.sytm.Value, myfile)
        WriteINI(myTitleName, "前景颜色", ConvertColorToString(Me.sytext.ForeColor), myfile)
        WriteINI(myTitleName, "字体", ConvertFontToString(Me.sytext.Font), myfile)

        '表格打印格式设置
        myTitleName = "表格打印格式"
        WriteINI(myTitleName, "表格打印样式[1-4]", Me.printtype, myfile)
        WriteINI(myTitleName, "表格对齐", Me.dq.Text, myfile)
        WriteINI(myTitleName, "表格边框", Me.bk.Text, myfile)
        ' Each checkbox is stored as 1 when checked and 0 otherwise, matching the [0-1] in the
        ' key.
        WriteINI(myTitleName, "适合纸张宽度[0-1]", IIf(Me.kd.Checked = True, "1", "0"), myfile)
        WriteINI(myTitleName, "自动调整行高[0-1]", IIf(Me.gd.Checked = True, "1", "0"), myfile)
        WriteINI(myTitleName, "最小字号", Me.minsize.Text, myfile)
        WriteINI(myTitleName, "标题行重复打印[0-1]", IIf(Me.bt.Checked = True, "1", "0"), myfile)
        WriteINI(myTitleName, "打印表格背景颜色[0-1]", IIf(Me.bj.Checked = True, "1", "0"), myfile)
        WriteINI(myTitleName, "自动调整行高与列宽[0-1]", IIf(Me.gsf.Checked = True, "1", "0"), myfile)
        WriteINI(myTitleName, "工资条间距", Me.gzjj.Value, myfile)
        WriteINI(myTitleName, "工资条打印零值[0-1]", IIf(Me.lz.Checked = True, "1", "0"), myfile)
        WriteINI(myTitleName, "多栏打印的栏数", Me.ls.Text, myfile)
        WriteINI(myTitleName, "多栏打印的栏间距", Me.ljj.Text, myfile)
        WriteINI(myTitleName, "多栏打印最后一页风格[0-1]", IIf(Me.zh.Checked = True, "1", "0"), myfile)
        WriteINI(myTitleName, "跨页打印的固定列数", Me.columns.Text, myfile)
        ' The grid line colour is read from dgvtoprint itself, which Button23_Click updates.
        WriteINI(myTitleName, "表格线颜色", ConvertColorToString(Me.dgvtoprint.GridColor), myfile)

        '主标题设置
        myTitleName = "打印标题设置"
        WriteINI(myTitleName, "主标题", Me.maintitle.Text, myfile)
        WriteINI(myTitleName, "主标题字体", ConvertFontToString(Me.maintitle.Font), myfile)
        WriteINI(myTitleName, "主标题前景颜色", ConvertColorToString(Me.maintitle.ForeColor), myfile)
        ' SelectedIndex is -1 when nothing is chosen, which falls outside the [0-6] range named in
        ' the key.
        WriteINI(myTitleName, "主标题文字风格[0-6]", Me.zys.SelectedIndex, myfile)
        WriteINI(myTitleName, "辅标题", Me.subtitle.Text, myfile)
        WriteINI(myTitleName, "辅标题字体", ConvertFontToString(Me.subtitle.Font), myfile)
        WriteINI(myTitleName, "辅标题文字风格[0-6]", Me.fys.SelectedIndex, myfile)
        WriteINI(myTitleName, "标题特效时的深度", Me.myshapedepth, myfile)

        '表格页眉设置
        myTitleName = "表格页眉"
        WriteINI(myTitleName, "左边", Me.tablel.Text, myfile)
        ' Alignment fields are stored as their integer value, following the 0 to 2 codes listed in
        ' the region at the end of the class.
        WriteINI(myTitleName, "左边对齐[0-2]", CStr(CInt(Me.myTableTopLeftTitleAlign)), myfile)
        WriteINI(myTitleName, "中间", Me.tablem.Text, myfile)
        WriteINI(myTitleName, "中间对齐[0-2]", CStr(CInt(Me.myTableTopMiddleTitleAlign)), myfile)
        WriteINI(myTitleName, "右边", Me.tabler.Text, myfile)
        WriteINI(myTitleName, "右边对齐[0-2]", CStr(CInt(Me.myTableTopRightTitleAlign)), myfile)
        ' Only tablel's font is saved for the whole header row; Button5_Click gives tablel, tablem
        ' and tabler the same font, so one value covers all three.
        WriteINI(myTitleName, "字体", ConvertFontToString(Me.tablel.Font), myfile)
        WriteINI(myTitleName, "打印页眉横线[0-1]", IIf(Me.drawheader.Checked = True, "1", "0"), myfile)

        '表格页脚设置
        myTitleName = "表格页脚"
        WriteINI(myTitleName, "左边", Me.tableleft.Text, myfile)
        WriteINI(myTitleName, "左边对齐[0-2]", CStr(CInt(Me.myTableBottomLeftTitleAlign)), myfile)
        WriteINI(myTitleName, "中间", Me.tablemiddle.Text, myfile)
        WriteINI(myTitleName, "中间对齐[0-2]", CStr(CInt(Me.myTableBottomMiddleTitleAlign)), myfile)
        WriteINI(myTitleName, "右边", Me.tableright.Text, myfile)
        WriteINI(myTitleName, "右边对齐[0-2]", CStr(CInt(Me.myTableBottomRightTitleAlign)), myfile)
        ' As with the header, tableleft's font stands for all three footer labels, which
        ' Button6_Click keeps identical.
        WriteINI(myTitleName, "字体", ConvertFontToString(Me.tableleft.Font), myfile)
        WriteINI(myTitleName, "打印页脚横线[0-1]", IIf(Me.drawfooter.Checked = True, "1", "0"), myfile)

        '页面页眉设置
        myTitleName = "页面页眉"
        WriteINI(myTitleName, "左边", Me.pagel.Text, myfile)
        WriteINI(myTitleName, "中间", Me.pagem.Text, myfile)
        WriteINI(myTitleName, "右边", Me.pager.Text, myfile)
        ' pagel's font and colour represent all three page-header labels, which Button8_Click and
        ' Button21_Click set together.
        WriteINI(myTitleName, "字体", ConvertFontToString(Me.pagel.Font), myfile)
        WriteINI(myTitleName, "前景颜色", ConvertColorToString(Me.pagel.ForeColor), myfile)

        '页面页脚设置
        myTitleName = "页面页脚"
        WriteINI(myTitleName, "左边", Me.pageleft.Text, myfile)
        WriteINI(myTitleName, "中间", Me.pagemiddle.Text, myfile)
        WriteINI(myTitleName, "右边", Me.pageright.Text, myfile)
        ' pageleft's font and colour represent the three page-footer labels, which Button7_Click
        ' and Button20_Click set together.
        WriteINI(myTitleName, "字体", ConvertFontToString(Me.pageleft.Font), myfile)
        WriteINI(myTitleName, "前景颜色", ConvertColorToString(Me.pageleft.ForeColor), myfile)

        '页面右边设置
        myTitleName = "页面右边"
        WriteINI(myTitleName, "上边", Me.rightt.Text, myfile)
        WriteINI(myTitleName, "中间", Me.rightm.Text, myfile)
        WriteINI(myTitleName, "下边", Me.rightb.Text, myfile)
        WriteINI(myTitleName, "字体", ConvertFontToString(Me.rightt.Font), myfile)
        WriteINI(myTitleName, "前景颜色", ConvertColorToString(Me.rightt.ForeColor), myfile)

        ' Stops here unless the grid's own settings are wanted. Button24_Click passes CheckBox1's
        ' state, so an unchecked box leaves the grid defaults, grouping and column sections out of
        ' the file.
        If issaveDGVsetting = False Then Exit Sub

        '默认表格设置
        myTitleName = "表格默认设置"
        ' These fonts and colours come from the preview labels headerfont and fontshow, not from
        ' dgvtoprint's styles; Button14 to Button17 set both on every change, so the label is what
        ' reaches the file.
        WriteINI(myTitleName, "标题字段名默认字体", ConvertFontToString(Me.headerfont.Font), myfile)
        WriteINI(myTitleName, "标题字段名认前景颜色", ConvertColorToString(Me.headerfont.ForeColor), myfile)
        WriteINI(myTitleName, "标题字段名默认背景颜色", ConvertColorToString(Me.headerfont.BackColor), myfile)

        WriteINI(myTitleName, "单元格默认字体", ConvertFontToString(Me.fontshow.Font), myfile)
        WriteINI(myTitleName, "单元格默认前景颜色", ConvertColorToString(Me.fontshow.ForeColor), myfile)
        WriteINI(myTitleName, "单元格默认背景颜色", ConvertColorToString(Me.fontshow.BackColor), myfile)
        ' Records dgvtoprint's total column count, while the per-column sections further down are
        ' driven by C1's items.
        WriteINI(myTitleName, "表格总列数", Me.dgvtoprint.ColumnCount, myfile)

        WriteINI(myTitleName, "奇数行默认前景颜色", ConvertColorToString(Me.dgvtoprint.AlternatingRowsDefaultCellStyle.ForeColor), myfile)
        WriteINI(myTitleName, "奇数行默认背景颜色", ConvertColorToString(Me.dgvtoprint.AlternatingRowsDefaultCellStyle.BackColor), myfile)

        '汇总排序设置
        myTitleName = "分组汇总排序设置"
        ' Called before myhzcolumns is read, so the summary-column value written next is whatever
        ' it leaves in that field.
        GethzColumns()
        WriteINI(myTitleName, "要汇总的列", Me.myhzcolumns, myfile)
        WriteINI(myTitleName, "汇总行字体", ConvertFontToString(Me.hzfontshow.Font), myfile)
        WriteINI(myTitleName, "汇总行前景颜色", ConvertColorToString(Me.hzfontshow.ForeColor), myfile)
        WriteINI(myTitleName, "汇总行背景颜色", ConvertColorToString(Me.hzfontshow.BackColor), myfile)
        WriteINI(myTitleName, "汇总行数字对齐方式[0-2]", CStr(CInt(Me.mySumNumberAlign)), myfile)

        Dim mycolumn As String
        Dim mygroupcolumn As String
        ' Concatenating with an empty string turns a missing selection (Nothing) into an empty
        ' string before GetItemName receives it.
        mycolumn = GetItemName((Me.sortcolumn.SelectedItem & ""))
        mygroupcolumn = GetItemName((Me.groupcolumn.SelectedItem & ""))
        WriteINI(myTitleName, "要排序的列", mycolumn, myfile)
        WriteINI(myTitleName, "升序排序", IIf(Me.sorta.Checked = True, "1", "0"), myfile)
        WriteINI(myTitleName, "要分组列", mygroupcolumn, myfile)
        WriteINI(myTitleName, "每组换新页打印", IIf(Me.groupnewpage.Checked = True, "1", "0"), myfile)
        WriteINI(myTitleName, "第一列前添加行号", IIf(Me.addrowid.Checked = True, "1", "0"), myfile)
        WriteINI(myTitleName, "每组行号重新编号", IIf(Me.addrownew.Checked = True, "1", "0"), myfile)

        '保存每列
        Dim j As Integer
        Dim mystring As String
        Dim data As String
        Dim myt As String
        myt = ""
        ' Writes one section per item of C1, named by its 1-based position: the first item goes to
        ' 第1列 and the fifth to 第5列. The file therefore follows C1's order, which Button18 and
        ' Button19 change.
        For j = 0 To Me.C1.Items.Count - 1
            myTitleName = "第" & j + 1 & "列"
            data = CStr(Me.C1.Items(j))
            ' The grid column is found by the name GetItemName derives from the item text, while
            ' the full item text is saved separately as the display text.
            mystring = GetItemName(data)
            WriteINI(myTitleName, "名称", mystring, myfile)
            WriteINI(myTitleName, "显示的文本", data, myfile)
            WriteINI(myTitleName, "是否打印[0-1]", If(Me.C1.GetItemChecked(j) = True, "1", "0"), myfile)
            WriteINI(myTitleName, "默认字体", ConvertFontToString(Me.dgvtoprint.Columns(mystring).DefaultCellStyle.Font), myfile)
            WriteINI(myTitleName, "默认前景色", ConvertColorToString(Me.dgvtoprint.Columns(mystring).DefaultCellStyle.ForeColor), myfile)
            WriteINI(myTitleName, "默认背景色", ConvertColorToString(Me.dgvtoprint.Columns(mystring).DefaultCellStyle.BackColor), myfile)
            ' Only the horizontal part of the alignment is kept, so TopRight, MiddleRight and
            ' BottomRight all save as 右对齐. Every named value of the enum is listed here, so myt is
            ' reassigned for each column rather than carried over from the previous one.
            Select Case dgvtoprint.Columns(mystring).DefaultCellStyle.Alignment
                Case DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.TopCenter
                    myt = "居中对齐"
                Case DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.TopLeft
                    myt = "左对齐"
                Case DataGridViewContentAlignment.NotSet
                    myt = "未设置"
                Case DataGridViewContentAlignment.BottomRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.TopRight
                    myt = "右对齐"
            End Select
            WriteINI(myTitleName, "文本对齐方式", myt, myfile)
            ' These three strings are the same ones ml_SelectedIndexChanged compares against, so
            ' the words written here are the words that handler accepts.
            Select Case dgvtoprint.Columns(mystring).DefaultCellStyle.WrapMode
                Case DataGridViewTriState.NotSet
                    myt = "未设置"
                Case DataGridViewTriState.True
                    myt = "允许"
                Case DataGridViewTriState.False
                    myt = "不允许"
            End Select
            WriteINI(myTitleName, "文本允许换行", myt, myfile)
            ' The column's width is passed through ConvFromDisplayToMM and stored as text under
            ' the millimetre key.
            myt = CStr(ConvFromDisplayToMM(dgvtoprint.Columns(mystring).Width))
            WriteINI(myTitleName, "列宽(毫米)", myt, myfile)

        Next
    End Sub
#End Region

#Region "单列设置中的"
    ''' <summary>
    ''' Applies the chosen wrap mode to the column named by curitem; text that matches none of the
    ''' three cases leaves the column unchanged.
    ''' </summary>
    Private Sub ml_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ml.SelectedIndexChanged

        ' curitem is empty when no column is selected, and this guard stops the lookup by name
        ' from running without a column name.
        If curitem = "" Then Exit Sub
        Select Case Me.ml.Text
            Case "未设置"
                dgvtoprint.Columns(curitem).DefaultCellStyle.WrapMode = DataGridViewTriState.NotSet
            Case "允许"
                dgvtoprint.Columns(curitem).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Case "不允许"
                dgvtoprint.Columns(curitem).DefaultCellStyle.WrapMode = DataGridViewTriState.False
        End Select
    End Sub
    ''' <summary>
    ''' The dialog opens on the column's current colour, so Cancel leaves both the column and the
    ''' columnfont preview untouched.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        If curitem = "" Then Exit Sub
        ColorDialog1.Color = dgvtoprint.Columns(curitem).DefaultCellStyle.ForeColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            Me.dgvtoprint.Columns(curitem).DefaultCellStyle.ForeColor = ColorDialog1.Color
            Me.columnfont.ForeColor = ColorDialog1.Color
        End If
    End Sub
    ''' <summary>
    ''' Follows the same pattern as Button12_Click, but for the column's background colour.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        If curitem = "" Then Exit Sub
        ColorDialog1.Color = dgvtoprint.Columns(curitem).DefaultCellStyle.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            Me.dgvtoprint.Columns(curitem).DefaultCellStyle.BackColor = ColorDialog1.Color
            Me.columnfont.BackColor = ColorDialog1.Color
        End If
    End Sub


#End Region

#Region "颜色设置"

    ''' <summary>
    ''' Sets the header text colour on the grid's column-header style and on the headerfont label
    ''' together, so SaveFa, which reads the label, saves what the grid shows.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        ColorDialog1.Color = dgvtoprint.ColumnHeadersDefaultCellStyle.ForeColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            Me.dgvtoprint.ColumnHeadersDefaultCellStyle.ForeColor = ColorDialog1.Color
            Me.headerfont.ForeColor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' Sets the header background colour, mirrored into headerfont.BackColor for the same reason.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ColorDialog1.Color = dgvtoprint.ColumnHeadersDefaultCellStyle.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            Me.dgvtoprint.ColumnHeadersDefaultCellStyle.BackColor = ColorDialog1.Color
            Me.headerfont.BackColor = ColorDialog1.Color
        End If
    End Sub
    ''' <summary>
    ''' Sets the default cell text colour, mirrored into fontshow, which SaveFa reads for the cell
    ''' defaults.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        ColorDialog1.Color = dgvtoprint.DefaultCellStyle.ForeColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            Me.dgvtoprint.DefaultCellStyle.ForeColor = ColorDialog1.Color
            Me.fontshow.ForeColor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' Sets the default cell background colour, likewise kept in fontshow.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        ColorDialog1.Color = dgvtoprint.DefaultCellStyle.BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            Me.dgvtoprint.DefaultCellStyle.BackColor = ColorDialog1.Color
            Me.fontshow.BackColor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected column up one place in both C1 and the grid. For example, with the
    ''' selection at index 2, the items at 1 and 2 trade text and checked state, the two grid
    ''' columns trade DisplayIndex, and the selection moves to 1.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        Dim mytext As String

        If curitem = "" Then Exit Sub
        If Me.C1.SelectedIndex < 0 Then Exit Sub
        ' Index 0 has nothing above it, so the user is told and nothing changes.
        If Me.C1.SelectedIndex = 0 Then
            MsgBox("该列已经是第一列了，不能再上移了")
            Exit Sub
        End If

        ' The column name is copied before C1 is edited, so the grid lookups below use the column
        ' that was selected at the start.
        mytext = curitem

        Dim c1c As Boolean
        Dim c1text As String
        Dim c11c As Boolean
        Dim c11 As String
        ' The text and checked state of both items are captured before either is overwritten,
        ' because each write below replaces a value the other half of the swap still needs.
        c1c = Me.C1.GetItemChecked(Me.C1.SelectedIndex)
        c1text = CStr(Me.C1.SelectedItem)

        Dim j As Integer
        j = C1.SelectedIndex

        Dim k As String
        k = CStr(Me.C1.Items(j - 1))
        c11c = Me.C1.GetItemChecked(j - 1)
        ' c11 is the grid column name of the item above, used below to find that column's
        ' DisplayIndex.
        c11 = GetItemName(k)

        Me.C1.Items(j - 1) = c1text
        Me.C1.SetItemChecked(j - 1, c1c)
        Me.C1.Items(j) = k
        Me.C1.SetItemChecked(j, c11c)
        '改表格里的显示顺序
        Dim mydisplayindex As Integer
        ' The moving column's DisplayIndex is saved first because assigning a DisplayIndex makes
        ' the DataGridView renumber the other columns; the saved value is then given to the
        ' neighbour to complete the swap.
        mydisplayindex = Me.dgvtoprint.Columns(mytext).DisplayIndex
        SetDisplayIndex(Me.dgvtoprint.Columns(mytext), Me.dgvtoprint.Columns(c11).DisplayIndex)
        Me.dgvtoprint.Columns(c11).DisplayIndex = mydisplayindex
        ' Re-selecting the item at its new position keeps the moved item selected, ready for
        ' another click.
        Me.C1.SelectedIndex = j - 1
    End Sub

    ''' <summary>
    ''' Moves the selected column down one place, mirroring Button18_Click; the last index has
    ''' nothing below it and is refused with a message.
    ''' </summary>
    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        Dim mytext As String
        If curitem = "" Then Exit Sub
        If Me.C1.SelectedIndex < 0 Then Exit Sub
        If Me.C1.SelectedIndex = Me.C1.Items.Count - 1 Then
            MsgBox("该列已经是最后一列了，不能再下移了")
            Exit Sub
        End If
        mytext = curitem

        Dim c1c As Boolean
        Dim c1text As String
        Dim c11c As Boolean
        Dim c11 As String
        c1c = Me.C1.GetItemChecked(Me.C1.SelectedIndex)
        c1text = CStr(Me.C1.SelectedItem)

        Dim j As Integer
        j = Me.C1.SelectedIndex

        Dim k As String
        k = CStr(Me.C1.Items(j + 1))
        c11c = Me.C1.GetItemChecked(j + 1)
        c11 = GetItemName(k)
        Me.C1.Items(j + 1) = c1text
        Me.C1.SetItemChecked(j + 1, c1c)
        Me.C1.Items(j) = k
        Me.C1.SetItemChecked(j, c11c)

        '改表格里的显示顺序
        Dim mydisplayindex As Integer
        mydisplayindex = Me.dgvtoprint.Columns(mytext).DisplayIndex
        ' As in the upward move, the old DisplayIndex is kept in mydisplayindex before
        ' SetDisplayIndex runs, so the neighbour can take it afterwards.
        SetDisplayIndex(Me.dgvtoprint.Columns(mytext), Me.dgvtoprint.Columns(c11).DisplayIndex)
        Me.dgvtoprint.Columns(c11).DisplayIndex = mydisplayindex
        Me.C1.SelectedIndex = j + 1
    End Sub

    ''' <summary>
    ''' mytopfont is the shared header font, and all three header labels are set from it so SaveFa
    ''' can save tablel's font alone.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        '页眉字体设置
        FontDialog1.Font = mytopfont
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            mytopfont = FontDialog1.Font
            Me.tablel.Font = mytopfont
            Me.tablem.Font = mytopfont
            Me.tabler.Font = mytopfont
        End If
    End Sub

    ''' <summary>
    ''' Footer-row counterpart of Button5_Click, keeping mybottomfont and the three footer labels
    ''' identical.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        FontDialog1.Font = mybottomfont
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            mybottomfont = FontDialog1.Font
            Me.tableleft.Font = mybottomfont
            Me.tablemiddle.Font = mybottomfont
            Me.tableright.Font = mybottomfont
        End If
    End Sub

    ''' <summary>
    ''' The page-header font is held in myheaderfont and copied to pagel, pagem and pager.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        '设置每页的页头
        FontDialog1.Font = myheaderfont
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            myheaderfont = FontDialog1.Font
            Me.pagel.Font = myheaderfont
            Me.pager.Font = myheaderfont
            Me.pagem.Font = myheaderfont
        End If
    End Sub

    ''' <summary>
    ''' The page-footer font is held in myfooterfont and copied to the three page-footer labels.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        '设置每页的页脚
        FontDialog1.Font = myfooterfont
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            myfooterfont = FontDialog1.Font
            Me.pageleft.Font = myfooterfont
            Me.pageright.Font = myfooterfont
            Me.pagemiddle.Font = myfooterfont
        End If
    End Sub

    ''' <summary>
    ''' pagel's colour, set here with the other two, is the one SaveFa writes for the page-header
    ''' section.
    ''' </summary>
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        '页眉颜色
        ColorDialog1.Color = myheadercolor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            myheadercolor = ColorDialog1.Color
            Me.pagel.ForeColor = myheadercolor
            Me.pagem.ForeColor = myheadercolor
            Me.pager.ForeColor = myheadercolor
        End If
    End Sub

    ''' <summary>
    ''' The page-footer colour is kept in myfootercolor and applied to all three labels; SaveFa
    ''' reads it from pageleft.
    ''' </summary>
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        ColorDialog1.Color = myfootercolor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            myfootercolor = ColorDialog1.Color
            Me.pageleft.ForeColor = myfootercolor
            Me.pagemiddle.ForeColor = myfootercolor
            Me.pageright.ForeColor = myfootercolor
        End If
    End Sub

    ''' <summary>
    ''' Applies one colour to both titles and to all six table header and footer labels; SaveFa
    ''' writes only maintitle's colour, under the main-title key.
    ''' </summary>
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        ColorDialog1.Color = mydefaultcolor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            mydefaultcolor = ColorDialog1.Color
            Me.maintitle.ForeColor = mydefaultcolor
            Me.subtitle.ForeColor = mydefaultcolor
            Me.tablel.ForeColor = mydefaultcolor
            Me.tablem.ForeColor = mydefaultcolor
            Me.tabler.ForeColor = mydefaultcolor
            Me.tableleft.ForeColor = mydefaultcolor
            Me.tableright.ForeColor = mydefaultcolor
            Me.tablemiddle.ForeColor = mydefaultcolor

        End If
    End Sub

    ''' <summary>
    ''' Changes the grid line colour on dgvtoprint, which SaveFa reads directly, and shows the
    ''' choice in the button's own text colour.
    ''' </summary>
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        ColorDialog1.Color = dgvtoprint.GridColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            Me.dgvtoprint.GridColor = ColorDialog1.Color
            Me.Button23.ForeColor = ColorDialog1.Color
        End If

    End Sub


#End Region

    ''' <summary>
    ''' Saves the scheme to a file the user picks; nothing happens if the dialog is cancelled.
    ''' </summary>
    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        '保存方案
        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
            Dim myfile As String
            myfile = SaveFileDialog1.FileName
            ' Any existing file is removed first, so sections from an earlier scheme cannot
            ' survive alongside the new ones, such as 第N列 sections for more columns than are
            ' listed now.
            If My.Computer.FileSystem.FileExists(myfile) Then
                My.Computer.FileSystem.DeleteFile(myfile)
            End If
            ' GetAlign runs before SaveFa, which writes alignment fields such as
            ' myTableTopLeftTitleAlign and mySumNumberAlign, so any alignment state it sets is
            ' current when written.
            Call GetAlign()
            ' CheckBox1 decides whether the grid and column sections are included.
            Me.SaveFa(myfile, Me.CheckBox1.Checked)
            MsgBox("打印方案保存成功")
        End If
    End Sub


#Region "字体颜色设置"
#End Region

#Region "单元格处理"

#End Region

#Region "打印标题属性"
    '表格上边标题的对齐方式
    '（0：左对齐（默认）  1：中部对齐 2：右对齐）
    '表格下边标题的对齐方式
    '（0：左对齐（默认）  1：中部对齐 2：右对齐）

    '表格合计行数值对齐方式
    '（0：左对齐 1：中部对齐 2：右对齐（默认））

#End Region

End Class
