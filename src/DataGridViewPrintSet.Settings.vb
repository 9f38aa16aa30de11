' Holds the print settings that the rest of the form reads as public fields, and the handlers that
' let the user edit them. Each colour or font handler opens a dialog preloaded with the current
' value, then writes the choice both to a sample control and to the matching field, so the sample
' and the field stay in step. Other handlers restore a saved scheme from a file, rename a column
' header while keeping it unique across the grid and the selection lists, and export the grid to
' Excel. They also toggle the alternating-row colours, set caption alignment, and convert between
' screen pixels and millimetres. The pixel conversions rely on the screen DPI that the constructor
' records, so they are only meaningful after construction.
Imports System.Drawing.Printing

Partial Public Class DataGridViewPrintSet
    Inherits System.Windows.Forms.Form

#Region "其它一些内部参数和固定属性"
    '用于记录屏幕DPI，为了设置边距方便
    '外部可以设置本属性为TRUE则横向打印，为FALSE则竖向打印
    Public PaperLandscape As Boolean = False

#End Region


#Region "共享参数"

    Public ztitle As String = "" '打印标题
    Public ftitle As String = "" '打印副标题

    Public printtype As Integer = 1
    Public zoomtopaperwidth As Boolean = True
    Public minfontsize As Single = 6
    Public reppagetitle As Boolean = False
    Public printbackcolor As Boolean = False
    Public myborder As String = "1111" '表格外部边框
    Public linespace As Single = 30
    Public printzero As Boolean = False

    Public mycolumns As Integer = 2
    Public columnspace As Single = 30
    Public lastpagemode As Boolean = True

    Public fixedcols As Integer = 1

    Public mypapermarign As Margins = New Margins(254, 254, 254, 254)

    Public isfirsttimeshow As Boolean = True

    Public mywatermarktext As String = "" '水印文字
    Public mywatermarkfont As System.Drawing.Font = New Drawing.Font("华文行楷", 80, FontStyle.Bold)
    ''' <summary>
    ''' Being a Byte, the opacity can only range from 0 to 255, so the default of 128 is roughly
    ''' half.
    ''' </summary>
    Public mywatermarkopacity As Byte = 128 '水印透明度
    Public mywatermarklandscape As Boolean = True '横向
    Public mywatermarkcolor As System.Drawing.Color = Color.Red '水印颜色

    '打印阴影的具体设置
    Public myshapedepth As Integer = 8 '影子宽度

    '右上角的描述信息
    Public myrightt As String = ""
    Public myrightm As String = ""
    Public myrightb As String = ""
    Public myrightfont As System.Drawing.Font = New System.Drawing.Font("宋体", 10)
    '默认是黑色
    Public myrightcolor As System.Drawing.Color = Color.Black

    '设置组列及需要计算的列

    Public myhzcolumns As String = "" '需要组列的列
    '组列的字体颜色，默认为空
    Public myhzforecolor As Color = New Color
    '组列的背景颜色，默认为空
    Public myhzbackcolor As Color = New Color


    Public datarowcount As Integer = 0 '测试用

    '获取窗体上的所有内容，用于打印一个小屏幕的窗体
    Public mywindowtext As String = ""
    '获取当前正在打印的方案的名称，显示到窗体上，仅仅用于提示用户
    Public currentprintname As String = ""

    ' 对该列的内容进行排序
    Public mysortcolumn As String = ""
    '升序还是降序
    Public mysorttype As Boolean = True

    '组列
    Public mygroupcolumne As String = "" '组列所在的名称
    Public mygroupnewpage As Boolean = False '组列是否分页

    '是否增加一个渐增的行号列在DGV的第一列上
    Public myaddrowid As Boolean = False

    '是否增加一个空行一起显示在打印上
    Public myaddrownew As Boolean = False

    '是否直接打印，不用经过打印机选择
    Public myIsImmediatePrintNotPreviewShowPrintDialog As Boolean = False

    '表格上方标题的选择
    Public myTableTopLeftTitleAlign As StringAlignment = StringAlignment.Near
    ''' <summary>
    ''' Defaults are Near, Center and Far for the left, middle and right captions; the alignment
    ''' handlers further down change only the text boxes' TextAlign, never these fields.
    ''' </summary>
    Public myTableTopMiddleTitleAlign As StringAlignment = StringAlignment.Center
    Public myTableTopRightTitleAlign As StringAlignment = StringAlignment.Far

    '表格下方标题的选择
    Public myTableBottomLeftTitleAlign As StringAlignment = StringAlignment.Near
    Public myTableBottomMiddleTitleAlign As StringAlignment = StringAlignment.Center
    Public myTableBottomRightTitleAlign As StringAlignment = StringAlignment.Far

    '合计所在列的分组标题的位置
    Public mySumNumberAlign As StringAlignment = StringAlignment.Center
    '背景图片
    '最后一行是否打印本控件的出处
    Public myisshowaboutpage As Boolean = True
    '最上边是否打印水平横线
    Public myisdrawpageheaderline As Boolean = False
    '最下边是否打印水平横线
    Public myisdrawpagefooterline As Boolean = False

#End Region


#Region "加载窗体，保存和恢复打印方案"
    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        '从磁盘上的文件恢复打印方案
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' Checks the chosen name once more before RestoreFa runs, so a missing file gets its
            ' own message rather than the generic failure below.
            If My.Computer.FileSystem.FileExists(OpenFileDialog1.FileName) = False Then
                MsgBox("打印方案文件【" & OpenFileDialog1.FileName & "】不存在")
                Exit Sub
            End If

            ' RestoreFa reports only true or false, so a partial restore and a total failure share
            ' the same message.
            If RestoreFa(OpenFileDialog1.FileName) Then
                MsgBox("从文件中读取打印方案成功")
            Else
                MsgBox("从文件中读取打印方案失败或者部分失败")
            End If
        End If
    End Sub


    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        '设置水印字体的颜色
        ColorDialog1.Color = mywatermarkcolor
        ' The dialog was preloaded with the current colour, so cancelling changes nothing and OK
        ' updates both the sytext sample and the field.
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.mywatermarkcolor = Me.ColorDialog1.Color
            sytext.ForeColor = mywatermarkcolor
        End If
    End Sub

    '设置水印字体
    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
        ' The starting font comes from the sytext sample label, not from mywatermarkfont, so the
        ' sample is what the user sees as the current watermark font.
        FontDialog1.Font = sytext.Font
        If FontDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            sytext.Font = FontDialog1.Font
            Me.mywatermarkfont = FontDialog1.Font
        End If
    End Sub


    ' 设置右上角的字体
    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click
        ' The dialog starts from rightt's font only, and the choice is then applied to all three
        ' corner labels and the field, keeping the three lines uniform.
        FontDialog1.Font = rightt.Font
        If FontDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            rightt.Font = FontDialog1.Font
            rightm.Font = FontDialog1.Font
            rightb.Font = FontDialog1.Font
            Me.myrightfont = FontDialog1.Font
        End If
    End Sub

    ' 设置右上角的文字颜色
    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        ' As with the font, the colour is read from rightt and written to all three corner labels
        ' plus myrightcolor.
        ColorDialog1.Color = rightt.ForeColor
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            rightt.ForeColor = ColorDialog1.Color
            rightm.ForeColor = ColorDialog1.Color
            rightb.ForeColor = ColorDialog1.Color

            Me.myrightcolor = ColorDialog1.Color
        End If
    End Sub

    '更改列标题名称，为了显示到打印上
    Private Sub Button30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button30.Click
        ' curitem holds the grid column Name of the selected entry (it is compared to
        ' Columns(i).Name and used as the Columns key), while C1 displays header texts; an empty
        ' curitem means nothing is selected.
        If curitem = "" Then Exit Sub
        Dim sbuiItem As String = C1.SelectedItem
        Dim myhz As String = InputBox("请输入该列要打印的新列标题名称，该列的原打印标题为【" & sbuiItem & "】，注意，请确保存列标题名称在该表格中唯一的，没有重复", "更改列标题名称", sbuiItem)
        myhz = Trim(myhz)
        ' A cancelled InputBox returns an empty string, so cancelling, blanking the text, or
        ' keeping the old title all leave without changes.
        If myhz = sbuiItem Or myhz = "" Then Exit Sub

        '检查myhz是否已经存在了，因为在写程序的过程中发现，本控件对列名称是有唯一要求的

        Dim shdmyhz As Boolean = False
        ' Scans every column except the one being renamed for the same header text. For example,
        ' with column A titled "Qty" and B titled "Price", renaming A to "Price" matches B and is
        ' refused; renaming A to "Qty" already exited above.
        For i As Integer = 0 To dgvtoprint.ColumnCount - 1

            If dgvtoprint.Columns(i).Name = curitem Then
                '继续检测，因为可能要更改为既有的标题了
            ElseIf dgvtoprint.Columns(i).HeaderText = myhz Then
                shdmyhz = True
                Exit For
            End If
        Next

        If shdmyhz Then
            MsgBox("列标题名称为【" & myhz & "】已经存在，本版控件要求列标题名称唯一，因此更改列标题名称失败")
        Else
            ' The grid header and the C1 entry at the selected index are updated together so the
            ' list keeps showing current header texts.
            dgvtoprint.Columns(curitem).HeaderText = myhz
            C1.Items(C1.SelectedIndex) = myhz

            ' The summary, sort and group lists also hold header texts, so the old title is
            ' replaced with the new one in each; only the first match per list changes, and a list
            ' without the old title is left as is.
            For i As Integer = 0 To hz.Items.Count - 1
                If hz.Items.Item(i) = sbuiItem Then
                    hz.Items.Item(i) = myhz
                    Exit For
                End If
            Next
            For i As Integer = 0 To sortcolumn.Items.Count - 1
                If sortcolumn.Items(i) = sbuiItem Then
                    sortcolumn.Items(i) = myhz
                    Exit For
                End If
            Next
            For i As Integer = 0 To groupcolumn.Items.Count - 1
                If groupcolumn.Items(i) = sbuiItem Then
                    groupcolumn.Items(i) = myhz
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
        '生成Excel文件
        Me.UseWaitCursor = True
        ' righttext gathers the three captions above the table (tablel, tablem, tabler) and
        ' lefttext the three below (tableleft, tablemiddle, tableright). Empty boxes are skipped
        ' and the rest are joined by seven spaces, so "A", "" and "C" give "A       C".
        Dim righttext As String = ""
        Dim lefttext As String = ""

        If tablel.Text <> "" Then
            righttext = tablel.Text
        End If

        If tablem.Text <> "" Then
            If righttext = "" Then
                righttext = tablem.Text
            Else
                righttext &= "       " & tablem.Text
            End If
        End If

        If tabler.Text <> "" Then
            If righttext = "" Then
                righttext = tabler.Text
            Else
                righttext &= "       " & tabler.Text
            End If
        End If

        If tableleft.Text <> "" Then
            lefttext = tableleft.Text
        End If

        If tablemiddle.Text <> "" Then
            If lefttext = "" Then
                lefttext = tablemiddle.Text
            Else
                lefttext &= "       " & tablemiddle.Text
            End If
        End If

        If tableright.Text <> "" Then
            If lefttext = "" Then
                lefttext = tableright.Text
            Else
                lefttext &= "       " & tableright.Text
            End If
        End If

        ' On failure the wait cursor is cleared before the message box appears; the reset after
        ' End If covers the success path as well.
        If DGVtoExcel.DGVToExcel(dgvtoprint, Me.myheader, maintitle.Text, "", righttext, lefttext) = False Then
            Me.UseWaitCursor = False
            MsgBox("导出为Excel文件失败，请确保您的计算机上安装了Excel软件")
        End If
        Me.UseWaitCursor = False
    End Sub

    Private Sub Button32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button32.Click
        '帮助
        Help.ShowHelp(Me.Parent, "打印控件帮助文档.chm", "syy.htm")
    End Sub


    Private Sub Cforecolor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cforecolor.CheckedChanged
        '偶数行文字的设置
        If Cforecolor.Checked Then
            Dim c As New Color
            bforecolor.Enabled = False
            dgvtoprint.AlternatingRowsDefaultCellStyle.ForeColor = c
            jsh.ForeColor = fontshow.ForeColor
        Else
            bforecolor.Enabled = True
            jsh.ForeColor = dgvtoprint.AlternatingRowsDefaultCellStyle.ForeColor
            ' On unchecking, an empty alternating colour (ToArgb 0) is seeded from fontshow so the
            ' user starts from the normal row colour instead of an unset one.
            If dgvtoprint.AlternatingRowsDefaultCellStyle.ForeColor.ToArgb = 0 Then
                dgvtoprint.AlternatingRowsDefaultCellStyle.ForeColor = fontshow.ForeColor
                jsh.ForeColor = fontshow.ForeColor
            End If
        End If
    End Sub

    Private Sub Cbackcolor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbackcolor.CheckedChanged
        '偶数行背景色的设置
        If Cbackcolor.Checked Then
            ' Mirrors the fore-colour toggle for the background: checked clears the alternating
            ' BackColor to empty and the sample follows fontshow.
            Dim c As New Color
            dgvtoprint.AlternatingRowsDefaultCellStyle.BackColor = c
            bbackcolor.Enabled = False
            jsh.BackColor = fontshow.BackColor
        Else
            bbackcolor.Enabled = True
            jsh.BackColor = dgvtoprint.AlternatingRowsDefaultCellStyle.BackColor
            ' The same empty-colour test seeds the alternating background from fontshow's
            ' background when the box is unchecked.
            If dgvtoprint.AlternatingRowsDefaultCellStyle.BackColor.ToArgb = 0 Then
                dgvtoprint.AlternatingRowsDefaultCellStyle.BackColor = fontshow.BackColor
                jsh.BackColor = fontshow.BackColor
            End If
        End If
    End Sub

    Private Sub bforecolor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bforecolor.Click
        '偶数行文字的设置
        ColorDialog1.Color = dgvtoprint.AlternatingRowsDefaultCellStyle.ForeColor
        ' This is only reachable while Cforecolor is unchecked, because that checkbox disables the
        ' button; the grid's alternating style and the jsh sample are updated together.
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            dgvtoprint.AlternatingRowsDefaultCellStyle.ForeColor = ColorDialog1.Color
            jsh.ForeColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub bbackcolor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bbackcolor.Click
        '偶数行背景色的设置
        ColorDialog1.Color = dgvtoprint.AlternatingRowsDefaultCellStyle.BackColor
        ' Enabled only while Cbackcolor is unchecked; it writes the grid's alternating background
        ' and the sample together.
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            dgvtoprint.AlternatingRowsDefaultCellStyle.BackColor = ColorDialog1.Color
            jsh.BackColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub fontshow_BackColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fontshow.BackColorChanged
        ' Keeps the jsh sample tracking the normal rows while alternate rows are set to follow
        ' them.
        If Cbackcolor.Checked Then jsh.BackColor = fontshow.BackColor
    End Sub

    Private Sub fontshow_ForeColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fontshow.ForeColorChanged
        ' Same tracking for text colour, active only while Cforecolor is checked.
        If Cforecolor.Checked Then
            jsh.ForeColor = fontshow.ForeColor
        End If
    End Sub

    Private Sub Button34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button34.Click
        'hz
        ColorDialog1.Color = hzfontshow.ForeColor
        ' The hzfontshow label previews the group rows, and each of these three handlers writes
        ' both that label and the matching myhz field.
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            hzfontshow.ForeColor = ColorDialog1.Color
            Me.myhzforecolor = ColorDialog1.Color
        End If
    End Sub

    Private Sub Button35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button35.Click
        'hz
        FontDialog1.Font = hzfontshow.Font
        If FontDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            hzfontshow.Font = FontDialog1.Font
            ' The chosen font is stored in myhzfont, alongside the colours kept in myhzforecolor
            ' and myhzbackcolor.
            Me.myhzfont = FontDialog1.Font
        End If
    End Sub

    Private Sub Button33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button33.Click
        ColorDialog1.Color = hzfontshow.BackColor
        ' Background of the group rows, handled like the fore colour above.
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            hzfontshow.BackColor = ColorDialog1.Color
            Me.myhzbackcolor = ColorDialog1.Color
        End If
    End Sub


#End Region

    ''' <summary>
    ''' 保证图像列不能作为分组，此外设计其它分组有关的
    ''' </summary>
    Private Sub groupcolumn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles groupcolumn.SelectedIndexChanged
        '保证图像列不能作为分组，此外设计其它分组有关的

        If groupcolumn.SelectedItem & "" <> "" Then
            ' The list shows header texts; the group column is looked up in the grid by the name of the
            ' column whose header text is selected.
            Dim mygroupcolumn As String = GetItemName(groupcolumn.SelectedItem & "")
            ' TypeName gives the runtime class name of the column. On a match the selection is
            ' cleared to -1, which raises this event again; SelectedItem is then Nothing, Nothing
            ' & "" is empty, and the second pass does nothing.
            If TypeName(dgvtoprint.Columns(mygroupcolumn)) = "DataGridViewImageColumn" Then
                MsgBox("错误，图像列不能作为分组列")
                groupcolumn.SelectedIndex = -1
                Exit Sub
            End If
        End If
    End Sub

    '表头设置、表尾设置
    ''' <summary>
    ''' 设置表格的上表标题的对齐方式
    ''' </summary>
    Private Sub tabletopleftalign_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabletopleftalign.SelectedIndexChanged
        ' If the text matches none of the three captions, myha keeps its default of 0, which is
        ' HorizontalAlignment.Left. The same holds in the five handlers below.
        Dim myha As HorizontalAlignment
        Select Case tabletopleftalign.Text
            Case "居中对齐"
                myha = HorizontalAlignment.Center
            Case "左对齐"
                myha = HorizontalAlignment.Left
            Case "右对齐"
                myha = HorizontalAlignment.Right
        End Select

        Me.tablel.TextAlign = myha
    End Sub

    ''' <summary>
    ''' 设置表格的上表标题的对齐方式
    ''' </summary>
    Private Sub tabletopmiddlealign_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabletopmiddlealign.SelectedIndexChanged
        ' Applies to tablem, the middle caption above the table, using the same three choices.
        Dim myha As HorizontalAlignment
        Select Case tabletopmiddlealign.Text
            Case "居中对齐"
                myha = HorizontalAlignment.Center
            Case "左对齐"
                myha = HorizontalAlignment.Left
            Case "右对齐"
                myha = HorizontalAlignment.Right
        End Select

        Me.tablem.TextAlign = myha
    End Sub

    ''' <summary>
    ''' 设置表格的上表标题的对齐方式
    ''' </summary>
    Private Sub tabletoprightalign_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabletoprightalign.SelectedIndexChanged
        ' Applies to tabler, the right caption above the table.
        Dim myha As HorizontalAlignment
        Select Case tabletoprightalign.Text
            Case "居中对齐"
                myha = HorizontalAlignment.Center
            Case "左对齐"
                myha = HorizontalAlignment.Left
            Case "右对齐"
                myha = HorizontalAlignment.Right
        End Select

        Me.tabler.TextAlign = myha
    End Sub

    ''' <summary>
    ''' 设置表格的下标题的对齐方式
    ''' </summary>
    Private Sub tablebottomleftalign_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tablebottomleftalign.SelectedIndexChanged
        ' Applies to tableleft, the left caption below the table.
        Dim myha As HorizontalAlignment
        Select Case tablebottomleftalign.Text
            Case "居中对齐"
                myha = HorizontalAlignment.Center
            Case "左对齐"
                myha = HorizontalAlignment.Left
            Case "右对齐"
                myha = HorizontalAlignment.Right
        End Select

        Me.tableleft.TextAlign = myha
    End Sub

    ''' <summary>
    ''' 设置表格的下标题的对齐方式
    ''' </summary>
    Private Sub tablebottommiddlealign_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tablebottommiddlealign.SelectedIndexChanged
        ' Applies to tablemiddle, the middle caption below the table.
        Dim myha As HorizontalAlignment
        Select Case tablebottommiddlealign.Text
            Case "居中对齐"
                myha = HorizontalAlignment.Center
            Case "左对齐"
                myha = HorizontalAlignment.Left
            Case "右对齐"
                myha = HorizontalAlignment.Right
        End Select

        Me.tablemiddle.TextAlign = myha
    End Sub

    ''' <summary>
    ''' 设置表格的下标题的对齐方式
    ''' </summary>
    Private Sub tablebottomrightalign_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tablebottomrightalign.SelectedIndexChanged
        ' Applies to tableright, the right caption below the table.
        Dim myha As HorizontalAlignment
        Select Case tablebottomrightalign.Text
            Case "居中对齐"
                myha = HorizontalAlignment.Center
            Case "左对齐"
                myha = HorizontalAlignment.Left
            Case "右对齐"
                myha = HorizontalAlignment.Right
        End Select

        Me.tableright.TextAlign = myha
    End Sub

#Region "公式转换"
    ''' <summary>
    ''' 将界面上显示的单位转换为实际的单位，即由显示专指打印
    ''' </summary>
    ''' <remarks>分类：度量转换</remarks>
    Private Function ConvFromDisplayToMM(ByVal myw As Single) As Single
        ConvFromDisplayToMM = 0
        ' Pixels become millimetres at 25.4 per inch. At 96 DPI, 96 pixels give 96 / 96 * 25.4 =
        ' 25.4 mm.
        '将英寸变毫米
        ConvFromDisplayToMM = myw / PIXELSPERINCHX * 2.54 * 10
    End Function

    ''' <summary>
    ''' 将实际单位转换为显示单位，即由打印专指显示
    ''' </summary>
    ''' <remarks>分类：度量转换</remarks>
    Private Function ConvFromMMToDisplay(ByVal myw As Single) As Single
        ConvFromMMToDisplay = 0
        ' Dividing by 10 and then by 2.54 turns millimetres into inches, and multiplying by the
        ' DPI gives pixels. At 96 DPI, 10 mm is about 0.3937 inch, or 37.8 pixels, which is
        ' floored to 37.
        Dim myv As Single = myw / 10 / 2.54
        ' Flooring means a round trip can shrink a value: 10 mm gives 37 pixels, and 37 pixels
        ' convert back to about 9.79 mm.
        ConvFromMMToDisplay = Math.Floor(myv * PIXELSPERINCHX)
    End Function
#End Region

    '定义一个表头

    Public Sub New()
        InitializeComponent()
        '记录屏幕DPI
        Using g As Graphics = Me.CreateGraphics()
            ' Only the horizontal DPI is recorded, and both conversion functions use it for every
            ' direction. It must be set here before any conversion runs, and Using disposes the
            ' Graphics once it has been read.
            PIXELSPERINCHX = g.DpiX
        End Using
    End Sub

End Class
