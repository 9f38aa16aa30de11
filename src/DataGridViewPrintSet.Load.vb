' Drives a print-settings form for a DataGridView held in dgvtoprint. On load it removes duplicate
' column names, warns about duplicate header texts, and fills the paper, margin and orientation
' controls through SetPrintCS. It then copies the stored title, font, colour, border, watermark,
' grouping and alignment fields into the controls, so the form reflects the saved state. SetAlign
' and GetAlign convert between alignment fields and combo labels in opposite directions, so they
' must use the same three label strings. If the scheme file exists, RestoreFa runs after the
' fields are applied.
Imports System.Drawing.Printing
Partial Public Class DataGridViewPrintSet
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Preloading the dialog with the label's current font makes the dialog open on it. Only OK
        ' changes anything, so cancelling leaves both the label and ztitlefont untouched.
        FontDialog1.Font = maintitle.Font
        If FontDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            maintitle.Font = FontDialog1.Font
            ' The label and ztitlefont are given the same Font object from the dialog, so the
            ' preview and the stored title font stay in step.
            ztitlefont = FontDialog1.Font
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        FontDialog1.Font = subtitle.Font
        If FontDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            subtitle.Font = FontDialog1.Font
            ' This mirrors Button1 for the subtitle. ftitlefont gets the chosen font only when the
            ' dialog returns OK.
            ftitlefont = FontDialog1.Font
        End If
    End Sub
    Private Sub Button_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Hiding the form instead of closing it keeps the instance and its fields alive, so it can
        ' be shown again with the same state.
        Me.Visible = False

    End Sub
    ''' <summary>
    ''' Rebuilds the paper list each time it is called, so it can be called again after
    ''' currentprintname changes. It also shows the margins and orientation from the stored fields.
    ''' </summary>
    Public Sub SetPrintCS()
        Dim i As Integer, n As Integer, s As String, ffind As Boolean
        Dim mypaper As PrinterSettings, scc As PrinterSettings.PaperSizeCollection
        papertype.Items.Clear()
        ' A new PrinterSettings targets the default printer. It is switched to currentprintname
        ' only when that name is non-empty and passes IsValidPrinterName; otherwise the default
        ' printer's paper sizes are listed.
        mypaper = New PrinterSettings
        If currentprintname <> "" Then
            If IsValidPrinterName(currentprintname) Then
                mypaper.PrinterName = currentprintname
            End If
        End If
        scc = mypaper.PaperSizes
        ffind = False
        s = ""
        For i = 0 To scc.Count - 1
            ' Items are added in collection order, so the returned index n equals i for a list
            ' that was just cleared.
            n = papertype.Items.Add(scc.Item(i).PaperName)
            If i = 0 Then
                s = scc.Item(i).Kind
            Else
                ' The Tag string lists one Kind per list item, in item order, so position k in the
                ' list matches papertype item k.
                s = s & "," & scc.Item(i).Kind
            End If
            ' Custom sizes have no unique Kind, so they are matched by paper name, ignoring case.
            ' Any other kind is matched by Kind. If several entries match, the last one stays
            ' selected.
            Select Case paperkind
                Case PaperKind.Custom
                    If papername.ToLower = scc.Item(i).PaperName.ToLower Then
                        ffind = True
                        papertype.SelectedIndex = n
                    End If
                Case Else
                    If paperkind = scc.Item(i).Kind Then
                        ffind = True
                        papertype.SelectedIndex = n
                    End If
            End Select
        Next
        papertype.Tag = s
        ' When no size matches, the selection is cleared rather than left on a wrong paper.
        If ffind = False Then
            papertype.SelectedIndex = -1
        End If
        ' Each margin is shown as the stored value divided by 10 and rounded to three decimals.
        ' For example, a stored value of 254 is shown as 25.4.
        pagemarginl.Text = Math.Round(mypapermarign.Left / 10, 3)
        pagemarginr.Text = Math.Round(mypapermarign.Right / 10, 3)
        pagemargint.Text = Math.Round(mypapermarign.Top / 10, 3)
        pagemarginb.Text = Math.Round(mypapermarign.Bottom / 10, 3)
        ' fx shows one of two fixed labels chosen by PaperLandscape. Any code that reads fx back
        ' must compare against these same strings.
        If PaperLandscape Then
            fx.Text = "横向"
        Else
            fx.Text = "纵向"
        End If

    End Sub

    Private Sub DataGridViewPrintSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer, j As Integer, hassame As Boolean
        hassame = False

        ' Each later column whose Name equals an earlier column's Name is renamed from its own
        ' index. For example, with names A, B, A, column 2 is renamed with 2 in the text. This
        ' keeps lookups by name, as SetGroup does, unambiguous.
        For i = 0 To dgvtoprint.ColumnCount - 1
            For j = i + 1 To dgvtoprint.ColumnCount - 1
                If dgvtoprint.Columns(i).Name = dgvtoprint.Columns(j).Name Then
                    dgvtoprint.Columns(j).Name = "第" & j & "列名称"
                End If
            Next
        Next
        hassame = False

        ' Only header texts are checked here, and they are not changed. The search stops at the
        ' first pair found, so i is left on the earlier column of that pair.
        For i = 0 To dgvtoprint.ColumnCount - 1
            For j = i + 1 To dgvtoprint.ColumnCount - 1
                If dgvtoprint.Columns(i).HeaderText = dgvtoprint.Columns(j).HeaderText Then hassame = True : Exit For
            Next
            If hassame Then Exit For
        Next
        If hassame Then
            ' The message quotes the header text of column i, which is the first column that has a
            ' duplicate later on.
            MsgBox("DataGridView控件中存在表头字段显示名称HeaderText值为【" & dgvtoprint.Columns(i).HeaderText & "】的有多列，本控件要求列显示名称必须唯一，否则会产生问题，请修改。")
        End If
        SetPrintCS()
        ' fl, pt and fy take gz's bounds, so all four controls occupy the same area of the form.
        fl.Left = gz.Left
        fl.Top = gz.Top
        fl.Width = gz.Width
        fl.Height = gz.Height
        pt.Left = gz.Left
        pt.Top = gz.Top
        pt.Height = gz.Height
        pt.Width = gz.Width
        fy.Left = gz.Left
        fy.Top = gz.Top
        fy.Width = gz.Width
        fy.Height = gz.Height
        maintitle.Text = ztitle
        If ztitlefont Is Nothing Then
        Else
            ' The title fonts are copied onto the labels only when a stored font exists. Otherwise
            ' the labels keep the fonts they were designed with.
            maintitle.Font = ztitlefont.Clone
        End If
        subtitle.Text = ftitle
        If ftitlefont Is Nothing Then
        Else
            subtitle.Font = ftitlefont.Clone
        End If
        ' A bgalignment value outside Center, Near and Far leaves dq's text unchanged.
        Select Case bgalignment
            Case StringAlignment.Center
                dq.Text = "居中对齐"
            Case StringAlignment.Near
                dq.Text = "左对齐"
            Case StringAlignment.Far
                dq.Text = "右对齐"
        End Select
        If zoomtopaperwidth Then
            kd.Checked = True
        Else
            kd.Checked = False
        End If
        If autoresizerowheight Then
            gd.Checked = True
        Else
            gd.Checked = False
        End If
        minsize.Text = minfontsize
        If reppagetitle Then
            bt.Checked = True
        Else
            bt.Checked = False
        End If
        If printbackcolor Then
            bj.Checked = True
        Else
            bj.Checked = False
        End If
        ' The four known border patterns get readable labels. Any other pattern string is shown as
        ' it is, so it can round-trip unchanged.
        Select Case myborder
            Case "1111"
                bk.Text = "表格线"
            Case "0101"
                bk.Text = "仅横线"
            Case "1010"
                bk.Text = "仅竖线"
            Case "0000"
                bk.Text = "无线"
            Case Else
                bk.Text = myborder
        End Select
        gzjj.Value = linespace
        If printzero Then
            lz.Checked = True
        Else
            lz.Checked = False
        End If
        ls.Text = mycolumns
        ljj.Value = columnspace
        If lastpagemode Then
            zh.Checked = True
        Else
            zh.Checked = False
        End If
        columns.Text = fixedcols
        If autoformat Then
            gsf.Checked = True
        Else
            gsf.Checked = False
        End If
        SetTS()
        ' colcount is taken after the duplicate-name pass. It records the grid's column count at
        ' the time the form loaded.
        colcount = dgvtoprint.ColumnCount
        SetFieldToComb()
        ' An unset colour has an ARGB value of 0. In that case the alternating-colour checkbox is
        ' ticked, its colour button is disabled, and the preview jsh uses the default cell style's
        ' colour instead.
        If dgvtoprint.AlternatingRowsDefaultCellStyle.ForeColor.ToArgb = 0 Then
            Me.Cforecolor.Checked = True
            bforecolor.Enabled = False
            Me.jsh.ForeColor = dgvtoprint.DefaultCellStyle.ForeColor
        Else
            Me.Cforecolor.Checked = False
            bforecolor.Enabled = True
            Me.jsh.ForeColor = dgvtoprint.AlternatingRowsDefaultCellStyle.ForeColor
        End If
        If dgvtoprint.AlternatingRowsDefaultCellStyle.BackColor.ToArgb = 0 Then
            Me.Cbackcolor.Checked = True
            bbackcolor.Enabled = False
            Me.jsh.BackColor = dgvtoprint.DefaultCellStyle.BackColor
        Else
            Me.Cbackcolor.Checked = False
            bbackcolor.Enabled = True
            Me.jsh.BackColor = dgvtoprint.AlternatingRowsDefaultCellStyle.BackColor
        End If
        ' The preview labels get copies of the grid's fonts, so changing a preview font does not
        ' affect the grid's cell style objects.
        fontshow.Font = dgvtoprint.DefaultCellStyle.Font.Clone
        fontshow.ForeColor = dgvtoprint.DefaultCellStyle.ForeColor
        fontshow.BackColor = dgvtoprint.DefaultCellStyle.BackColor
        headerfont.Font = dgvtoprint.ColumnHeadersDefaultCellStyle.Font.Clone
        headerfont.ForeColor = dgvtoprint.ColumnHeadersDefaultCellStyle.ForeColor
        headerfont.BackColor = dgvtoprint.ColumnHeadersDefaultCellStyle.BackColor
        ' If no summary-row font or colours are stored, they default to the grid's default cell
        ' style.
        If myhzfont Is Nothing Then
            ' The summary-row font falls back to a bold font at the default cell font's size. For
            ' example, a 9pt cell font gives a 9pt bold summary font.
            myhzfont = New System.Drawing.Font("黑体", dgvtoprint.DefaultCellStyle.Font.Size, FontStyle.Bold)
        End If
        If myhzforecolor.ToArgb = 0 Then
            myhzforecolor = dgvtoprint.DefaultCellStyle.ForeColor
        End If
        If myhzbackcolor.ToArgb = 0 Then
            myhzbackcolor = dgvtoprint.DefaultCellStyle.BackColor
        End If
        '以上用于防止用户强行关闭注册表删除部分项目。
        hzfontshow.Font = myhzfont
        hzfontshow.ForeColor = myhzforecolor
        hzfontshow.BackColor = myhzbackcolor

        pagel.Text = mypagel
        pagem.Text = mypagem
        pager.Text = mypager
        pageleft.Text = mypageleft
        pageright.Text = mypageright
        pagemiddle.Text = mypagemiddle
        tablel.Text = mytablel
        tablem.Text = mytablem
        tabler.Text = mytabler
        tableleft.Text = mytableleft
        tablemiddle.Text = mytablemiddle
        tableright.Text = mytableright
        ' Each group of preview boxes shares one stored font and colour. The page footer, page
        ' header, table top and table bottom boxes each take their own font field.
        pageleft.Font = myfooterfont
        pagemiddle.Font = myfooterfont
        pageright.Font = myfooterfont
        pagel.Font = myheaderfont
        pager.Font = myheaderfont
        pagem.Font = myheaderfont
        tablel.Font = mytopfont
        tablem.Font = mytopfont
        tabler.Font = mytopfont
        tableleft.Font = mybottomfont
        tablemiddle.Font = mybottomfont
        tableright.Font = mybottomfont
        pageleft.ForeColor = myfootercolor
        pagemiddle.ForeColor = myfootercolor
        pageright.ForeColor = myfootercolor
        pagel.ForeColor = myheadercolor
        pagem.ForeColor = myheadercolor
        pager.ForeColor = myheadercolor
        ' Titles and all six table-caption boxes use mydefaultcolor, while page headers and
        ' footers use their own colour fields.
        maintitle.ForeColor = mydefaultcolor
        subtitle.ForeColor = mydefaultcolor
        tablel.ForeColor = mydefaultcolor
        tablem.ForeColor = mydefaultcolor
        tabler.ForeColor = mydefaultcolor
        tableleft.ForeColor = mydefaultcolor
        tableright.ForeColor = mydefaultcolor
        tablemiddle.ForeColor = mydefaultcolor
        rightt.Text = myrightt
        rightm.Text = myrightm
        rightb.Text = myrightb
        rightt.Font = myrightfont
        rightm.Font = myrightfont
        rightb.Font = myrightfont
        rightt.ForeColor = myrightcolor
        rightm.ForeColor = myrightcolor
        rightb.ForeColor = myrightcolor
        Me.Button23.ForeColor = dgvtoprint.GridColor
        If mywatermarklandscape Then
            syfx.Text = "水平"
        Else
            syfx.Text = "垂直"
        End If
        sytm.Value = mywatermarkopacity
        sytext.Text = mywatermarktext
        ' A title style outside 0–6 is reset to 0 before it is used as an index. This keeps
        ' SelectedIndex within range and also corrects the stored field.
        If mytitletextstyle < 0 Or mytitletextstyle > 6 Then
            mytitletextstyle = 0
        End If
        zys.SelectedIndex = mytitletextstyle
        If mysubtitlestyle < 0 Or mysubtitlestyle > 6 Then
            mysubtitlestyle = 0
        End If

        fys.SelectedIndex = mysubtitlestyle
        sytext.ForeColor = mywatermarkcolor
        sytext.Font = mywatermarkfont
        ' SetGroup selects sort and group columns by HeaderText, so it runs after the column
        ' renaming and after SetFieldToComb.
        SetGroup()
        SetAlign()
        ' RestoreFa runs after all fields have been applied to the controls, so a saved scheme can
        ' override them. The two line checkboxes are set afterwards from their fields.
        If My.Computer.FileSystem.FileExists(schemefilename) Then RestoreFa(schemefilename)
        drawheader.Checked = myisdrawpageheaderline
        drawfooter.Checked = myisdrawpagefooterline
        ' G11 is hidden in both cases. When myisshowaboutpage is False, it is also stretched to
        ' fill its parent first.
        If myisshowaboutpage = False Then
            G11.Left = 0
            G11.Top = 0
            G11.Width = G11.Parent.Width
            G11.Height = G11.Parent.Height
            G11.Visible = False
        Else
            G11.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Converts each alignment combo's text back into its alignment field. The three label strings
    ''' must match those written by SetAlign. Any other text leaves myalign at its previous value,
    ''' so that field copies the combo before it (Near for the first one).
    ''' </summary>
    Private Sub GetAlign()
        ' myalign is a single variable reused for every combo. An unrecognised label therefore
        ' carries forward the value decided for the previous combo.
        Dim s As String, myalign As StringAlignment
        s = sumalign.Text
        Select Case s
            Case "居中对齐"
                myalign = StringAlignment.Center
            Case "左对齐"
                myalign = StringAlignment.Near
            Case "右对齐"
                myalign = StringAlignment.Far
        End Select
        mySumNumberAlign = myalign
        s = tabletopleftalign.Text
        Select Case s
            Case "居中对齐"
                myalign = StringAlignment.Center
            Case "左对齐"
                myalign = StringAlignment.Near
            Case "右对齐"
                myalign = StringAlignment.Far
        End Select
        myTableTopLeftTitleAlign = myalign
        s = tabletopmiddlealign.Text
        Select Case s
            Case "居中对齐"
                myalign = StringAlignment.Center
            Case "左对齐"
                myalign = StringAlignment.Near
            Case "右对齐"
                myalign = StringAlignment.Far
        End Select
        myTableTopMiddleTitleAlign = myalign
        s = tabletoprightalign.Text
        Select Case s
            Case "居中对齐"
                myalign = StringAlignment.Center
            Case "左对齐"
                myalign = StringAlignment.Near
            Case "右对齐"
                myalign = StringAlignment.Far
        End Select
        myTableTopRightTitleAlign = myalign
        s = tablebottomleftalign.Text
        Select Case s
            Case "居中对齐"
                myalign = StringAlignment.Center
            Case "左对齐"
                myalign = StringAlignment.Near
            Case "右对齐"
                myalign = StringAlignment.Far
        End Select
        myTableBottomLeftTitleAlign = myalign
        s = tablebottommiddlealign.Text
        Select Case s
            Case "居中对齐"
                myalign = StringAlignment.Center
            Case "左对齐"
                myalign = StringAlignment.Near
            Case "右对齐"
                myalign = StringAlignment.Far
        End Select
        myTableBottomMiddleTitleAlign = myalign
        s = tablebottomrightalign.Text
        Select Case s
            Case "居中对齐"
                myalign = StringAlignment.Center
            Case "左对齐"
                myalign = StringAlignment.Near
            Case "右对齐"
                myalign = StringAlignment.Far
        End Select
        myTableBottomRightTitleAlign = myalign


    End Sub
    ''' <summary>
    ''' For each alignment field, this sets the combo's label and also the TextAlign of the matching
    ''' caption preview box. sumalign has no preview box, so only its label is set. A value other
    ''' than Center, Near or Far leaves both unchanged.
    ''' </summary>
    Private Sub SetAlign()
        Select Case mySumNumberAlign
            Case StringAlignment.Center
                sumalign.Text = "居中对齐"
            Case StringAlignment.Near
                sumalign.Text = "左对齐"
            Case StringAlignment.Far
                sumalign.Text = "右对齐"
        End Select
        Select Case myTableTopLeftTitleAlign
            Case StringAlignment.Center
                tabletopleftalign.Text = "居中对齐"
                tablel.TextAlign = HorizontalAlignment.Center
            Case StringAlignment.Near
                tabletopleftalign.Text = "左对齐"
                tablel.TextAlign = HorizontalAlignment.Left
            Case StringAlignment.Far
                tabletopleftalign.Text = "右对齐"
                tablel.TextAlign = HorizontalAlignment.Right
        End Select
        Select Case myTableTopMiddleTitleAlign
            Case StringAlignment.Center
                tabletopmiddlealign.Text = "居中对齐"
                tablem.TextAlign = HorizontalAlignment.Center
            Case StringAlignment.Near
                tabletopmiddlealign.Text = "左对齐"
                tablem.TextAlign = HorizontalAlignment.Left
            Case StringAlignment.Far
                tabletopmiddlealign.Text = "右对齐"
                tablem.TextAlign = HorizontalAlignment.Right
        End Select
        Select Case myTableTopRightTitleAlign
            Case StringAlignment.Center
                tabletoprightalign.Text = "居中对齐"
                tabler.TextAlign = HorizontalAlignment.Center
            Case StringAlignment.Near
                tabletoprightalign.Text = "左对齐"
                tabler.TextAlign = HorizontalAlignment.Left
            Case StringAlignment.Far
                tabletoprightalign.Text = "右对齐"
                tabler.TextAlign = HorizontalAlignment.Right
        End Select
        Select Case myTableBottomLeftTitleAlign
            Case StringAlignment.Center
                tablebottomleftalign.Text = "居中对齐"
                tableleft.TextAlign = HorizontalAlignment.Center
            Case StringAlignment.Near
                tablebottomleftalign.Text = "左对齐"
                tableleft.TextAlign = HorizontalAlignment.Left
            Case StringAlignment.Far
                tablebottomleftalign.Text = "右对齐"
                tableleft.TextAlign = HorizontalAlignment.Right
        End Select
        Select Case myTableBottomMiddleTitleAlign
            Case StringAlignment.Center
                tablebottommiddlealign.Text = "居中对齐"
                tablemiddle.TextAlign = HorizontalAlignment.Center
            Case StringAlignment.Near
                tablebottommiddlealign.Text = "左对齐"
                tablemiddle.TextAlign = HorizontalAlignment.Left
            Case StringAlignment.Far
                tablebottommiddlealign.Text = "右对齐"
                tablemiddle.TextAlign = HorizontalAlignment.Right
        End Select
        Select Case myTableBottomRightTitleAlign
            Case StringAlignment.Center
                tablebottomrightalign.Text = "居中对齐"
                tableright.TextAlign = HorizontalAlignment.Center
            Case StringAlignment.Near
                tablebottomrightalign.Text = "左对齐"
                tableright.TextAlign = HorizontalAlignment.Left
            Case StringAlignment.Far
                tablebottomrightalign.Text = "右对齐"
                tableright.TextAlign = HorizontalAlignment.Right
        End Select

    End Sub
    Private Sub SetGroup()
        ' Appending an empty string turns Nothing into "", so a null name and an empty name both
        ' clear the selection.
        If mysortcolumn & "" <> "" Then
            Try
                ' The stored value is a column Name, but the combo is matched by HeaderText. If
                ' the name does not resolve to a column, the exception is caught and the selection
                ' is cleared.
                sortcolumn.SelectedItem = dgvtoprint.Columns(mysortcolumn).HeaderText
            Catch ex As Exception
                sortcolumn.SelectedIndex = -1
            End Try
        Else
            sortcolumn.SelectedIndex = -1
        End If
        ' mysorttype True ticks sorta and False ticks sortd. Exactly one of the two sort options
        ' is always checked.
        If mysorttype Then
            sorta.Checked = True
            sortd.Checked = False
        Else
            sorta.Checked = False
            sortd.Checked = True
        End If
        ' The group column follows the same rules as the sort column: it is looked up by Name,
        ' shown by HeaderText, and any failed lookup clears the selection.
        If mygroupcolumne & "" <> "" Then
            Try
                groupcolumn.SelectedItem = dgvtoprint.Columns(mygroupcolumne).HeaderText
            Catch ex As Exception
                groupcolumn.SelectedIndex = -1
            End Try
        Else
            groupcolumn.SelectedIndex = -1
        End If
        If mygroupnewpage Then
            groupnewpage.Checked = True
        Else
            groupnewpage.Checked = False
        End If
        If myaddrowid Then
            addrowid.Checked = True
        Else
            addrowid.Checked = False
        End If
        If myaddrownew Then
            addrownew.Checked = True
        Else
            addrownew.Checked = False
        End If

    End Sub


End Class
