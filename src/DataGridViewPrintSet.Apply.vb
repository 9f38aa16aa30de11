' Fills the dialog's column pickers from dgvtoprint and switches option panels by print type. On
' apply, it validates the margins and copies every setting into this form's fields and onto the
' showpreview form. It sorts the grid if a sort column was chosen, then opens or refreshes the
' preview. Every column list shows header text, while settings store the column Name. GetItemName
' turns header text back into a Name by scanning colcount columns, so SetFieldToComb must run
' before any handler that uses colcount. Column edits such as visibility, alignment and fonts go
' straight into dgvtoprint, keyed by curitem, which the C1 selection sets.
Imports System.Drawing
Imports System.ComponentModel



Imports Microsoft.Office.Interop
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Windows.Forms



Partial Public Class DataGridViewPrintSet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds every column list in on-screen order. C1 items are checked by column visibility, and
    ''' hz items are checked where IsHzColumn matches the column Name against myhzcolumns. It also
    ''' stores colcount for the other handlers, and the grid needs at least one column, since index
    ''' 0 is selected at the end.
    ''' </summary>
    Private Sub SetFieldToComb()
        C1.Items.Clear()
        colcount = dgvtoprint.ColumnCount
        ' display holds column indexes and depart holds their DisplayIndex keys, so sorting the
        ' keys reorders the indexes.
        Dim display(colcount - 1) As Integer
        Dim depart(colcount - 1) As Object
        Dim i As Integer
        For i = 0 To colcount - 1 Step 1
            display(i) = i
            depart(i) = dgvtoprint.Columns(i).DisplayIndex
        Next
        ' Array.Sort with a key array moves display in step with depart. For example, DisplayIndex
        ' values 2,0,1 sort display from 0,1,2 to 1,2,0, so column 1 is listed first.
        Array.Sort(depart, display)
        For i = 0 To colcount - 1 Step 1
            C1.Items.Add(dgvtoprint.Columns(display(i)).HeaderText, dgvtoprint.Columns(display(i)).Visible)
        Next
        ' Selecting the first entry raises C1_SelectedIndexChanged, which sets curitem and loads
        ' that column's alignment and font.
        C1.SelectedIndex = 0

        hz.Items.Clear()
        For i = 0 To colcount - 1 Step 1
            ' The checked state here mirrors myhzcolumns, which GethzColumns rebuilds from these
            ' same check boxes on apply.
            hz.Items.Add(dgvtoprint.Columns(display(i)).HeaderText, IsHzColumn(myhzcolumns, dgvtoprint.Columns(display(i)).Name))
        Next
        hz.SelectedIndex = 0


       
        sortcolumn.Items.Clear()
        groupcolumn.Items.Clear()

        ' The leading blank entry means no column; GetItemName returns an empty name when no
        ' header matches it.
        sortcolumn.Items.Add("")
        groupcolumn.Items.Add("")


        For i = 0 To colcount - 1 Step 1
            sortcolumn.Items.Add(dgvtoprint.Columns(display(i)).HeaderText)
            groupcolumn.Items.Add(dgvtoprint.Columns(display(i)).HeaderText)

        Next


    End Sub

    ''' <summary>
    ''' Shows exactly one of the pt, fl, fy and gz panels for printtype 1 to 4 and checks the
    ''' matching radio button. Any other value changes nothing. The CheckedChanged handlers that
    ''' this triggers read the same value back from the buttons, so the repeated call makes the same
    ''' settings.
    ''' </summary>
    Private Sub SetTS()
        Select Case printtype
            Case 1
                gz.Visible = False
                fl.Visible = False
                fy.Visible = False
                pt.Visible = True
                R1.Checked = True
            Case 2
                fl.Visible = True
                gz.Visible = False
                fy.Visible = False
                pt.Visible = False
                R2.Checked = True
            Case 3
                fl.Visible = False
                gz.Visible = False
                fy.Visible = True
                pt.Visible = False
                R3.Checked = True
            Case 4
                fl.Visible = False
                gz.Visible = True
                fy.Visible = False
                pt.Visible = False
                R4.Checked = True
        End Select
    End Sub

  
    ''' <summary>
    ''' All four radio handlers share this body. Whichever event fires, including the one for the
    ''' button being unchecked, printtype comes from the first checked button in R1 to R4 order, so
    ''' the result is the same. If no button is checked, printtype keeps its value.
    ''' </summary>
    Private Sub R1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles R1.CheckedChanged
        If R1.Checked Then
            printtype = 1
        ElseIf R2.Checked Then
            printtype = 2
        ElseIf R3.Checked Then
            printtype = 3
        ElseIf R4.Checked Then
            printtype = 4
        End If
        SetTS()
    End Sub


    Private Sub R2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles R2.CheckedChanged
        If R1.Checked Then
            printtype = 1
        ElseIf R2.Checked Then
            printtype = 2
        ElseIf R3.Checked Then
            printtype = 3
        ElseIf R4.Checked Then
            printtype = 4
        End If
        SetTS()
    End Sub

    Private Sub R3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles R3.CheckedChanged
        If R1.Checked Then
            printtype = 1
        ElseIf R2.Checked Then
            printtype = 2
        ElseIf R3.Checked Then
            printtype = 3
        ElseIf R4.Checked Then
            printtype = 4
        End If
        SetTS()
    End Sub

    Private Sub R4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles R4.CheckedChanged
        If R1.Checked Then
            printtype = 1
        ElseIf R2.Checked Then
            printtype = 2
        ElseIf R3.Checked Then
            printtype = 3
        ElseIf R4.Checked Then
            printtype = 4
        End If
        SetTS()
    End Sub

    ''' <summary>
    ''' Runs the apply path without a button click, so the preview is built from the dialog's
    ''' current settings.
    ''' </summary>
    Public Sub start()
        Button3_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' On first show, this button just closes the dialog. Otherwise it hides the dialog and reopens
    ''' the preview with needrefresh False, where apply sets it True.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        If isfirsttimeshow Then
            Me.Close()
        Else
            Me.Visible = False '隐藏自身

            showpreview.needrefresh = False
            Try
                ' ShowDialog throws when the form is already visible, and the catch then falls
                ' back to making it visible.
                showpreview.ShowDialog()
            Catch ex As Exception
                showpreview.Visible = True
            End Try
        End If

    End Sub
  
    ''' <summary>
    ''' Applies all settings. The four margins are checked in left, right, top, bottom order. The
    ''' first one that is not numeric shows a message, takes focus and aborts before any value is
    ''' copied.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click


        If Not IsNumeric(pagemarginl.Text) Then
            MsgBox("页面左边距设置不正确，必须是有效的数字")
            pagemarginl.Focus()
            Exit Sub
        End If
       
        If Not IsNumeric(pagemarginr.Text) Then
            MsgBox("页面右边距设置不正确，必须是有效的数字")
            pagemarginr.Focus()
            Exit Sub

        End If

       
        If Not IsNumeric(pagemargint.Text) Then
            MsgBox("页面上边距设置不正确，必须是有效的数字")
            pagemargint.Focus()
            Exit Sub

        End If
        

        If Not IsNumeric(pagemarginb.Text) Then
            MsgBox("页面下边距设置不正确，必须是有效的数字")
            pagemarginb.Focus()
            Exit Sub

        End If

        ' Each margin is multiplied by 10 and rounded by CInt. For example, "2.54" gives 25.4 and
        ' then 25, while "0.25" gives 2.5 and then 2 under banker's rounding.
        mypapermarign.Left = CInt(CDec(pagemarginl.Text) * 10)
        mypapermarign.Right = CInt(CDec(pagemarginr.Text) * 10)
        mypapermarign.Top = CInt(CDec(pagemargint.Text) * 10)
        mypapermarign.Bottom = CInt(CDec(pagemarginb.Text) * 10)

        mypagel = pagel.Text
        mypagem = pagem.Text
        mypager = pager.Text
        mypageleft = pageleft.Text
        mypageright = pageright.Text
        mypagemiddle = pagemiddle.Text
        mytablel = tablel.Text
        mytablem = tablem.Text
        mytabler = tabler.Text
        mytableleft = tableleft.Text
        mytablemiddle = tablemiddle.Text
        mytableright = tableright.Text

        If gsf.Checked Then
            autoformat = True
        Else
            autoformat = False
        End If
        ' Most settings below are written twice: to the preview's property and to this form's
        ' field of the same name, so both hold the value.
        showpreview.printtype = printtype
        showpreview.mywindowtext = mywindowtext
        showpreview.ztitle = maintitle.Text
        ztitle = maintitle.Text
        ' Clone gives the preview its own Font object, separate from the one the title box keeps
        ' using.
        showpreview.ztitlefont = CType(maintitle.Font.Clone, Font)
        ' ParaPaperType must run before paperkind and papername are forwarded just below.
        ParaPaperType()

        showpreview.myIsDGVCellValignmentCenter = myIsDGVCellValignmentCenter
        showpreview.paperkind = paperkind
        showpreview.mypapermargin = mypapermarign
        showpreview.papername = papername

        showpreview.ftitle = subtitle.Text
        ftitle = subtitle.Text

        showpreview.ftitlefont = CType(subtitle.Font.Clone, Font)

        ' Only the landscape entry sets landscape; any other text, including an empty one, gives
        ' portrait.
        If fx.Text = "横向" Then
            showpreview.PaperLandscape = True
            PaperLandscape = True
        Else
            showpreview.PaperLandscape = False
            PaperLandscape = False
        End If

        ' Text matching none of the three alignment entries leaves both bgalignment values
        ' unchanged.
        Select Case dq.Text
            Case "居中对齐"
                showpreview.bgalignment = StringAlignment.Center
                bgalignment = StringAlignment.Center
            Case "左对齐"
                showpreview.bgalignment = StringAlignment.Near
                bgalignment = StringAlignment.Near
            Case "右对齐"
                showpreview.bgalignment = StringAlignment.Far
                bgalignment = StringAlignment.Far
        End Select

        If kd.Checked Then
            showpreview.zoomtopaperwidth = True
            zoomtopaperwidth = True
        Else
            showpreview.zoomtopaperwidth = False
            zoomtopaperwidth = False
        End If

        If gd.Checked Then
            showpreview.autoresizerowheight = True
            autoresizerowheight = True
        Else
            showpreview.autoresizerowheight = False
            autoresizerowheight = False
        End If
        showpreview.minfontsize = CInt(minsize.Text)
        minfontsize = CInt(minsize.Text)

        If bt.Checked Then
            showpreview.reppagetitle = True

            reppagetitle = True
        Else
            showpreview.reppagetitle = False
            reppagetitle = False
        End If

        If bj.Checked Then
            printbackcolor = True
            showpreview.printbackcolor = True
        Else
            printbackcolor = False
            showpreview.printbackcolor = False
        End If

        ' The four named choices map to fixed four-character codes. Other text is used as typed
        ' only if it is exactly four characters long and numeric, so "1001" is kept while "12" or
        ' "abcd" becomes "1111".
        Select Case bk.Text
            Case "表格线"
                showpreview.myborder = "1111"
                myborder = "1111"
            Case "仅横线"
                showpreview.myborder = "0101"
                myborder = "0101"
            Case "仅竖线"
                showpreview.myborder = "1010"
                myborder = "1010"
            Case "无线"
                showpreview.myborder = "0000"
                myborder = "0000"
            Case Else
                If Not (Len(bk.Text) = 4) Or Not IsNumeric(bk.Text) Then
                    myborder = "1111"
                Else
                    myborder = bk.Text
                End If

                showpreview.myborder = myborder
        End Select

        ' The numeric controls return Decimal, which is narrowed to Single for the preview.
        showpreview.linespace = CSng(gzjj.Value)
        linespace = CSng(gzjj.Value)

        If lz.Checked Then
            showpreview.printzero = True
            printzero = True
        Else
            showpreview.printzero = False
            printzero = False
        End If

        showpreview.mycolumns = CInt(ls.Text)
        mycolumns = CInt(ls.Text)

        showpreview.columnspace = CSng(ljj.Value)
        columnspace = CSng(ljj.Value)
        If zh.Checked Then
            showpreview.lastpagemode = True
            lastpagemode = True
        Else
            showpreview.lastpagemode = False
            lastpagemode = False
        End If
        showpreview.fixedcols = CInt(columns.Text)
        fixedcols = CInt(columns.Text)

        ' Appending "" turns an empty selection (Nothing) into "", and GetItemName then maps the
        ' header text to the column Name.
        mysortcolumn = GetItemName(sortcolumn.SelectedItem & "")
        mygroupcolumne = GetItemName(groupcolumn.SelectedItem & "")

        ' The sort is applied to the grid itself before the grid is handed to the preview, so the
        ' preview sees the rows already reordered.
        If mysortcolumn & "" <> "" Then

            If sorta.Checked Then

                dgvtoprint.Sort(dgvtoprint.Columns(mysortcolumn), ListSortDirection.Ascending)
            Else
                dgvtoprint.Sort(dgvtoprint.Columns(mysortcolumn), ListSortDirection.Descending)
            End If

        End If

        showpreview.dgvtoprint = dgvtoprint

        showpreview.documentname = documentname
        showpreview.pagel = mypagel
        showpreview.pagem = mypagem
        showpreview.pager = mypager
        showpreview.pageleft = mypageleft
        showpreview.pageright = mypageright
        showpreview.pagemiddle = mypagemiddle
        showpreview.tablel = mytablel
        showpreview.tablem = mytablem
        showpreview.tabler = mytabler
        showpreview.tableleft = mytableleft
        showpreview.tablemiddle = mytablemiddle
        showpreview.tableright = mytableright
        showpreview.footerfont = myfooterfont
        showpreview.headerfont = myheaderfont
        showpreview.topfont = mytopfont
        showpreview.bottomfont = mybottomfont
        showpreview.footercolor = myfootercolor
        showpreview.headercolor = myheadercolor
        showpreview.defaultcolor = mydefaultcolor

        If syfx.Text = "垂直" Then
            mywatermarklandscape = False
        Else
            mywatermarklandscape = True
        End If

        ' Opacity outside 0 to 255 falls back to 128 before CByte runs, so 300 becomes 128 rather
        ' than overflowing.
        If sytm.Value > 255 Or sytm.Value < 0 Then
            mywatermarkopacity = 128
        Else
            mywatermarkopacity = CByte(sytm.Value)
        End If

        mywatermarktext = sytext.Text
        mytitletextstyle = zys.SelectedIndex
        mysubtitlestyle = fys.SelectedIndex
       
        ' Style indexes outside 0 to 6 are reset to 0; this includes -1 when nothing is selected.
        If mytitletextstyle < 0 Or mytitletextstyle > 6 Then
            mytitletextstyle = 0
        End If
        If mysubtitlestyle < 0 Or mysubtitlestyle > 6 Then
            mysubtitlestyle = 0
        End If
        showpreview.mywatermarkcolor = mywatermarkcolor
        showpreview.mywatermarkfont = mywatermarkfont
        showpreview.mywatermarklandscape = mywatermarklandscape
        showpreview.mywatermarkopacity = mywatermarkopacity
        showpreview.mywatermarktext = mywatermarktext
        showpreview.myshapedepth = myshapedepth
        showpreview.mytitletextstyle = mytitletextstyle
        showpreview.mysubtitlestyle = mysubtitlestyle
        myrightt = rightt.Text
        myrightm = rightm.Text
        myrightb = rightb.Text
        showpreview.myrightt = myrightt
        showpreview.myrightm = myrightm
        showpreview.myrightb = myrightb
        showpreview.myrightfont = myrightfont
        showpreview.myrightcolor = myrightcolor
        ' Rebuilds myhzcolumns from the hz check boxes so that the preview receives the current
        ' choice.
        GethzColumns()
        showpreview.myhzcolumns = myhzcolumns
        showpreview.myhzfont = myhzfont
        showpreview.myhzforecolor = myhzforecolor
        showpreview.myhzbackcolor = myhzbackcolor
        showpreview.myheader = myheader
        ' The sort direction is only recorded here, because the sort itself already ran above; the
        ' three flags that follow are forwarded further down.
        If sorta.Checked Then
            mysorttype = True
        Else
            mysorttype = False
        End If
        If groupnewpage.Checked Then
            mygroupnewpage = True
        Else
            mygroupnewpage = False
        End If
        If addrowid.Checked Then
            myaddrowid = True
        Else
            myaddrowid = False
        End If

        If addrownew.Checked Then
            myaddrownew = True
        Else
            myaddrownew = False
        End If

        showpreview.mygroupcolumne = mygroupcolumne


        showpreview.mygroupnewpage = mygroupnewpage

        showpreview.myaddrowid = myaddrowid
        showpreview.myaddrownew = myaddrownew
        showpreview.myIsImmediatePrintNotPreviewShowPrintDialog = myIsImmediatePrintNotPreviewShowPrintDialog
        showpreview.myisimmediateprint = myisimmediateprint

        ' The dialog hides before the preview opens, which matters because the preview may open
        ' modally.
        Me.Visible = False
        showpreview.currentprintername = currentprintname

        showpreview.autoformat = autoformat

        showpreview.myisuseAPIprintDialog = myisuseAPIprintDialog
        ' GetAlign fills the six title alignment fields that are copied right after it.
        GetAlign()

        showpreview.myTableTopLeftTitleAlign = myTableTopLeftTitleAlign

        showpreview.myTableTopMiddleTitleAlign = myTableTopMiddleTitleAlign

        showpreview.myTableTopRightTitleAlign = myTableTopRightTitleAlign
        showpreview.myTableBottomLeftTitleAlign = myTableBottomLeftTitleAlign

        showpreview.myTableBottomMiddleTitleAlign = myTableBottomMiddleTitleAlign

        showpreview.myTableBottomRightTitleAlign = myTableBottomRightTitleAlign
        showpreview.mySumNumberAlign = mySumNumberAlign
        showpreview.mypagebackgroundimage = mypagebackgroundimage

        myisdrawpagefooterline = drawfooter.Checked
        myisdrawpageheaderline = drawheader.Checked

        showpreview.myisdrawpagefooterline = myisdrawpagefooterline
        showpreview.myisdrawpageheaderline = myisdrawpageheaderline

        ' Marks the preview for rebuilding, unlike Button4, which reopens it with needrefresh
        ' False.
        showpreview.needrefresh = True

        ' A preview that is already visible is shown on top and has its DataGridViewPrint1
        ' invalidated so it redraws with the new settings. Otherwise it is opened modally, and if
        ' ShowDialog throws, it is shown modelessly and MyRefresh is called instead.
        If showpreview.Visible Then

            showpreview.Show()
            showpreview.TopMost = True
            showpreview.DataGridViewPrint1.InvalidatePreview()

        Else

            Try
                showpreview.ShowDialog()

            Catch ex As Exception

                showpreview.Visible = True
                showpreview.MyRefresh()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Joins the Names of checked hz items with ";" in list order, with no leading separator.
    ''' Checked columns named A and C give "A;C", and no checks give "".
    ''' </summary>
    Private Sub GethzColumns()
        myhzcolumns = ""
        For i = 0 To hz.Items.Count - 1 Step 1
            If hz.GetItemChecked(i) Then
                If myhzcolumns = "" Then
                    myhzcolumns = GetItemName(hz.Items(i))
                Else
                    myhzcolumns = myhzcolumns & ";" & GetItemName(hz.Items(i))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' When a paper is selected, asks definepaper.GetPrintForm for the PaperSize that matches the
    ''' printer and paper text. A custom size keeps the returned PaperName, while any other size
    ''' uses the selected text with the returned Kind. With no selection, paperkind and papername
    ''' keep their previous values.
    ''' </summary>
    Private Sub ParaPaperType()
        Dim tmysstring() As String
        Dim ppt As PrinterSettings
        Dim newpaper As PaperSize
        If papertype.SelectedItem = "" Then

         
        Else

            tmysstring = Split(papertype.Tag, ",")

            ppt = New PrinterSettings
            ' The printer name is applied only when it is non-empty and passes IsValidPrinterName.
            If currentprintname <> "" Then
                If IsValidPrinterName(currentprintname) Then
                    ppt.PrinterName = currentprintname
                End If
            End If

            newpaper = definepaper.GetPrintForm(currentprintname, papertype.SelectedItem)

            If newpaper.Kind = PaperKind.Custom Then
                paperkind = PaperKind.Custom
                papername = newpaper.PaperName
            Else
                papername = papertype.SelectedItem
                paperkind = newpaper.Kind
            End If

        End If

    End Sub


    ''' <summary>
    ''' Shows or hides the grid column whose header matches the item selected in C1. It reads
    ''' e.NewValue because ItemCheck fires before the check state changes. The first matching header
    ''' wins, and with no match nothing changes.
    ''' </summary>
    Private Sub C1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles C1.ItemCheck
        Dim nitem As String = ""
        Dim i As Integer
        For i = 0 To colcount - 1 Step 1
            If dgvtoprint.Columns(i).HeaderText = C1.SelectedItem Then
                nitem = dgvtoprint.Columns(i).Name
                Exit For
            End If
        Next
        If nitem = "" Then
            Exit Sub
        End If

        If e.NewValue = CheckState.Checked Then

            dgvtoprint.Columns(nitem).Visible = True
 
        Else
            dgvtoprint.Columns(nitem).Visible = False

        End If
  
    End Sub

    ''' <summary>
    ''' Maps header text to a column Name by scanning the first colcount columns; the first match
    ''' wins, and "" is returned when none matches. For example, the header "Qty" on a column named
    ''' colQty returns "colQty".
    ''' </summary>
    Private Function GetItemName(ByVal tt As Object) As String
        Dim tstring As String = ""
        Dim i As Integer
        For i = 0 To colcount - 1 Step 1
            If dgvtoprint.Columns(i).HeaderText = tt Then
                tstring = dgvtoprint.Columns(i).Name

                Exit For
            End If
        Next
        Return tstring
    End Function

    ''' <summary>
    ''' Sets curitem and shows that column's alignment, wrap mode and font. Top, middle and bottom
    ''' variants of the same horizontal alignment all show the same text.
    ''' </summary>
    Private Sub C1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1.SelectedIndexChanged
        If C1.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim myalign As DataGridViewContentAlignment
        Dim mywrapmode As DataGridViewTriState


        curitem = GetItemName(C1.SelectedItem)
        myalign = dgvtoprint.Columns(curitem).DefaultCellStyle.Alignment
        mywrapmode = dgvtoprint.Columns(curitem).DefaultCellStyle.WrapMode

        Select Case myalign
            Case DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.TopCenter
                ldq.Text = "居中对齐"
            Case DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.TopLeft
                ldq.Text = "左对齐"
            Case DataGridViewContentAlignment.NotSet
                ldq.Text = "未设置"
            Case DataGridViewContentAlignment.BottomRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.TopRight
                ldq.Text = "右对齐"
        End Select

        Select Case mywrapmode
            Case DataGridViewTriState.NotSet
                ml.Text = "未设置"
            Case DataGridViewTriState.True
                ml.Text = "允许"
            Case DataGridViewTriState.False
                ml.Text = "不允许"
        End Select
        ' Font and colours load only when the column has its own style; otherwise the previous
        ' column's display stays as it was.
        If dgvtoprint.Columns(curitem).HasDefaultCellStyle Then
            columnfont.Font = dgvtoprint.Columns(curitem).DefaultCellStyle.Font
            columnfont.ForeColor = dgvtoprint.Columns(curitem).DefaultCellStyle.ForeColor
            columnfont.BackColor = dgvtoprint.Columns(curitem).DefaultCellStyle.BackColor
        End If

    End Sub

    ''' <summary>
    ''' Writes the chosen alignment to the current column, always using the Middle variant. Text
    ''' outside the list leaves myalign at NotSet, the enum's zero value, and no current column
    ''' means no change.
    ''' </summary>
    Private Sub dq_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ldq.SelectedIndexChanged
        If curitem = "" Then
            Exit Sub
        End If

        Dim myalign As DataGridViewContentAlignment
        Select Case ldq.Text
            Case "未设置"
                myalign = DataGridViewContentAlignment.NotSet

            Case "居中对齐"
                myalign = DataGridViewContentAlignment.MiddleCenter

            Case "左对齐"
                myalign = DataGridViewContentAlignment.MiddleLeft

            Case "右对齐"
                myalign = DataGridViewContentAlignment.MiddleRight

            Case Else

        End Select
        dgvtoprint.Columns(curitem).DefaultCellStyle.Alignment = myalign
    End Sub

    ''' <summary>
    ''' Sets the font for the whole grid's cells, opening the dialog seeded with the font currently
    ''' shown.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        FontDialog1.Font = fontshow.Font
        If FontDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            fontshow.Font = FontDialog1.Font
            dgvtoprint.DefaultCellStyle.Font = FontDialog1.Font
        End If
    End Sub

    ''' <summary>
    ''' Sets the column header font through ColumnHeadersDefaultCellStyle, and fonts set on single
    ''' columns are left untouched.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        FontDialog1.Font = headerfont.Font
        If FontDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            headerfont.Font = FontDialog1.Font
            dgvtoprint.ColumnHeadersDefaultCellStyle.Font = FontDialog1.Font
        End If
    End Sub

    ''' <summary>
    ''' Sets the font for the current column only. The dialog is seeded from the column's own style
    ''' when it has one; otherwise it opens with whatever font FontDialog1 held last.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        If curitem = "" Then
            Exit Sub
        End If
        If dgvtoprint.Columns(curitem).HasDefaultCellStyle Then
            FontDialog1.Font = dgvtoprint.Columns(curitem).DefaultCellStyle.Font
        End If
        If FontDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            columnfont.Font = FontDialog1.Font
            dgvtoprint.Columns(curitem).DefaultCellStyle.Font = FontDialog1.Font
        End If

    End Sub
    

  
End Class
