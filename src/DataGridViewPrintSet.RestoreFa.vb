' Loads a saved print scheme from a settings file into this print-setup form, one section at a
' time: page setup, watermark, table format, titles, table header and footer, page header and
' footer, right-side text, table defaults, per-column settings and grouping. Each value is written
' both to the field used when printing and to the control that shows it. Settings are applied as
' they are read. A failure part way through therefore returns False and keeps everything applied
' before it. Such a failure can be a conversion error caught by the outer Try, or a column count,
' duplicate or unknown-name problem. The helper routines are called at fixed points so each sees
' the values loaded just before it.
Option Explicit On
Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Partial Public Class DataGridViewPrintSet
    Inherits Form

#Region "保存和读取方案文件"

    ''' <summary>
    ''' Returns True when every section is read and applied, or when the stored column count is 0.
    ''' Returns False on a column count mismatch, a duplicate or unknown column name, or any
    ''' exception. myfile is passed unchanged to every GetINI call and appears in the warning
    ''' messages.
    ''' </summary>
    Private Function RestoreFa(ByVal myfile As String) As Boolean
        Try
            ' section is reassigned at the start of each block, and every GetINI call below reads
            ' from whichever section was set last.
            Dim section As String
            section = "页面设置"
            Dim mystr As String
            mystr = GetINI(section, "纸张", "0", myfile)
            ' CInt throws on non-numeric text, which jumps to the outer Catch and returns False
            ' before any other setting is applied.
            paperkind = CInt(mystr)
            ' Zero or negative paper kinds are handled as custom paper: its name and size are read
            ' so a printer form of that name exists with matching size before SetPrintCS runs.
            If paperkind <= 0 Then
                '表明是自定义纸张
                '得到纸张名和宽高
                Try
                    mystr = GetINI(section, "纸张名称", "", myfile)
                    papername = mystr.Trim()
                    mystr = GetINI(section, "纸张宽度", "0", myfile)
                    ' The text passes through CDec before Convert.ToInt32, so a stored decimal
                    ' such as 210.5 is accepted and rounded to a whole number.
                    Dim mywidth As Integer = Convert.ToInt32(CDec(mystr))
                    mystr = GetINI(section, "纸张高度", "0", myfile)
                    Dim myheight As Integer = Convert.ToInt32(CDec(mystr))
                    ' With an empty or blank paper name no form is looked up or created.
                    If papername.Trim <> "" Then
                        Dim myps As PaperSize = definepaper.GetPrintForm(currentprintname, papername)
                        If myps IsNot Nothing Then
                            ' The stored size is treated as millimetres and converted to
                            ' hundredths of an inch, the unit PaperSize uses: 210 gives 210 × 10 /
                            ' 2.54 = 826.77, rounded to 827. The form is redefined only when width
                            ' or height differs, and it is created at 37 when no form of that name
                            ' exists yet.
                            If myps.Width <> CInt(CDec(mywidth) * 10 / 2.54) Or myps.Height <> CInt(CDec(myheight) * 10 / 2.54) Then
                                definepaper.SetPrintForm(currentprintname, papername, mywidth, myheight)
                            End If
                        Else
                            definepaper.SetPrintForm(currentprintname, papername, mywidth, myheight)
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
            ' Called whether or not the custom paper block ran, after the paper entries and before
            ' orientation and margins are read.
            Call SetPrintCS()
            ' Any value other than the exact text 横向, including a missing key, gives portrait.
            mystr = GetINI(section, "方向", "纵向", myfile)
            If mystr = "横向" Then
                PaperLandscape = True
                fx.Text = "横向"
            Else
                PaperLandscape = False
                fx.Text = "纵向"
            End If
            ' Margins are stored in millimetres and held multiplied by 10: the default 25.4
            ' becomes 254, and the text boxes below divide by 10 to show 25.4 again.
            ' Convert.ToDecimal throws on non-numeric text, which ends the load with False through
            ' the outer Catch.
            mystr = GetINI(section, "上边距", "25.4", myfile)
            '以毫米为单位存储
            mypapermarign.Top = Convert.ToInt32(Convert.ToDecimal(mystr) * 10)
            mystr = GetINI(section, "下边距", "25.4", myfile)
            mypapermarign.Bottom = Convert.ToInt32(Convert.ToDecimal(mystr) * 10)
            mystr = GetINI(section, "左边距", "25.4", myfile)
            mypapermarign.Left = Convert.ToInt32(Convert.ToDecimal(mystr) * 10)
            mystr = GetINI(section, "右边距", "25.4", myfile)
            mypapermarign.Right = Convert.ToInt32(Convert.ToDecimal(mystr) * 10)
            pagemarginl.Text = Math.Round(mypapermarign.Left / 10, 3)
            pagemarginr.Text = Math.Round(mypapermarign.Right / 10, 3)
            pagemargint.Text = Math.Round(mypapermarign.Top / 10, 3)
            pagemarginb.Text = Math.Round(mypapermarign.Bottom / 10, 3)

            ' The watermark text also goes into the preview box, which then receives the watermark
            ' colour and font below.
            section = "水印设置"
            mystr = GetINI(section, "内容", "", myfile)
            mywatermarktext = mystr
            sytext.Text = mywatermarktext
            ' Only the exact value 垂直 selects vertical; any other value, including the default,
            ' leaves the watermark horizontal.
            mystr = GetINI(section, "方向", "水平", myfile)
            If mystr = "垂直" Then
                mywatermarklandscape = False
            Else
                mywatermarklandscape = True
            End If
            If mywatermarklandscape = True Then
                syfx.Text = "水平"
            Else
                syfx.Text = "垂直"
            End If
            mystr = GetINI(section, "透明度", "128", myfile)
            ' Convert.ToByte limits opacity to 0–255. A stored 300 or -1 throws OverflowException
            ' and ends the load with False through the outer Catch.
            mywatermarkopacity = Convert.ToByte(mystr)
            sytm.Value = mywatermarkopacity
            mystr = GetINI(section, "前景颜色", ConvertColorToString(Color.Black), myfile)
            '恢复前量颜色
            mywatermarkcolor = ConvertStringToColor(mystr)
            sytext.ForeColor = mywatermarkcolor
            ' When the stored font text does not convert, the current watermark font is kept and
            ' still applied to the preview box.
            mystr = GetINI(section, "字体", "", myfile)
            Dim myfont As Font
            myfont = ConvertStringToFont(mystr)
            If myfont Is Nothing Then
            Else
                mywatermarkfont = myfont
            End If
            sytext.Font = mywatermarkfont

            section = "表格打印格式"
            ' Values outside 1–4 are reset to 1, so a stored 7 prints with style 1. A non-numeric
            ' value throws in CInt instead.
            mystr = GetINI(section, "表格打印样式[1-4]", "1", myfile)
            printtype = CInt(mystr)
            If printtype > 4 Or printtype < 1 Then
                printtype = 1
            End If
            Select Case printtype
                Case 1
                    R1.Checked = True
                Case 2
                    R2.Checked = True
                Case 3
                    R3.Checked = True
                Case 4
                    R4.Checked = True
                Case Else
                    R1.Checked = True
            End Select
            ' SetTS runs only after the radio button for the loaded style has been checked.
            SetTS()
            ' Unknown alignment text falls back to centre. The combo text is then rebuilt from the
            ' enum value, so it always shows one of the three known labels rather than the raw
            ' stored text.
            mystr = GetINI(section, "表格对齐", "居中对齐", myfile)
            Select Case mystr
                Case "居中对齐"
                    bgalignment = StringAlignment.Center
                Case "左对齐"
                    bgalignment = StringAlignment.Near
                Case "右对齐"
                    bgalignment = StringAlignment.Far
                Case Else
                    bgalignment = StringAlignment.Center
            End Select
            Select Case bgalignment
                Case StringAlignment.Center
                    dq.Text = "居中对齐"
                Case StringAlignment.Near
                    dq.Text = "左对齐"
                Case StringAlignment.Far
                    dq.Text = "右对齐"
            End Select
            mystr = GetINI(section, "表格边框", "表格线", myfile)
            ' myborder is a four-character 0/1 mask. All ones draws every line, 0101 keeps
            ' positions 2 and 4 for horizontal-only lines, and 1010 keeps positions 1 and 3 for
            ' vertical-only lines. Any other four-character numeric value, such as 1100, is used
            ' as the mask directly. Anything else makes both the mask and the displayed text fall
            ' back to 1111 and 表格线.
            Select Case mystr
                Case "表格线"
                    myborder = "1111"
                Case "仅横线"
                    myborder = "0101"
                Case "仅竖线"
                    myborder = "1010"
                Case "无线"
                    myborder = "0000"
                Case Else
                    If Len(mystr) <> 4 Or Not IsNumeric(mystr) Then
                        myborder = "1111"
                        mystr = "表格线"
                    Else
                        myborder = mystr
                    End If
            End Select
            ' bk shows the stored label, or the raw four-digit mask when a custom border was
            ' stored.
            bk.Text = mystr

            ' For this switch and the similar ones below, only the exact text "1" turns the option
            ' on; "0", "true" or any other text turns it off, and the result is mirrored to its
            ' check box.
            mystr = GetINI(section, "适合纸张宽度[0-1]", "1", myfile)
            If mystr = "1" Then
                zoomtopaperwidth = True
            Else
                zoomtopaperwidth = False
            End If
            If zoomtopaperwidth = True Then
                kd.Checked = True
            Else
                kd.Checked = False
            End If

            mystr = GetINI(section, "自动调整行高[0-1]", "1", myfile)
            If mystr = "1" Then
                autoresizerowheight = True
            Else
                autoresizerowheight = False
            End If
            If autoresizerowheight = True Then
                gd.Checked = True
            Else
                gd.Checked = False
            End If

            mystr = GetINI(section, "最小字号", "6", myfile)
            ' CSng throws on non-numeric text, which ends the load through the outer Catch.
            minfontsize = CSng(mystr)
            minsize.Text = minfontsize

            mystr = GetINI(section, "标题行重复打印[0-1]", "1", myfile)
            If mystr = "1" Then
                reppagetitle = True
            Else
                reppagetitle = False
            End If
            If reppagetitle = True Then
                bt.Checked = True
            Else
                bt.Checked = False
            End If

            mystr = GetINI(section, "打印表格背景颜色[0-1]", "1", myfile)
            If mystr = "1" Then
                printbackcolor = True
            Else
                printbackcolor = False
            End If
            If printbackcolor = True Then
                bj.Checked = True
            Else
                bj.Checked = False
            End If


            mystr = GetINI(section, "自动调整行高与列宽[0-1]", "1", myfile)
            If mystr = "1" Then
                autoformat = True
            Else
                autoformat = False
            End If
            If autoformat = True Then
                gsf.Checked = True
            Else
                gsf.Checked = False
            End If

            mystr = GetINI(section, "工资条间距", "100", myfile)
            ' Kept as Single in the field, and converted with CDec for the control's Value.
            linespace = CSng(mystr)
            gzjj.Value = CDec(linespace)

            mystr = GetINI(section, "工资条打印零值[0-1]", "0", myfile)
            If mystr = "1" Then
                printzero = True
            Else
                printzero = False
            End If
            If printzero = True Then
                lz.Checked = True
            Else
                lz.Checked = False
            End If


            mystr = GetINI(section, "多栏打印的栏数", "2", myfile)
            ' Read as an integer for multi-column printing; non-numeric text throws and ends the
            ' load through the outer Catch.
            mycolumns = CInt(mystr)
            ls.Text = mycolumns

            mystr = GetINI(section, "多栏打印的栏间距", "50", myfile)
            columnspace = CSng(mystr)
            ljj.Value = CDec(columnspace)

            mystr = GetINI(section, "多栏打印最后一页风格[0-1]", "1", myfile)
            If mystr = "1" Then
                lastpagemode = True
            Else
                lastpagemode = False
            End If
            If lastpagemode = True Then
                zh.Checked = True
            Else
                zh.Checked = False
            End If


            mystr = GetINI(section, "跨页打印的固定列数", "2", myfile)
            fixedcols = CInt(mystr)
            columns.Text = fixedcols

            mystr = GetINI(section, "表格线颜色", "", myfile)
            ''''恢复gridviewl表格线的颜色
            dgvtoprint.GridColor = ConvertStringToColor(mystr)

            section = "打印标题设置"
            mystr = GetINI(section, "主标题", "", myfile)
            ' The main title is kept both in ztitle and as the label text; the subtitle follows
            ' the same pattern at 299.
            ztitle = mystr
            maintitle.Text = mystr
            mystr = GetINI(section, "主标题字体", "", myfile)
            myfont = ConvertStringToFont(mystr)
            If myfont Is Nothing Then
            Else
                ' The label and the stored field each receive their own clone, so they never share
                ' one Font object.
                maintitle.Font = CType(myfont.Clone(), Font)
                ztitlefont = CType(myfont.Clone(), Font)
            End If
            mystr = GetINI(section, "主标题前景颜色", ConvertColorToString(Color.Black), myfile)
            Dim fore As Color
            fore = ConvertStringToColor(mystr)
            maintitle.ForeColor = fore
            ' The main title colour also becomes the default colour for the subtitle and all six
            ' table header and footer labels. The page header, page footer and right-side blocks
            ' set their own colours later.
            mydefaultcolor = fore
            maintitle.ForeColor = mydefaultcolor
            subtitle.ForeColor = mydefaultcolor
            tablel.ForeColor = mydefaultcolor
            tablem.ForeColor = mydefaultcolor
            tabler.ForeColor = mydefaultcolor
            tableleft.ForeColor = mydefaultcolor
            tableright.ForeColor = mydefaultcolor
            tablemiddle.ForeColor = mydefaultcolor

            mystr = GetINI(section, "主标题文字风格[0-6]", "0", myfile)
            mytitletextstyle = CInt(mystr)
            ' Clamped to 0–6 before it becomes zys.SelectedIndex, so a stored 9 selects index 0;
            ' the subtitle style at 310 is clamped the same way.
            If mytitletextstyle > 6 Or mytitletextstyle < 0 Then
                mytitletextstyle = 0
            End If
            zys.SelectedIndex = mytitletextstyle

            mystr = GetINI(section, "辅标题", "", myfile)
            ftitle = mystr
            subtitle.Text = mystr
            mystr = GetINI(section, "辅标题字体", "", myfile)
            myfont = ConvertStringToFont(mystr)
            If myfont Is Nothing Then
            Else
                subtitle.Font = CType(myfont.Clone(), Font)
                ftitlefont = CType(myfont.Clone(), Font)
            End If
            mystr = GetINI(section, "辅标题文字风格[0-6]", "0", myfile)
            mysubtitlestyle = CInt(mystr)
            If mysubtitlestyle > 6 Or mysubtitlestyle < 0 Then
                mysubtitlestyle = 0
            End If
            fys.SelectedIndex = mysubtitlestyle
            ' The default passed here is the integer 8, so a missing key gives a depth of 8.
            myshapedepth = CInt(GetINI(section, "标题特效时的深度", 8, myfile))
            
            section = "表格页眉"
            mystr = GetINI(section, "左边", "", myfile)
            tablel.Text = mystr
            mytablel = mystr
            mystr = GetINI(section, "左边对齐[0-2]", "0", myfile)
            ' Each of the three header alignments falls back to its own default when the stored
            ' text is not numeric: 0 for the left slot, 1 for the middle slot and 2 for the right
            ' slot.
            If Not IsNumeric(mystr) Then
                mystr = "0"
            End If
            myTableTopLeftTitleAlign = CInt(mystr)
            mystr = GetINI(section, "中间", "", myfile)
            tablem.Text = mystr
            mytablem = mystr
            mystr = GetINI(section, "中间对齐[0-2]", "1", myfile)
            If Not IsNumeric(mystr) Then
                mystr = "1"
            End If
            myTableTopMiddleTitleAlign = CInt(mystr)
            mystr = GetINI(section, "右边", "", myfile)
            tabler.Text = mystr
            mytabler = mystr
            mystr = GetINI(section, "右边对齐[0-2]", "2", myfile)
            If Not IsNumeric(mystr) Then
                mystr = "2"
            End If
            myTableTopRightTitleAlign = CInt(mystr)
            mystr = GetINI(section, "字体", "", myfile)
            myfont = ConvertStringToFont(mystr)
            If myfont Is Nothing Then
            Else
                ' One font string is shared by the three header labels, but the field and each
                ' label get a separate clone.
                mytopfont = CType(myfont.Clone(), Font)
                tablel.Font = CType(myfont.Clone(), Font)
                tablem.Font = CType(myfont.Clone(), Font)
                tabler.Font = CType(myfont.Clone(), Font)
            End If
            ' The header line flag is written to both the check box and the field used when
            ' printing.
            mystr = GetINI(section, "打印页眉横线[0-1]", "0", myfile)
            If mystr = "1" Then
                drawheader.Checked = True
                myisdrawpageheaderline = True
            Else
                drawheader.Checked = False
                myisdrawpageheaderline = False
            End If

            ' The table footer repeats the header pattern: text to label and field, alignment with
            ' a numeric fallback, one font cloned per label, and a line flag.
            section = "表格页脚"
            mystr = GetINI(section, "左边", "", myfile)
            tableleft.Text = mystr
            mytableleft = mystr
            mystr = GetINI(section, "左边对齐[0-2]", "0", myfile)
            If Not IsNumeric(mystr) Then
                mystr = "0"
            End If
            myTableBottomLeftTitleAlign = CInt(mystr)
            mystr = GetINI(section, "中间", "", myfile)
            tablemiddle.Text = mystr
            mytablemiddle = mystr

            mystr = GetINI(section, "中间对齐[0-2]", "1", myfile)
            If Not IsNumeric(mystr) Then mystr = "1"
            myTableBottomMiddleTitleAlign = CInt(mystr)
            mystr = GetINI(section, "右边", "", myfile)
            tableright.Text = mystr
            mytableright = mystr

            mystr = GetINI(section, "右边对齐[0-2]", "2", myfile)
            If Not IsNumeric(mystr) Then
                mystr = "2"
            End If
            myTableBottomRightTitleAlign = CInt(mystr)
            mystr = GetINI(section, "字体", "", myfile)
            myfont = ConvertStringToFont(mystr)
            If myfont Is Nothing Then
            Else
                mybottomfont = CType(myfont.Clone(), Font)
                tableleft.Font = CType(myfont.Clone(), Font)
                tablemiddle.Font = CType(myfont.Clone(), Font)
                tableright.Font = CType(myfont.Clone(), Font)
            End If
            mystr = GetINI(section, "打印页脚横线[0-1]", "0", myfile)
            If mystr = "1" Then
                drawfooter.Checked = True
                myisdrawpagefooterline = True
            Else
                drawfooter.Checked = False
                myisdrawpagefooterline = False
            End If
            ' SetAlign runs after all six header and footer alignments are loaded. It runs again
            ' at 715 once the summary-row alignment is known.
            SetAlign()

            ' Page header texts go to both the labels and the fields, while the font and colour
            ' apply to all three labels and are stored once.
            section = "页面页眉"
            mystr = GetINI(section, "左边", "", myfile)
            pagel.Text = mystr
            mypagel = mystr
            mystr = GetINI(section, "中间", "", myfile)
            pagem.Text = mystr
            mypagem = mystr
            mystr = GetINI(section, "右边", "", myfile)
            pager.Text = mystr
            mypager = mystr
            mystr = GetINI(section, "字体", "", myfile)
            myfont = ConvertStringToFont(mystr)
            If myfont Is Nothing Then
            Else
                myheaderfont = CType(myfont.Clone(), Font)
                pagel.Font = CType(myfont.Clone(), Font)
                pagem.Font = CType(myfont.Clone(), Font)
                pager.Font = CType(myfont.Clone(), Font)
            End If
            mystr = GetINI(section, "前景颜色", ConvertColorToString(Color.Black), myfile)
            fore = ConvertStringToColor(mystr)
            myheadercolor = fore
            pagel.ForeColor = fore
            pagem.ForeColor = fore
            pager.ForeColor = fore

            section = "页面页脚"
            mystr = GetINI(section, "左边", "", myfile)
            pageleft.Text = mystr
            mypageleft = mystr
            mystr = GetINI(section, "中间", "", myfile)

            pagemiddle.Text = mystr
            mypagemiddle = mystr
            mystr = GetINI(section, "右边", "", myfile)
            pageright.Text = mystr
            mypageright = mystr
            mystr = GetINI(section, "字体", "", myfile)
            myfont = ConvertStringToFont(mystr)
            If myfont Is Nothing Then
            Else
                myfooterfont = CType(myfont.Clone(), Font)
                pageleft.Font = CType(myfont.Clone(), Font)
                pagemiddle.Font = CType(myfont.Clone(), Font)
                pageright.Font = CType(myfont.Clone(), Font)
            End If
            mystr = GetINI(section, "前景颜色", ConvertColorToString(Color.Black), myfile)
            fore = ConvertStringToColor(mystr)
            myfootercolor = fore
            pageleft.ForeColor = fore
            pagemiddle.ForeColor = fore
            pageright.ForeColor = fore

            ' The right-side texts go only to the three labels; only their font and colour are
            ' also kept in fields.
            section = "页面右边"
            mystr = GetINI(section, "上边", "", myfile)
            rightt.Text = mystr
            mystr = GetINI(section, "中间", "", myfile)
            rightm.Text = mystr
            mystr = GetINI(section, "下边", "", myfile)
            rightb.Text = mystr
            mystr = GetINI(section, "字体", "", myfile)
            myfont = ConvertStringToFont(mystr)
            If myfont Is Nothing Then
            Else
                rightt.Font = CType(myfont.Clone(), Font)
                rightm.Font = CType(myfont.Clone(), Font)
                rightb.Font = CType(myfont.Clone(), Font)
                myrightfont = CType(myfont.Clone(), Font)
            End If
            mystr = GetINI(section, "前景颜色", ConvertColorToString(Color.Black), myfile)
            fore = ConvertStringToColor(mystr)
            myrightcolor = fore
            rightt.ForeColor = fore
            rightm.ForeColor = fore
            rightb.ForeColor = fore

            ' This section holds grid-wide styles. The per-column settings sit in sections
            ' numbered 第1列, 第2列 and so on.
            section = "表格默认设置"
            mystr = GetINI(section, "表格总列数", "0", myfile)
            Dim colscount As Integer = CInt(mystr)
            ' A count of 0 ends the load with True. The table default styles, the row-number flag,
            ' the per-column settings and the grouping settings are all left as they were.
            If colscount = 0 Then
                '用户的意思是不保存表格的详细设置信息
                RestoreFa = True
                Exit Function
            End If
            mystr = GetINI(section, "标题字段名默认字体", "", myfile)
            myfont = ConvertStringToFont(mystr)
            If myfont Is Nothing Then
            Else
                ' The sample label receives the font itself, while the grid's header style
                ' receives a clone.
                headerfont.Font = myfont
                dgvtoprint.ColumnHeadersDefaultCellStyle.Font = CType(myfont.Clone(), Font)
            End If
            mystr = GetINI(section, "标题字段名认前景颜色", "", myfile)
            fore = ConvertStringToColor(mystr)
            headerfont.ForeColor = fore
            dgvtoprint.ColumnHeadersDefaultCellStyle.ForeColor = fore
            mystr = GetINI(section, "标题字段名默认背景颜色", ConvertColorToString(Color.White), myfile)
            fore = ConvertStringToColor(mystr)
            headerfont.BackColor = fore
            dgvtoprint.ColumnHeadersDefaultCellStyle.BackColor = fore
            mystr = GetINI(section, "单元格默认字体", "", myfile)
            myfont = ConvertStringToFont(mystr)
            If myfont Is Nothing Then
            Else
                fontshow.Font = myfont
                dgvtoprint.DefaultCellStyle.Font = CType(myfont.Clone(), Font)
            End If
            mystr = GetINI(section, "单元格默认前景颜色", "", myfile)
            fore = ConvertStringToColor(mystr)
            fontshow.ForeColor = fore
            dgvtoprint.DefaultCellStyle.ForeColor = fore
            mystr = GetINI(section, "单元格默认背景颜色", ConvertColorToString(Color.White), myfile)
            fore = ConvertStringToColor(mystr)
            fontshow.BackColor = fore
            dgvtoprint.DefaultCellStyle.BackColor = fore

            ' An ARGB value of 0 marks the alternating-row colour as unset. In that case the check
            ' box is ticked, the colour button is disabled, the sample copies the normal cell
            ' colour, and the grid style colour is set to Nothing. For a Color, Nothing is
            ' Color.Empty, so alternating rows take the default cell style. Any other colour is
            ' applied to both the sample and the grid.
            mystr = GetINI(section, "奇数行默认前景颜色", ConvertColorToString(Color.FromArgb(0)), myfile)
            fore = ConvertStringToColor(mystr)
            If fore.ToArgb = 0 Then
                Cforecolor.Checked = True
                bforecolor.Enabled = False
                jsh.ForeColor = fontshow.ForeColor
                dgvtoprint.AlternatingRowsDefaultCellStyle.ForeColor = Nothing
            Else
                Cforecolor.Checked = False
                bforecolor.Enabled = True
                jsh.ForeColor = fore
                dgvtoprint.AlternatingRowsDefaultCellStyle.ForeColor = fore
            End If
            mystr = GetINI(section, "奇数行默认背景颜色", ConvertColorToString(Color.FromArgb(0)), myfile)
            fore = ConvertStringToColor(mystr)
            If fore.ToArgb = 0 Then
                Cbackcolor.Checked = True
                bbackcolor.Enabled = False
                jsh.BackColor = fontshow.BackColor
                dgvtoprint.AlternatingRowsDefaultCellStyle.BackColor = Nothing
            Else
                Cbackcolor.Checked = False
                bbackcolor.Enabled = True
                jsh.BackColor = fore
                dgvtoprint.AlternatingRowsDefaultCellStyle.BackColor = fore
            End If
            ' Read here, before the column checks, so the check box follows the file even when the
            ' column settings are rejected below. The grouping block reads the same key again at
            ' 731.
            mystr = Trim(GetINI("分组汇总排序设置", "第一列前添加行号", "", myfile))
            If mystr = "1" Or mystr = "是" Then
                myaddrowid = True
                addrowid.Checked = True
            Else
                myaddrowid = False
                addrowid.Checked = False
            End If
            ' The saved column count must equal the grid's column count exactly. Otherwise a
            ' message explains that only the column settings were skipped, and the method returns
            ' False with everything above already applied.
            If colscount <> dgvtoprint.ColumnCount Then
                MsgBox("无法应用方案文件【" & myfile & "】中的表格各列详细设置参数（除此之外的其余参数都成功应用了），原因是当前要打印的表格有【" & dgvtoprint.ColumnCount & "列】而方案文件中保存的表格有〖" & colscount & "列〗，两者数不一致，不能使用。" & vbCrLf & "如果您只需要读取方案文件中除要表格各列详细参数设置外的其他参数，您应该将方案文件中的<表格总列数>设为0，或者在保存方案时就不保存表格参数设置", MsgBoxStyle.OkOnly)
                RestoreFa = False
                Exit Function
            End If
            ' Declared with upper bound colscount - 1, giving one slot per saved column. Slots are
            ' indexed from 0, while the sections are numbered from 1.
            Dim usingcname(colscount - 1) As String '各列的名称
            Dim usingtname(colscount - 1) As String '各列的标头文本数组
            For i = 1 To colscount
                section = "第" & i & "列"
                usingcname(i - 1) = GetINI(section, "名称", "", myfile)
                usingtname(i - 1) = GetINI(section, "显示的文本", "", myfile)
            Next
            '检查usingcname中是否有相同的元素
            Dim hassame As Boolean
            ' Pairwise check of saved names: each name is compared with every later one. On a
            ' match both loops exit with curind on the first of the duplicates. For example, names
            ' A, B, A stop with curind = 0, and the message names A.
            hassame = False
            Dim curind As Integer
            For curind = 0 To colscount - 1
                For j = curind + 1 To colscount - 1
                    If usingcname(curind) = usingcname(j) Then
                        hassame = True
                        Exit For
                    End If
                Next
                If hassame Then
                    Exit For
                End If
            Next
            If hassame Then
                MsgBox("您当前读取的方案文件【" & myfile & "】存在问题，列名称为【" & usingcname(curind) & "】的有多列，本控件要求列名称必须唯一，请修改该方案再读取。" & vbCrLf & "本次读取打印方案除列详细设置读取失败外，其他参数已成功应用", MsgBoxStyle.OkOnly)
                RestoreFa = False
                Exit Function
            End If

            ' The flag is cleared before the same pairwise scan is repeated on the header texts.
            hassame = False
            '检查usingtname中是否有相同的元素，如果有表明文本相同
            '这在分组时会出现问题
            For curind = 0 To colscount - 1
                For j = curind + 1 To colscount - 1
                    If usingtname(curind) = usingtname(j) Then
                        hassame = True
                        Exit For
                    End If
                Next
                If hassame Then
                    Exit For
                End If
            Next
            If hassame Then
                MsgBox("您当前读取的方案文件【" & myfile & "】存在问题，列显示名称为【" & usingtname(curind) & "】的有多列，本控件要求列的显示名称必须唯一，否则会产生问题，请修改该方案再读取。" & vbCrLf & "本次读取打印方案除列详细设置读取失败外，其他参数已成功应用", MsgBoxStyle.OkOnly)
                RestoreFa = False
                Exit Function
            End If
            '检查usingcname中的元素是否都在当前DataGridView中存在，否则说明当前要打印的表格是不同的
            Dim hassamecol As Boolean
            ' Each saved name must match a current column name. Because the counts were found
            ' equal at 552, scanning indexes 0 to colscount - 1 covers every grid column. The
            ' first name that is not found stops the load with False.
            For i = 0 To colscount - 1
                hassamecol = False
                mystr = usingcname(i)
                For curind = 0 To colscount - 1
                    If mystr = dgvtoprint.Columns(curind).Name Then
                        hassamecol = True
                        Exit For
                    End If
                Next
                If hassamecol = False Then
                    MsgBox("您当前读取的方案文件【" & myfile & "】存在问题，方案文件中保存的列名称为【" & usingcname(i) & "】的列在当前要打印的DataGridView表格中不存在，因此该方案与当前打印的表格不兼容，不能使用方案中的列详细设置参数。" & vbCrLf & "本次读取打印方案除列详细设置读取失败外，其他参数已成功应用", MsgBoxStyle.OkOnly)
                    RestoreFa = False
                    Exit Function
                End If
            Next

            ' Each pass reads section index + 1 and finds the grid column by its saved name, not
            ' by position. It then moves that column to display position index, which restores the
            ' saved column order.
            For index = 0 To C1.Items.Count - 1
                section = "第" & (index + 1) & "列"
                mystr = GetINI(section, "名称", "", myfile)

                Dim ziduan As String = mystr
                mystr = GetINI(section, "显示的文本", "", myfile)
                dgvtoprint.Columns(ziduan).HeaderText = mystr
                SetDisplayIndex(dgvtoprint.Columns(ziduan), index)
                ' Only "1" keeps the column visible; any other value hides it.
                mystr = GetINI(section, "是否打印[0-1]", "1", myfile)
                If mystr = "1" Then
                    dgvtoprint.Columns(ziduan).Visible = True
                Else
                    dgvtoprint.Columns(ziduan).Visible = False
                End If
                mystr = GetINI(section, "默认字体", "", myfile)
                myfont = ConvertStringToFont(mystr)
                If myfont Is Nothing Then
                Else
                    dgvtoprint.Columns(ziduan).DefaultCellStyle.Font = CType(myfont.Clone(), Font)
                End If
                ' Fore and back colours are written to the column style on every pass; the back
                ' colour defaults to white when the key is missing.
                mystr = GetINI(section, "默认前景色", "", myfile)
                fore = ConvertStringToColor(mystr)
                dgvtoprint.Columns(ziduan).DefaultCellStyle.ForeColor = fore
                mystr = GetINI(section, "默认背景色", ConvertColorToString(Color.White), myfile)
                fore = ConvertStringToColor(mystr)
                dgvtoprint.Columns(ziduan).DefaultCellStyle.BackColor = fore
                ' Unknown alignment text sets NotSet. Unknown wrap text at 662 leaves the column's
                ' wrap mode unchanged, because that Select has no Case Else.
                mystr = GetINI(section, "文本对齐方式", "", myfile)
                Select Case mystr
                    Case "居中对齐"
                        dgvtoprint.Columns(ziduan).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Case "左对齐"
                        dgvtoprint.Columns(ziduan).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Case "未设置"
                        dgvtoprint.Columns(ziduan).DefaultCellStyle.Alignment = DataGridViewContentAlignment.NotSet
                    Case "右对齐"
                        dgvtoprint.Columns(ziduan).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Case Else
                        dgvtoprint.Columns(ziduan).DefaultCellStyle.Alignment = DataGridViewContentAlignment.NotSet
                End Select
                mystr = GetINI(section, "文本允许换行", "", myfile)
                Select Case mystr
                    Case "未设置"
                        dgvtoprint.Columns(ziduan).DefaultCellStyle.WrapMode = DataGridViewTriState.NotSet
                    Case "允许"
                        dgvtoprint.Columns(ziduan).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                    Case "不允许"
                        dgvtoprint.Columns(ziduan).DefaultCellStyle.WrapMode = DataGridViewTriState.False
                End Select
                If dgvtoprint.Columns(curitem).HasDefaultCellStyle Then
                    ''读取默认样式中的字体
                    columnfont.Font = dgvtoprint.Columns(curitem).DefaultCellStyle.Font
                    columnfont.ForeColor = dgvtoprint.Columns(curitem).DefaultCellStyle.ForeColor
                    columnfont.BackColor = dgvtoprint.Columns(curitem).DefaultCellStyle.BackColor
                End If
                ' The width is stored in millimetres and converted by ConvFromMMToDisplay.
                ' Non-numeric values are skipped, and a failing conversion or assignment is
                ' ignored, keeping the current width.
                mystr = GetINI(section, "列宽(毫米)", "", myfile)
                If IsNumeric(mystr) Then
                    Try
                        dgvtoprint.Columns(ziduan).Width = CInt(ConvFromMMToDisplay(CSng(CDec(mystr))))
                    Catch ex As Exception
                    End Try
                End If
            Next
            '''for循环结束''''''''''

            section = "分组汇总排序设置"
            ' The summed columns, sort column and group column are kept as the raw stored text,
            ' without checking them against the grid.
            myhzcolumns = GetINI(section, "要汇总的列", "", myfile)
            mystr = GetINI(section, "汇总行字体", "", myfile)
            myfont = ConvertStringToFont(mystr)
            ' Without a stored font, the summary row uses bold 黑体 at the same size as the cell
            ' sample font.
            If myfont Is Nothing Then
                myfont = New Font("黑体", fontshow.Font.Size, FontStyle.Bold)
            End If
            myhzfont = myfont
            hzfontshow.Font = myfont
            mystr = GetINI(section, "汇总行前景颜色", "", myfile)
            fore = ConvertStringToColor(mystr)
            ' A colour with ARGB 0 counts as unset and is replaced by the cell sample's colour, so
            ' summary rows default to the normal cell fore and back colours.
            If fore.ToArgb = 0 Then
                fore = fontshow.ForeColor
            End If
            myhzforecolor = fore
            mystr = GetINI(section, "汇总行背景颜色", "", myfile)
            fore = ConvertStringToColor(mystr)
            If fore.ToArgb = 0 Then
                fore = fontshow.BackColor
            End If
            myhzbackcolor = fore
            hzfontshow.ForeColor = myhzforecolor
            hzfontshow.BackColor = myhzbackcolor

            mystr = GetINI(section, "汇总行数字对齐方式[0-2]", "1", myfile)
            ' Non-numeric text falls back to 1 before SetAlign applies the summary-row alignment
            ' together with the others.
            If Not IsNumeric(mystr) Then
                mystr = "1"
            End If
            mySumNumberAlign = CInt(mystr)
            SetAlign()

            mysortcolumn = GetINI(section, "要排序的列", "", myfile)
            ' This flag and the ones below accept either "1" or 是 after trimming; anything else,
            ' including an empty value, gives False.
            mystr = Trim(GetINI(section, "升序排序", "", myfile))
            If mystr = "1" Or mystr = "是" Then
                mysorttype = True
            Else
                mysorttype = False
            End If
            mygroupcolumne = GetINI(section, "要分组列", "", myfile)
            mystr = Trim(GetINI(section, "每组换新页打印", "", myfile))
            If mystr = "1" Or mystr = "是" Then
                mygroupnewpage = True
            Else
                mygroupnewpage = False
            End If
            mystr = Trim(GetINI(section, "第一列前添加行号", "", myfile))
            If mystr = "1" Or mystr = "是" Then
                myaddrowid = True
            Else
                myaddrowid = False
            End If
            mystr = Trim(GetINI(section, "每组行号重新编号", "", myfile))
            If mystr = "1" Or mystr = "是" Then
                myaddrownew = True
            Else
                myaddrownew = False
            End If
            ' SetFieldToComb and then SetGroup run last, once every grouping, sorting and
            ' row-number field has been loaded.
            SetFieldToComb()
            SetGroup()
             
            RestoreFa = True
        Catch ex As Exception
            ' Any exception ends the load with False. Settings applied before the failing line
            ' stay in effect, since nothing is rolled back.
            RestoreFa = False
            Exit Function
        End Try

    End Function
#End Region
  
End Class
