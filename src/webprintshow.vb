' Replays a list of recorded print commands through the myp printing object and answers its
' page-setup and header/footer events. When myp raises QueryDefaultPageSettings, the handler
' supplies the starting paper, margins and orientation from the public fields. When it raises
' HeaderFooterOut, the handler fills the header and footer templates with the page count and
' current page number. When it raises PrintDocument, the handler draws the body. The body handler
' walks myprintstring in order and dispatches on each record's cs1 value to page breaks, shapes,
' text, cells, images or a grid taken from a myprinttable entry. Drawing position is shared state
' on myp: records may move Currentx and Currenty, and text and cell records advance the row
' afterwards, so the order of records is the order of layout. The public fields are read inside
' these handlers, so they need to hold their values before myp raises the events.
Imports System.ComponentModel
Imports System.Web.HttpUtility

Public Class WebPrintShow
    ''' <summary>
    ''' Starting paper kind. Any value above PaperKind.Custom, that is any standard kind, is looked
    ''' up by kind. Custom makes the lookup use mypapername instead.
    ''' </summary>
    Public thepaperkind As System.Drawing.Printing.PaperKind = Drawing.Printing.PaperKind.A4
    ''' <summary>
    ''' Default margins of 100 on every side, handed back to myp as the initial page margins; in the
    ''' Margins type that is one inch each.
    ''' </summary>
    Public mypapermargin As Drawing.Printing.Margins = New Drawing.Printing.Margins(100, 100, 100, 100)
    ''' <summary>
    ''' Initial orientation handed back to myp; False means portrait.
    ''' </summary>
    Public myispaperlandscape As Boolean = False
    ''' <summary>
    ''' Header templates for the left, middle and right parts; any page-number or total-page tokens
    ''' in them are replaced in HeaderFooterOut.
    ''' </summary>
    Public pagel As String
    Public pagem As String
    Public pager As String
    ''' <summary>
    ''' Footer templates for the left, middle and right parts, filled the same way as the header
    ''' ones.
    ''' </summary>
    Public pageleft As String
    Public pageright As String
    Public pagemiddle As String
    ''' <summary>
    ''' Fonts and colors passed along with the footer and header text; nothing here gives them a
    ''' default.
    ''' </summary>
    Public footerfont As Font
    Public headerfont As Font
    Public footercolor As Color
    Public headercolor As Color
    Dim MYSEPARATOR As String = vbNullChar
    Dim LINESeparator As String = ChrW(1) & ChrW(3)
    ''' <summary>
    ''' Paper name used for the lookup only when thepaperkind is Custom or below.
    ''' </summary>
    Public mypapername As String = ""
    ''' <summary>
    ''' Fills myp's starting page settings from the fields. Margins and orientation are always
    ''' overwritten. The paper size is replaced only when definepaper returns a form, so a Nothing
    ''' result leaves whatever size myp passed in.
    ''' </summary>
    Private Sub myp_QueryDefaultPageSettings(ByRef mypapersize As System.Drawing.Printing.PaperSize, ByRef thePaperMargin As System.Drawing.Printing.Margins, ByRef isPaperLandscape As Boolean) Handles myp.QueryDefaultPageSettings
        thePaperMargin = mypapermargin
        isPaperLandscape = myispaperlandscape
        Dim tmpsize As Printing.PaperSize
        ' For example, A4 takes the first branch, while Custom takes the second and uses the name
        ' in mypapername.
        If thepaperkind > Printing.PaperKind.Custom Then
            tmpsize = definepaper.GetPrintForm(myp.GetCurrentPrinterName, thepaperkind)
        Else
            tmpsize = definepaper.GetPrintForm(myp.GetCurrentPrinterName, mypapername)
        End If
        If tmpsize Is Nothing Then
            Exit Sub
        End If
        mypapersize = tmpsize
    End Sub

    ''' <summary>
    ''' Builds the header and footer text for one page and hands each to myp; pages is used as the
    ''' total and curpage as the current number. The footer is sent before the header, and both
    ''' calls pass 0 as the last argument.
    ''' </summary>
    Private Sub myp_HeaderFooterOut(ByVal pages As Integer, ByVal curpage As Integer) Handles myp.HeaderFooterOut
        Dim tpl, tpm, tpr As String
        ' Appending an empty string turns an unset template (Nothing) into an empty string, so the
        ' Replace calls below never run on Nothing.
        tpl = pageleft & ""     '设置页脚标题
        tpm = pagemiddle & ""     '设置页脚标题
        tpr = pageright & ""     '设置页脚标题
        '打印页脚
        tpl = tpl.Replace("[页码]", curpage)
        tpl = tpl.Replace("[总页数]", pages)
        tpm = tpm.Replace("[页码]", curpage)
        tpm = tpm.Replace("[总页数]", pages)
        tpr = tpr.Replace("[页码]", curpage)
        tpr = tpr.Replace("[总页数]", pages)
        ' The footer goes out first, using the footer font and color.
        myp.PrintFooter(tpl, tpm, tpr, footerfont, footercolor, 0)
        ' Header text comes from pagel, pagem and pager, which are separate from the footer's
        ' pageleft, pagemiddle and pageright.
        tpl = pagel & ""     '设置页眉标题
        tpm = pagem & ""     '设置页眉标题
        tpr = pager & ""     '设置页眉标题
        '打印页眉
        tpl = tpl.Replace("[页码]", curpage)
        tpl = tpl.Replace("[总页数]", pages)
        tpm = tpm.Replace("[页码]", curpage)
        tpm = tpm.Replace("[总页数]", pages)
        tpr = tpr.Replace("[页码]", curpage)
        tpr = tpr.Replace("[总页数]", pages)
        myp.PrintHeader(tpl, tpm, tpr, headerfont, headercolor, 0)
    End Sub
    ''' <summary>
    ''' Replays every record of myprintstring in array order, choosing the drawing call by the text
    ''' in cs1; a record whose cs1 matches no case is skipped. Record values are compared with "1"
    ''' or converted to numbers as they are assigned or passed, so a value that cannot be converted
    ''' raises an exception unless that step sits inside a Try.
    ''' </summary>
    Private Sub myp_PrintDocument() Handles myp.PrintDocument
        Dim i As Integer
        ' These are declared outside the loop, so margins, kind and orientation carry over between
        ' records. A page record whose margins fail to convert keeps the previous record's
        ' margins, or zero margins if none came before.
        Dim newpagemargin As New Drawing.Printing.Margins(0, 0, 0, 0)
        Dim newpagekind As Integer
        Dim newpageIsPaperLandscape As Boolean
        Dim drawcolor As Drawing.Color
        Dim mydefaultfont As Font
        Dim cellalign As Integer
        Dim cellvalign As Integer

        Dim cellismulline, cellisnoclip, cellisrightleft, cellisVertical As Boolean
        Dim cellminfontsize As Single
        Dim celltextoutstyle As Integer
        Dim imagewidth As Single
        Dim imageheight As Single
        Dim drawimagew, drawimageh As Single


        Dim tmpimage As Image
        For i = 0 To myprintstring.Length - 1
            With myprintstring(i)
                Select Case .cs1
                    ' Each newpage variant reads margins from cs4 to cs7 in Margins order (left,
                    ' right, top, bottom), the paper kind from cs2, and landscape as cs3 being
                    ' "1". It then calls the NewPage overload that takes the subset noted in each
                    ' case.
                    Case "newpage"
                        Try
                            ' A conversion failure is swallowed, leaving newpagemargin at its
                            ' earlier value.
                            newpagemargin = New Drawing.Printing.Margins(.cs4, .cs5, .cs6, .cs7)
                        Catch ex As Exception

                        End Try
                        newpagekind = .cs2
                        newpageIsPaperLandscape = IIf(.cs3 = "1", True, False)
                        ' All three settings are passed, with the integer kind cast to PaperKind.
                        myp.NewPage(CType(newpagekind, Printing.PaperKind), newpagemargin, newpageIsPaperLandscape)
                    Case "newpage2"
                        ' Calls NewPage with no arguments; none of cs2 to cs7 are read.
                        myp.NewPage()
                    Case "newpage3"
                        Try
                            newpagemargin = New Drawing.Printing.Margins(.cs4, .cs5, .cs6, .cs7)
                        Catch ex As Exception

                        End Try
                        newpagekind = .cs2
                        newpageIsPaperLandscape = IIf(.cs3 = "1", True, False)
                        ' Kind and orientation are computed, but only the margins are passed.
                        myp.NewPage(newpagemargin)
                    Case "newpage4"
                        Try
                            newpagemargin = New Drawing.Printing.Margins(.cs4, .cs5, .cs6, .cs7)
                        Catch ex As Exception

                        End Try
                        newpagekind = .cs2
                        newpageIsPaperLandscape = IIf(.cs3 = "1", True, False)
                        ' Only the orientation is passed.
                        myp.NewPage(newpageIsPaperLandscape)
                    Case "newpage5"
                        Try
                            newpagemargin = New Drawing.Printing.Margins(.cs4, .cs5, .cs6, .cs7)
                        Catch ex As Exception

                        End Try
                        newpagekind = .cs2
                        newpageIsPaperLandscape = IIf(.cs3 = "1", True, False)
                        ' Margins and orientation are passed.
                        myp.NewPage(newpagemargin, newpageIsPaperLandscape)
                    Case "newpage6"
                        Try
                            newpagemargin = New Drawing.Printing.Margins(.cs4, .cs5, .cs6, .cs7)
                        Catch ex As Exception

                        End Try
                        newpagekind = .cs2
                        newpageIsPaperLandscape = IIf(.cs3 = "1", True, False)
                        ' Each Case of a Select Case is its own block, so tmppap can be declared
                        ' again in the cases that follow.
                        Dim tmppap As Printing.PaperKind = newpagekind
                        ' Only the paper kind is passed.
                        myp.NewPage(tmppap)
                    Case "newpage7"
                        Try
                            newpagemargin = New Drawing.Printing.Margins(.cs4, .cs5, .cs6, .cs7)
                        Catch ex As Exception

                        End Try
                        newpagekind = .cs2
                        newpageIsPaperLandscape = IIf(.cs3 = "1", True, False)
                        Dim tmppap As Printing.PaperKind = newpagekind
                        ' Kind and margins are passed.
                        myp.NewPage(tmppap, newpagemargin)
                    Case "newpage8"
                        Try
                            newpagemargin = New Drawing.Printing.Margins(.cs4, .cs5, .cs6, .cs7)
                        Catch ex As Exception

                        End Try
                        newpagekind = .cs2
                        newpageIsPaperLandscape = IIf(.cs3 = "1", True, False)
                        Dim tmppap As Printing.PaperKind = newpagekind
                        ' Kind and orientation are passed.
                        myp.NewPage(tmppap, newpageIsPaperLandscape)
                    Case "newpage9"
                        Try
                            newpagemargin = New Drawing.Printing.Margins(.cs4, .cs5, .cs6, .cs7)
                        Catch ex As Exception

                        End Try
                        newpagekind = .cs2
                        newpageIsPaperLandscape = IIf(.cs3 = "1", True, False)
                        Dim tmppap As Printing.PaperKind = newpagekind
                        ' Kind, margins and orientation are passed, the same set as the plain
                        ' newpage record.
                        myp.NewPage(tmppap, newpagemargin, newpageIsPaperLandscape)
                    ' The color text in cs6 is converted first; cs2 to cs5 and cs7 to cs9 are
                    ' handed straight to DrawArc.
                    Case "arc"
                        drawcolor = ConvertStringToColor(.cs6)
                        myp.DrawArc(.cs2, .cs3, .cs4, .cs5, drawcolor, .cs7, .cs8, .cs9)
                    ' Draws one text cell, then moves down by the height of the text just drawn.
                    Case "cell"
                        drawcolor = ConvertStringToColor(.cs6)
                        mydefaultfont = ConvertStringToFont(.cs5)
                        ' A cs17 or cs18 of -1 keeps myp's current x or y, and any other value
                        ' moves there first. These conversions are not inside a Try, so
                        ' non-numeric text raises out of the handler.
                        If CSng(.cs17) <> -1 Then myp.Currentx = .cs17
                        If CSng(.cs18) <> -1 Then myp.Currenty = .cs18
                        Dim cellborder As String = .cs7
                        Dim cellheight, cellwidth As Single
                        cellwidth = .cs3
                        cellheight = .cs4
                        ' A zero or negative width means the full printable width; for example, a
                        ' cs3 of 0 with PaperPrintWidth 19 gives 19.
                        If cellwidth <= 0 Then
                            cellwidth = myp.PaperPrintWidth
                        End If

                        ' The alignment codes are later cast to StringAlignment, where 0, 1 and 2
                        ' are Near, Center and Far.
                        cellalign = .cs9
                        cellvalign = .cs10
                        ' Each of cs11 to cs14 counts as true only when it is exactly "1"; any
                        ' other text, including "true", is false.
                        If .cs11 = "1" Then
                            cellismulline = True
                        Else
                            cellismulline = False
                        End If
                        If .cs12 = "1" Then
                            cellisnoclip = True
                        Else
                            cellisnoclip = False
                        End If
                        If .cs13 = "1" Then
                            cellisrightleft = True
                        Else
                            cellisrightleft = False
                        End If
                        If .cs14 = "1" Then
                            cellisVertical = True
                        Else
                            cellisVertical = False
                        End If
                        cellminfontsize = .cs15
                        celltextoutstyle = .cs16
                        ' Starts from a copy of the generic typographic format and adds LineLimit.
                        ' Each option below either sets or clears its flag, so the result does not
                        ' depend on which flags the base format already had.
                        Dim tmpstringformat As New StringFormat(StringFormat.GenericTypographic)
                        Dim tmpFormat As StringFormatFlags = tmpstringformat.FormatFlags Or StringFormatFlags.LineLimit
                        tmpstringformat.LineAlignment = cellvalign
                        tmpstringformat.Alignment = cellalign
                        If cellismulline = False Then
                            tmpFormat = tmpFormat Or StringFormatFlags.NoWrap
                        Else
                            tmpFormat = tmpFormat And (Not StringFormatFlags.NoWrap)
                        End If
                        If cellisnoclip = True Then
                            tmpFormat = tmpFormat Or StringFormatFlags.NoClip
                        Else
                            tmpFormat = tmpFormat And (Not StringFormatFlags.NoClip)
                        End If
                        If cellisrightleft = True Then
                            tmpFormat = tmpFormat Or StringFormatFlags.DirectionRightToLeft
                        Else
                            tmpFormat = tmpFormat And (Not StringFormatFlags.DirectionRightToLeft)
                        End If
                        If cellisVertical = True Then
                            tmpFormat = tmpFormat Or StringFormatFlags.DirectionVertical
                        Else
                            tmpFormat = tmpFormat And (Not StringFormatFlags.DirectionVertical)
                        End If
                        tmpstringformat.FormatFlags = tmpFormat
                        ' A cs4 of zero selects the overload that takes the StringFormat built
                        ' above. Any other value selects the one that takes the raw flags and the
                        ' cs15 minimum font size.
                        If cellheight = 0 Then
                            ' drawcolor is passed both as the text color and as the border color,
                            ' so in both overloads the border matches the text.
                            myp.DrawCell(.cs2, cellwidth, mydefaultfont, drawcolor, tmpstringformat, cellborder, drawcolor, celltextoutstyle)
                        Else
                            myp.DrawCell(.cs2, cellwidth, cellheight, mydefaultfont, drawcolor, cellborder, drawcolor, cellalign, cellvalign, cellismulline, cellisnoclip, cellisrightleft, cellisVertical, cellminfontsize, celltextoutstyle)
                        End If
                        ' Advances by the height myp recorded for the text just drawn, so the next
                        ' record starts below this cell unless it sets its own position.
                        myp.NewRow(myp.LastDrawTextHeight)
                    ' Uses the same position rule as cell records, with cs14 and cs15. cs3 must
                    ' convert to a Long, and cs4 and cs5 are true only for "1". drawcolor again
                    ' serves as both colors. No NewRow follows, so the position afterwards is
                    ' whatever DrawMultiCell leaves.
                    Case "mulcell"
                        drawcolor = ConvertStringToColor(.cs9)
                        mydefaultfont = ConvertStringToFont(.cs8)
                        If CSng(.cs14) <> -1 Then myp.Currentx = .cs14
                        If CSng(.cs15) <> -1 Then myp.Currenty = .cs15
                        myp.DrawMultiCell(.cs2, CLng(.cs3), IIf(.cs4 = "1", True, False), IIf(.cs5 = "1", True, False), .cs6, .cs7, mydefaultfont, drawcolor, .cs10, drawcolor, .cs12, .cs13)

                    ' Draws a filled rectangle from cs2 to cs5 in color cs6; the outline rectangle
                    ' is the "r" case, which also passes cs7.
                    Case "rect"
                        drawcolor = ConvertStringToColor(.cs6)
                        myp.DrawFillRect(.cs2, .cs3, .cs4, .cs5, drawcolor)
                    ' Draws a line from cs2 to cs5 in color cs6, with cs7 passed as the last
                    ' argument.
                    Case "line"
                        drawcolor = ConvertStringToColor(.cs6)
                        myp.DrawLine(.cs2, .cs3, .cs4, .cs5, drawcolor, .cs7)
                    Case "r"
                        drawcolor = ConvertStringToColor(.cs6)
                        myp.DrawRect(.cs2, .cs3, .cs4, .cs5, drawcolor, .cs7)
                    ' Moves down by the amount in cs2 without drawing anything.
                    Case "newrow"
                        myp.NewRow(.cs2)
                    ' cs2 is handed to DownLoadImage; when that yields Nothing, the record draws
                    ' nothing.
                    Case "drawimage"
                        tmpimage = DownLoadImage(.cs2)
                        If tmpimage IsNot Nothing Then
                            drawimagew = .cs3
                            drawimageh = .cs4
                            ' A -1 in cs3 or cs4 is replaced by myp's current x or y.
                            If drawimagew = -1 Then drawimagew = myp.Currentx
                            If drawimageh = -1 Then drawimageh = myp.Currenty
                            imagewidth = .cs5
                            imageheight = .cs6
                            ' A zero or negative size falls back to the image's own pixel size run
                            ' through ConvFromDisplay, with True for the width and False for the
                            ' height.
                            If imagewidth <= 0 Then
                                imagewidth = (myp.ConvFromDisplay(tmpimage.Width, True))
                            End If
                            If imageheight <= 0 Then
                                imageheight = (myp.ConvFromDisplay(tmpimage.Height, False))
                            End If
                            ' Errors from DrawImage are swallowed, so a failed image does not stop
                            ' the remaining records from printing.
                            Try
                                myp.DrawImage(tmpimage, drawimagew, drawimageh, imagewidth, imageheight, IIf(.cs7 = "1", True, False), .cs8, .cs9)
                            Catch ex As Exception

                            End Try
                        End If

                    ' Draws free text using one of three DrawText overloads, chosen by whether the
                    ' sizes in cs3 and cs4 are positive, then advances by the drawn text height.
                    Case "text"

                        ' cs15 and cs16 set the position unless they are -1, as in cell records,
                        ' and this happens before the other values are read.
                        If CSng(.cs15) <> -1 Then myp.Currentx = .cs15
                        If CSng(.cs16) <> -1 Then myp.Currenty = .cs16
                        Dim text As String = .cs2
                        drawimagew = .cs3
                        drawimageh = .cs4
                        drawcolor = ConvertStringToColor(.cs6)
                        mydefaultfont = ConvertStringToFont(.cs5)
                        cellalign = .cs7
                        cellvalign = .cs8
                        If .cs9 = "1" Then
                            cellismulline = True
                        Else
                            cellismulline = False
                        End If
                        If .cs10 = "1" Then
                            cellisnoclip = True
                        Else
                            cellisnoclip = False
                        End If
                        If .cs11 = "1" Then
                            cellisrightleft = True
                        Else
                            cellisrightleft = False
                        End If
                        If .cs12 = "1" Then
                            cellisVertical = True
                        Else
                            cellisVertical = False
                        End If
                        ' The minimum font size from cs13 reaches only the overload that takes
                        ' both a width and a height; every overload gets the style from cs14.
                        cellminfontsize = .cs13
                        celltextoutstyle = .cs14
                        Dim tmpstringformat As New StringFormat(StringFormat.GenericTypographic)
                        Dim tmpFormat As StringFormatFlags = tmpstringformat.FormatFlags Or StringFormatFlags.LineLimit
                        tmpstringformat.LineAlignment = cellvalign
                        tmpstringformat.Alignment = cellalign
                        If cellismulline = False Then
                            tmpFormat = tmpFormat Or StringFormatFlags.NoWrap
                        Else
                            tmpFormat = tmpFormat And (Not StringFormatFlags.NoWrap)
                        End If
                        If cellisnoclip = True Then
                            tmpFormat = tmpFormat Or StringFormatFlags.NoClip
                        Else
                            tmpFormat = tmpFormat And (Not StringFormatFlags.NoClip)
                        End If
                        If cellisrightleft = True Then
                            tmpFormat = tmpFormat Or StringFormatFlags.DirectionRightToLeft
                        Else
                            tmpFormat = tmpFormat And (Not StringFormatFlags.DirectionRightToLeft)
                        End If
                        If cellisVertical = True Then
                            tmpFormat = tmpFormat Or StringFormatFlags.DirectionVertical
                        Else
                            tmpFormat = tmpFormat And (Not StringFormatFlags.DirectionVertical)
                        End If
                        tmpstringformat.FormatFlags = tmpFormat
                        ' Negative sizes are clamped to zero first. For example, cs3 = -5 with cs4
                        ' = 0 takes the format-only overload, and cs3 = 30 with cs4 = 0 takes the
                        ' width-only overload.
                        If drawimagew < 0 Then drawimagew = 0
                        If drawimageh < 0 Then drawimageh = 0
                        If drawimageh = 0 Then
                            If drawimagew = 0 Then
                                myp.DrawText(text, mydefaultfont, drawcolor, tmpstringformat, celltextoutstyle)
                            Else
                                myp.DrawText(text, drawimagew, mydefaultfont, drawcolor, tmpstringformat, celltextoutstyle)
                            End If
                        Else
                            If drawimagew = 0 Then

                                ' With a height but no width, the box runs from myp's current x to
                                ' its printable width. For example, a printable width of 19 and a
                                ' Currentx of 4 give 15.
                                drawimagew = myp.PaperPrintWidth - myp.Currentx
                            End If
                            myp.DrawText(text, drawimagew, drawimageh, mydefaultfont, drawcolor, cellalign, cellvalign, cellismulline, cellisnoclip, cellisrightleft, cellisVertical, cellminfontsize, celltextoutstyle)
                        End If
                        myp.NewRow(myp.LastDrawTextHeight)
                    ' Prints the grid stored at index cs2 of myprinttable. Every setting is read
                    ' from that entry; cs3 and cs4 only place the grid.
                    Case "table"
                        ' The work is done on a new DataGridView filled by CopyDataGridView from
                        ' the stored grid, so the header-height change below is made on mydgv.
                        Dim mydgv As DataGridView = New DataGridView
                        Dim dgvid As Integer = .cs2
                        Call CopyDataGridView(myprinttable(dgvid).DGV, mydgv)
                        Dim mytreecolumn As TreeView = Nothing
                        Dim mysortcolumn As String = myprinttable(dgvid).tempmysortcolumn
                        Dim mysortorder As ListSortDirection = myprinttable(dgvid).tempmysortmode
                        Dim mygroupname As String = myprinttable(dgvid).tempmygroupcolumn
                        Dim mysumcolumns As String = myprinttable(dgvid).tempmysumcolumns
                        Dim mysumisgroupnewrowid As Boolean = myprinttable(dgvid).tempmyisgroupnewrowid
                        Dim mysumgroupnewpage As Boolean = myprinttable(dgvid).tempmygroupnewpage
                        Dim mysumfont As Font = myprinttable(dgvid).tempmysumfont
                        Dim mysumforecolor As Color = myprinttable(dgvid).tempmysumforecolor
                        Dim mysumbackcolor As Color = myprinttable(dgvid).tempmysumbackcolor


                        Dim myprinttype As Integer = myprinttable(dgvid).tempmyprinttype
                        Dim ztitle As String = myprinttable(dgvid).tempztitle
                        Dim ztitlefont As Font = myprinttable(dgvid).tempztitlefont
                        Dim ftitle As String = myprinttable(dgvid).tempftitle
                        Dim ftitlefont As Font = myprinttable(dgvid).tempftitlefont
                        Dim bgalignment As StringAlignment = myprinttable(dgvid).tempbgalignment
                        Dim myborder As String = myprinttable(dgvid).tempmyborder
                        Dim myzoomtopaperwidth As Boolean = myprinttable(dgvid).tempmyzoomtopaperwidth
                        Dim myautoresizerowheight As Boolean = myprinttable(dgvid).tempmyautoresizerowheight
                        Dim mytopfont As Font = myprinttable(dgvid).tempmytopfont

                        Dim myleft As String = myprinttable(dgvid).tempmytablel
                        Dim mymiddle As String = myprinttable(dgvid).tempmytablem
                        Dim myright As String = myprinttable(dgvid).tempmytabler
                        Dim mybottomfont As Font = myprinttable(dgvid).tempmybottomfont
                        Dim myleft2 As String = myprinttable(dgvid).tempmytableleft
                        Dim mymiddle2 As String = myprinttable(dgvid).tempmytablemiddle
                        Dim myright2 As String = myprinttable(dgvid).tempmytableright
                        Dim myminfontsize As Single = myprinttable(dgvid).tempmyminfontsize
                        Dim myreppagetitle As Boolean = myprinttable(dgvid).tempmyreppagetitle
                        Dim myprintbackcolor As Boolean = myprinttable(dgvid).tempmyprintbackcolor
                        Dim mytitletextstyle As Integer = myprinttable(dgvid).tempmytitletextstyle
                        Dim mysubtitlestyle As Integer = myprinttable(dgvid).tempmysubtitlestyle
                        Dim myfixedcols As Integer = myprinttable(dgvid).tempmyfixedcols
                        Dim myisaddrowid As Boolean = myprinttable(dgvid).tempmyisaddrowid
                        Dim mycolumns As Integer = myprinttable(dgvid).tempmycolumns
                        Dim mycolumnspace As Single = myprinttable(dgvid).tempmycolumnspace
                        Dim mylastpagemode As Boolean = myprinttable(dgvid).tempmylastpagemode
                        Dim mylinespace As Single = myprinttable(dgvid).tempmylinespace
                        Dim myprintzero As Boolean = myprinttable(dgvid).tempmyprintzero

                        ' These two values are set on myp itself rather than passed as arguments,
                        ' so they stay in effect for the records that follow.
                        myp.TextColor = myprinttable(dgvid).tempmydefaultcolor
                        myp.IsDGVCellValignmentCenter = myprinttable(dgvid).tempmyIsDGVCellValignmentCenter

                        mytreecolumn = myprinttable(dgvid).tableheader

                        ' With a tree header, the header height is multiplied by the number of
                        ' levels, but only if the tree reports at least one level and its column
                        ' count equals the grid's. For example, a header 24 high with 3 levels
                        ' becomes 72.
                        If mytreecolumn IsNot Nothing Then
                            Dim maketree As mytree = New mytree(mytreecolumn, mydgv)
                            Dim heads As Single = mydgv.ColumnHeadersHeight
                            If maketree.GetLeves > 0 And mydgv.ColumnCount = maketree.GetColumns Then
                                heads *= maketree.GetLeves
                                ' The height is assigned after leaving automatic sizing, which
                                ' would otherwise compute the header height itself.
                                mydgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
                                mydgv.ColumnHeadersHeight = heads
                            End If
                        End If
                        ' Unlike the cell and text cases, a bad cs3 or cs4 here is swallowed and
                        ' the grid starts at the current position.
                        Try
                            If CSng(.cs3) <> -1 Then myp.Currentx = .cs3
                            If CSng(.cs4) <> -1 Then myp.Currenty = .cs4
                        Catch ex As Exception

                        End Try

                        ' A table entry that uses a scheme prints from its schemebyte through
                        ' PrintDGVFa and ignores the other settings read above. Otherwise StartDo
                        ' receives them all, with the sort direction turned into a Boolean that is
                        ' True for ascending, followed by seven fixed alignment values at the end.
                        If myprinttable(dgvid).IsUseScheme Then
                            Call myp.PrintDGVFa(mydgv, myprinttable(dgvid).schemebyte, mytreecolumn)
                        Else
                            Call myp.StartDo(mydgv, mysortcolumn, mysortorder = ListSortDirection.Ascending, mygroupname, mysumcolumns, mysumisgroupnewrowid, mysumgroupnewpage, mysumfont, mysumforecolor, mysumbackcolor, True, myprinttype, ztitle, ztitlefont, ftitle, ftitlefont, bgalignment, myborder, myzoomtopaperwidth, myautoresizerowheight, mytopfont, myleft, mymiddle, myright, mybottomfont, myleft2, mymiddle2, myright2, myminfontsize, myreppagetitle, myprintbackcolor, mytitletextstyle, mysubtitlestyle, myfixedcols, myisaddrowid,
                             mycolumns, mycolumnspace, mylastpagemode, mylinespace, myprintzero, mytreecolumn, StringAlignment.Near, StringAlignment.Center, StringAlignment.Far, StringAlignment.Near, StringAlignment.Center, StringAlignment.Far, StringAlignment.Center)
                        End If

                End Select
            End With
        Next
    End Sub
End Class
