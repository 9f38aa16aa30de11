' Exposes a server-side print engine, the VB2008Print instance myp, as an ASP.NET WebControl.
' Apart from Text and the header, footer and window-title settings, each property and method
' forwards straight to myp. GridView and web TreeView arguments are first turned into Windows
' Forms DataGridView and TreeView objects so myp can lay them out. EndDoc and OpenReport do not
' print on the server: they register a client VBScript block that creates a COM object in the
' browser and hands it the report plus a Chr(7)-separated settings string. The expected order is:
' Load picks a printer and units, NewDoc freezes PaperLandscape, drawing or grid calls follow, and
' EndDoc ships the result.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Web.UI
Imports System.Drawing
Imports System.Web.UI.WebControls
Imports System.Windows.Forms
Imports Image = System.Drawing.Image
Imports TreeView = System.Web.UI.WebControls.TreeView

''' <summary>
''' ToolboxData supplies the tag written when the control is dropped from the toolbox, with {0}
''' replaced by the registered tag prefix. DefaultProperty makes Text the property the designer
''' selects first.
''' </summary>
<ToolboxData("<{0}:WebPrintServer runat=server></{0}:WebPrintServer>"), Description("适合网页中打印的服务器组件"),
ToolboxBitmap("H:\自编程序\VB2008\VB2008打印控件\VB打印控件\print2.ico"), DefaultProperty("Text")>
Public Class WebPrintServer
    Inherits WebControl
    ''' <summary>
    ''' The six header and footer text fields start as Nothing. EndDoc joins them with +, which in
    ''' VB treats Nothing as empty text. An unset part therefore still produces an empty
    ''' Chr(7)-delimited field, and every later field keeps its position.
    ''' </summary>
    Private mypagel As String
    Private mypagem As String
    Private mypager As String
    Private mypageleft As String
    Private mypageright As String
    ''' <summary>
    ''' The default middle footer holds the [总页数] and [页码] tokens, which the PageFooter property
    ''' descriptions name as total page count and current page. Setting PageFooterMiddle to Nothing
    ''' or an empty string sends an empty field instead.
    ''' </summary>
    Private mypagemiddle As String = "共[总页数]页 第[页码]页"
    ''' <summary>
    ''' These header and footer fonts are never handed to myp. EndDoc serialises them with
    ''' ConvertFontToString into settings fields 6 and 10, so they affect only the client-side
    ''' output.
    ''' </summary>
    Private myfooterfont As New Font("华文行楷", 9)
    Private myheaderfont As New Font("华文行楷", 9)

    ''' <summary>
    ''' Like the fonts, these colours reach the output only through EndDoc, which converts them with
    ''' ConvertColorToString into the fourteenth and fifteenth settings fields.
    ''' </summary>
    Private myfootercolor As Color = Color.Black
    Private myheadercolor As Color = Color.Black
    ''' <summary>
    ''' This title is the first field of the EndDoc settings string. Changing the field order here
    ''' would shift every other field the client reads.
    ''' </summary>
    Private mywindowTitle As String = "网页数据打印预览窗口"

    ''' <summary>
    ''' All page state lives in this one VB2008Print: paper, margins, current position, page count
    ''' and drawn content. A new instance comes with each control instance, so a report must be
    ''' built and passed to EndDoc on the same control object.
    ''' </summary>
    Dim myp As New VB2008Print
    ''' <summary>
    ''' NewDoc sets this flag to True, and no shown code ever sets it back. After NewDoc, the
    ''' PaperLandscape setter silently ignores new values. No other setter checks the flag.
    ''' </summary>
    Dim isstarting As Boolean = False
    <Category("Appearance"), Bindable(True), Localizable(True), DefaultValue("")>
    Public Property Text() As String
        Get
            ' Text is kept in ViewState, so it survives postbacks while view state is on. A
            ' missing entry comes back from the getter as String.Empty rather than Nothing.
            Dim s = CType(ViewState("Text"), String)
            If s Is Nothing Then
                Return String.Empty
            Else
                Return s
            End If
        End Get
        Set(ByVal value As String)
            ViewState("Text") = value
        End Set
    End Property
    ''' <summary>
    ''' Only Text is written into the page markup. Printed output never passes through rendering; it
    ''' travels in the startup scripts that EndDoc and OpenReport register.
    ''' </summary>
    Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
        writer.Write(Me.Text)
    End Sub
#Region "此属性要求必须在使用此控件的web页面代码中调用VB2008Print函数库,并在首个打印内容输出命令前设置好,一旦有首个打印内容输出命令后,本属性所方式的参数就不能再改变"
    ''' <summary>
    ''' Besides being forwarded to myp, this flag is read back by EndDoc and sent as settings field
    ''' 4 ("1" or "0"). IsDrawPageFooterLine goes the same way as field 5.
    ''' </summary>
    <Description("是否在页眉与正文之间画一条横线，以便区分页眉与正文")>
    Public Property IsDrawPageHeaderLine() As Boolean
        Get
            Return myp.IsDrawPageHeaderLine
        End Get
        Set(ByVal value As Boolean)
            myp.IsDrawPageHeaderLine = value
        End Set
    End Property
    <Description("是否在正文与页脚之间画一条横线，以便区分正文与页脚")>
    Public Property IsDrawPageFooterLine() As Boolean
        Get
            Return myp.IsDrawPageFooterLine
        End Get
        Set(ByVal value As Boolean)
            myp.IsDrawPageFooterLine = value
        End Set
    End Property
    ''' <summary>
    ''' PaperSize, PaperKind and PaperMargins are plain pass-throughs with no isstarting check.
    ''' Unlike PaperLandscape, they can still be changed after NewDoc, and whatever myp does with
    ''' late changes applies.
    ''' </summary>
    <Description("设置或获取打印所用的纸张(总是以百之一英寸为单位),与PaperKind属性的区别是,此属性允许使用自定义纸张")>
    Public Property PaperSize() As Drawing.Printing.PaperSize
        Get
            Return myp.PaperSize
        End Get
        Set(ByVal value As Drawing.Printing.PaperSize)
            myp.PaperSize = value
        End Set
    End Property

    ''' <summary>
    ''' This setting is forwarded unchanged. It is consulted by myp when the GridView-printing
    ''' methods below hand it the converted DataGridView.
    ''' </summary>
    <Description("打印GridView和GridView时,单元格文本垂直对齐方式是统一使用居中对齐打印,还是和水平对齐一样都使用GridView单元格本身的格式设置")>
    Public Property IsDGVCellValignmentCenter() As Boolean
        Get
            Return myp.IsDGVCellValignmentCenter
        End Get
        Set(ByVal value As Boolean)
            myp.IsDGVCellValignmentCenter = value
        End Set
    End Property

    ''' <summary>
    ''' ShapeDepth is only stored in myp. It has effect through the textoutstyle argument of the
    ''' DrawText and DrawCell overloads; the description ties it to values other than 0.
    ''' </summary>
    <Description("用DrawText、DrawCell等函数打印输出文字时，如果最后一个参数textoutstyle不为0(即输出除普通文字外的其他形式的特效文字时),要打印特效文字的深度,计量单位为1/10毫米")>
    Public Property ShapeDepth() As Integer
        Get
            Return myp.ShapeDepth
        End Get
        Set(ByVal value As Integer)
            myp.ShapeDepth = value
        End Set
    End Property

    <Description("单元格边距")>
    Public Property CellMargin() As Drawing.Printing.Margins
        Get
            Return myp.CellMargin
        End Get
        Set(ByVal value As Drawing.Printing.Margins)
            myp.CellMargin = value
        End Set
    End Property
    ''' <summary>
    ''' These read-only values report myp's measurement of the most recent text output. Read them
    ''' right after a DrawText or DrawCell call, before another draw call replaces them.
    ''' </summary>
    Public ReadOnly Property LastDrawTextHeight() As Single
        Get
            Return myp.LastDrawTextHeight
        End Get
    End Property
    Public ReadOnly Property LastDrawTextWidth() As Single
        Get
            Return myp.LastDrawTextWidth
        End Get
    End Property


    ''' <summary>
    ''' Both page counters come from myp. In this control they change only through NewDoc, NewPage,
    ''' IsNewPage with autonewpage, or grid-printing calls that paginate inside myp.
    ''' </summary>
    Public Function GetCurrentPage() As Integer
        Return myp.GetCurrentPage
    End Function
    Public Function GetPages() As Integer
        Return myp.GetPages
    End Function

    ''' <summary>
    ''' The optional arguments default to no automatic page break and to reusing the prior page's
    ''' settings. Both are passed through as given, so the result and any page change are decided by
    ''' myp.IsNewPage.
    ''' </summary>
    Public Function IsNewPage(ByVal theheight As Single, Optional ByVal autonewpage As Boolean = False, Optional ByVal newpageUsePriorPageset As Boolean = True) As Boolean
        Return myp.IsNewPage(theheight, autonewpage, newpageUsePriorPageset)
    End Function

    <Description("指定页面边距")>
    Public Property PaperMargins() As Drawing.Printing.Margins
        Get
            Return myp.PaperMargins
        End Get
        Set(ByVal value As Drawing.Printing.Margins)
            myp.PaperMargins = value
        End Set
    End Property

    <Description("指定纸张类型")>
    Public Property PaperKind() As Drawing.Printing.PaperKind
        Get
            Return myp.PaperKind
        End Get
        Set(ByVal value As Drawing.Printing.PaperKind)
            myp.PaperKind = value
        End Set
    End Property
    ''' <summary>
    ''' Landscape orientation can only be chosen before NewDoc.
    ''' </summary>
    <Description("设置纸张打印方向")>
    Public Property PaperLandscape() As Boolean
        Get
            Return myp.PaperLandscape
        End Get
        Set(ByVal value As Boolean)
            ' Once NewDoc has run, isstarting is True and the value is dropped without an error. A
            ' caller that sets PaperLandscape later sees the getter still return the old
            ' orientation.
            If isstarting = False Then
                myp.PaperLandscape = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The four paper dimension properties are read-only views of myp. They follow whatever
    ''' PaperSize, PaperKind, PaperLandscape and NewPage overloads last set there.
    ''' </summary>
    Public ReadOnly Property PaperWidth() As Single
        Get
            Return myp.PaperWidth
        End Get
    End Property

    Public ReadOnly Property PaperHeight() As Single
        Get
            Return myp.PaperHeight
        End Get
    End Property
    Public ReadOnly Property PaperPrintWidth() As Single
        Get
            Return myp.PaperPrintWidth
        End Get
    End Property

    Public ReadOnly Property PaperPrintHeight() As Single
        Get
            Return myp.PaperPrintHeight
        End Get
    End Property

    ''' <summary>
    ''' TextColor is read at call time by the PrintTreeView overloads that take no title colour. A
    ''' change made before those calls alters the tree title colour too.
    ''' </summary>
    <Description("默认前景颜色，在打印输出函数中没有指定前景颜色对象时，将使用该属性所指定的前景颜色进行打印输出")>
    Public Property TextColor() As Color
        Get
            Return myp.TextColor
        End Get
        Set(ByVal value As Color)
            myp.TextColor = value
        End Set
    End Property

    ''' <summary>
    ''' TextFont is the fallback font myp uses when a draw call passes no font. It is forwarded as
    ''' the same Font reference, so disposing that font elsewhere affects later output.
    ''' </summary>
    <Description("默认字体格式，在打印输出函数中没有指定字体对象时，将使用该对象所确定的字体格式进行打印输出")>
    Public Property TextFont() As Font
        Get
            Return myp.TextFont
        End Get
        Set(ByVal value As Font)
            myp.TextFont = value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Currentx and Currenty are hidden from the designer but drive layout. The width-and-height
    ''' DrawMultiCell overload reads both to build its rectangle, and many draw calls without
    ''' explicit coordinates start from them.
    ''' </summary>
    <Browsable(False)>
    Public Property Currentx() As Single
        Get
            Return myp.Currentx
        End Get
        Set(ByVal value As Single)
            myp.Currentx = value
        End Set
    End Property

    <Browsable(False)>
    Public Property Currenty() As Single
        Get
            Return myp.Currenty
        End Get
        Set(ByVal value As Single)
            myp.Currenty = value
        End Set
    End Property


    ''' <summary>
    ''' Each NewPage overload forwards to the myp overload with the same parameter list. They differ
    ''' only in which of paper kind, paper size, margins and orientation the new page changes, and
    ''' none checks isstarting.
    ''' </summary>
    Public Sub NewPage()
        myp.NewPage()
    End Sub


    Public Sub NewPage(ByVal isPaperLandscape As Boolean)
        myp.NewPage(isPaperLandscape)
    End Sub
    Public Sub NewPage(ByVal mypaperkind As Drawing.Printing.PaperKind, ByVal isPaperLandscape As Boolean)
        myp.NewPage(mypaperkind, isPaperLandscape)
    End Sub


    Public Sub NewPage(ByVal mypaperkind As Drawing.Printing.PaperKind)
        myp.NewPage(mypaperkind)
    End Sub


    Public Sub NewPage(ByVal mypaperkind As Drawing.Printing.PaperKind, ByVal thePaperMargin As Drawing.Printing.Margins, ByVal isPaperLandscape As Boolean)
        myp.NewPage(mypaperkind, thePaperMargin, isPaperLandscape)
    End Sub


    Public Sub NewPage(ByVal mypaperkind As Drawing.Printing.PaperKind, ByVal thePaperMargin As Drawing.Printing.Margins)
        myp.NewPage(mypaperkind, thePaperMargin)
    End Sub


    Public Sub NewPage(ByVal thePaperMargin As Drawing.Printing.Margins, ByVal isPaperLandscape As Boolean)
        myp.NewPage(thePaperMargin, isPaperLandscape)
    End Sub


    Public Sub NewPage(ByVal thePaperMargin As Drawing.Printing.Margins)
        myp.NewPage(thePaperMargin)
    End Sub
    ''' <summary>
    ''' These overloads take a full PaperSize rather than a PaperKind. That lets a custom size, such
    ''' as one from GetPaperSize, be used for the new page.
    ''' </summary>
    Public Sub NewPage(ByVal newpapersize As Drawing.Printing.PaperSize, ByVal isPaperLandscape As Boolean)
        myp.NewPage(newpapersize, isPaperLandscape)
    End Sub


    Public Sub NewPage(ByVal newpapersize As Drawing.Printing.PaperSize)
        myp.NewPage(newpapersize)
    End Sub
    Public Sub NewPage(ByVal newpapersize As Drawing.Printing.PaperSize, ByVal thePaperMargin As Drawing.Printing.Margins, ByVal isPaperLandscape As Boolean)
        myp.NewPage(newpapersize, thePaperMargin, isPaperLandscape)
    End Sub

    Public Sub NewPage(ByVal newpapersize As Drawing.Printing.PaperSize, ByVal thePaperMargin As Drawing.Printing.Margins)
        myp.NewPage(newpapersize, thePaperMargin)
    End Sub

    ''' <summary>
    ''' The row height passed here is forwarded to myp.NewRow, which decides how the current
    ''' position moves to the next row.
    ''' </summary>
    Public Sub NewRow(ByVal currentrowheight As Single)
        myp.NewRow(currentrowheight)
    End Sub
    ''' <summary>
    ''' The flag is set before myp.NewDoc runs. Even if NewDoc fails, PaperLandscape stays locked
    ''' for the rest of this control's life.
    ''' </summary>
    Public Sub NewDoc()
        isstarting = True
        myp.NewDoc()
    End Sub

    ''' <summary>
    ''' The full line overload sends coordinates, colour and pen width to myp. The shorter overload
    ''' below funnels into it.
    ''' </summary>
    Public Sub DrawLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal mycolor As Color, ByVal mywidth As Single)
        myp.DrawLine(x1, y1, x2, y2, mycolor, mywidth)
    End Sub


    ''' <summary>
    ''' With no colour or width given, the line is drawn black with width 1.0 through the overload
    ''' above.
    ''' </summary>
    Public Sub DrawLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        DrawLine(x1, y1, x2, y2, Color.Black, 1.0)
    End Sub

    Public Sub DrawDashLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal mycolor As Color, ByVal mywidth As Single, ByVal dashstyle As DashStyle)
        myp.DrawDashLine(x1, y1, x2, y2, mycolor, mywidth, dashstyle)
    End Sub


    ''' <summary>
    ''' As with DrawLine, omitting colour and width gives black at width 1.0, while the caller's
    ''' dash style is kept.
    ''' </summary>
    Public Sub DrawDashLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal dashstyle As DashStyle)
        DrawDashLine(x1, y1, x2, y2, Color.Black, 1.0, dashstyle)
    End Sub
    Public Sub DrawRect(ByVal x1 As Single, ByVal y1 As Single, ByVal mywidth As Single, ByVal myheight As Single, ByVal mycolor As Color, ByVal linewidth As Single)
        myp.DrawRect(x1, y1, mywidth, myheight, mycolor, linewidth)
    End Sub
    ''' <summary>
    ''' Only the pen's Color and Width are used. Any dash style, brush or end caps set on the Pen
    ''' are dropped, and the integer Rectangle is widened to Single coordinates.
    ''' </summary>
    Public Sub DrawRect(ByVal mypen As Pen, ByVal myrect As Rectangle)
        DrawRect(myrect.X, myrect.Y, myrect.Width, myrect.Height, mypen.Color, mypen.Width)
    End Sub
    ''' <summary>
    ''' The RectangleF is split into its X, Y, Width and Height, then sent through the coordinate
    ''' overload below.
    ''' </summary>
    Public Sub DrawFillRect(ByVal myrect As RectangleF, ByVal mycolor As Color)
        DrawFillRect(myrect.X, myrect.Y, myrect.Width, myrect.Height, mycolor)
    End Sub
    Public Sub DrawFillRect(ByVal x1 As Single, ByVal y1 As Single, ByVal mywidth As Single, ByVal myheight As Single, ByVal mycolor As Color)
        myp.DrawFillRect(x1, y1, mywidth, myheight, mycolor)
    End Sub

    ''' <summary>
    ''' The Pen is reduced to its colour and width, as in DrawRect. The default angles start at 0
    ''' and sweep 360 degrees.
    ''' </summary>
    Public Sub DrawArc(ByVal myrect As RectangleF, ByVal mypen As Pen, Optional ByVal startangle As Single = 0.0, Optional ByVal sweepAngle As Single = 360.0#)
        DrawArc(myrect.X, myrect.Y, myrect.Width, myrect.Height, mypen.Color, mypen.Width, startangle, sweepAngle)
    End Sub
    Public Sub DrawArc(ByVal x1 As Single, ByVal y1 As Single, ByVal mywidth As Single, ByVal myheight As Single, ByVal mycolor As Color, ByVal linewidth As Single, Optional ByVal startangle As Single = 0.0, Optional ByVal sweepAngle As Single = 360.0#)
        myp.DrawArc(x1, y1, mywidth, myheight, mycolor, linewidth, startangle, sweepAngle)
    End Sub
    ''' <summary>
    ''' Each MeasureText overload forwards to the myp overload with the same parameters. When no
    ''' font is given, the measurement relies on myp's defaults such as TextFont.
    ''' </summary>
    Public Function MeasureText(ByVal txt As String) As SizeF
        Return myp.MeasureText(txt)
    End Function
    Public Function MeasureText(ByVal txt As String, ByVal myf As Font) As SizeF
        Return myp.MeasureText(txt, myf)
    End Function
    Public Function MeasureText(ByVal txt As String, ByVal myf As Font, ByVal mysize As SizeF) As SizeF
        Return myp.MeasureText(txt, myf, mysize)
    End Function
    Public Function MeasureText(ByVal txt As String, ByVal myf As Font, ByVal mywidth As Single) As SizeF
        Return myp.MeasureText(txt, myf, mywidth)
    End Function
    Public Function MeasureText(ByVal txt As String, ByVal myf As Font, ByVal mywidth As Single, ByVal myformat As StringFormat) As SizeF
        Return myp.MeasureText(txt, myf, mywidth, myformat)
    End Function
    Public Function MeasureText(ByVal txt As String, ByVal myf As Font, ByVal myformat As StringFormat) As SizeF
        Return myp.MeasureText(txt, myf, myformat)
    End Function
    Public Function MeasureText(ByVal txt As String, ByVal myf As Font, ByVal mysize As SizeF, ByVal myformat As StringFormat) As SizeF
        Return myp.MeasureText(txt, myf, mysize, myformat)
    End Function
    ''' <summary>
    ''' charactersFitted and linesFilled are ByRef here, so whatever myp.MeasureText stores into
    ''' them reaches the caller's variables.
    ''' </summary>
    Public Function MeasureText(ByVal txt As String, ByVal myf As Font, ByVal mysize As SizeF, ByVal myformat As StringFormat, ByRef charactersFitted As Integer, ByRef linesFilled As Integer) As SizeF
        Return myp.MeasureText(txt, myf, mysize, myformat, charactersFitted, linesFilled)
    End Function

    ''' <summary>
    ''' MeasureCell mirrors the MeasureText overloads one for one and forwards each to
    ''' myp.MeasureCell.
    ''' </summary>
    Public Function MeasureCell(ByVal txt As String) As SizeF
        Return myp.MeasureCell(txt)
    End Function
    Public Function MeasureCell(ByVal txt As String, ByVal myf As Font) As SizeF
        Return myp.MeasureCell(txt, myf)
    End Function
    Public Function MeasureCell(ByVal txt As String, ByVal myf As Font, ByVal mysize As SizeF) As SizeF
        Return myp.MeasureCell(txt, myf, mysize)
    End Function
    Public Function MeasureCell(ByVal txt As String, ByVal myf As Font, ByVal mywidth As Single) As SizeF
        Return myp.MeasureCell(txt, myf, mywidth)
    End Function
    Public Function MeasureCell(ByVal txt As String, ByVal myf As Font, ByVal mywidth As Single, ByVal myformat As StringFormat) As SizeF
        Return myp.MeasureCell(txt, myf, mywidth, myformat)
    End Function
    Public Function MeasureCell(ByVal txt As String, ByVal myf As Font, ByVal myformat As StringFormat) As SizeF
        Return myp.MeasureCell(txt, myf, myformat)
    End Function
    Public Function MeasureCell(ByVal txt As String, ByVal myf As Font, ByVal mysize As SizeF, ByVal myformat As StringFormat) As SizeF
        Return myp.MeasureCell(txt, myf, mysize, myformat)
    End Function
    Public Function MeasureCell(ByVal txt As String, ByVal myf As Font, ByVal mysize As SizeF, ByVal myformat As StringFormat, ByRef charactersFitted As Integer, ByRef linesFilled As Integer) As SizeF
        Return myp.MeasureCell(txt, myf, mysize, myformat, charactersFitted, linesFilled)
    End Function


    ''' <summary>
    ''' The DrawCell overloads are thin forwards. Each parameter list maps to the myp.DrawCell
    ''' overload of the same shape, and defaults set here override whatever myp might pick.
    ''' </summary>
    Public Sub DrawCell(ByVal text As String, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal myborder As String, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(text, myf, textforecolor, myformat, myborder, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(text, myf, textforecolor, myformat, myborder, linecolor, textoutstyle)
    End Sub


    ''' <summary>
    ''' This group places a cell of the given width at myp's current position. The font and colour,
    ''' when omitted, fall back to myp's TextFont and TextColor.
    ''' </summary>
    Public Sub DrawCell(ByVal text As String, ByVal mywidth As Single, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(text, mywidth, myborder, linecolor, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal mywidth As Single, ByVal myf As Font, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(text, mywidth, myf, myborder, linecolor, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal mywidth As Single, ByVal textforecolor As Color, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(text, mywidth, textforecolor, myborder, linecolor, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal mywidth As Single, ByVal myf As Font, ByVal textforecolor As Color, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(text, mywidth, myf, textforecolor, myborder, linecolor, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal mywidth As Single, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(text, mywidth, myf, textforecolor, myformat, myborder, linecolor, textoutstyle)
    End Sub


    ''' <summary>
    ''' This is the only DrawCell overload with a separate backcolor, and all its layout arguments
    ''' are required.
    ''' </summary>
    Public Sub DrawCell(ByVal s As String, ByVal mywidth As Single, ByVal myheight As Single, ByVal myf As Font, ByVal textforecolor As Color, ByVal myborder As String,
    ByVal myHalg As StringAlignment, ByVal myValg As StringAlignment, ByVal mulline As Boolean, ByVal overflow As Boolean, ByVal directrighttoleft As Boolean,
    ByVal directionVertical As Boolean, ByVal minfontsize As Single, ByVal backcolor As Color, ByVal linecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(s, mywidth, myheight, myf, textforecolor, myborder, myHalg, myValg, mulline, overflow, directrighttoleft, directionVertical, minfontsize, backcolor, linecolor, textoutstyle)
    End Sub

    ''' <summary>
    ''' Unlike the two overloads that follow, overflow defaults to True here, not False. Calls that
    ''' rely on defaults behave differently depending on whether a text colour is passed.
    ''' </summary>
    Public Sub DrawCell(ByVal s As String, ByVal mywidth As Single, ByVal myheight As Single, ByVal myf As Font, ByVal textforecolor As Color, ByVal myborder As String,
        ByVal linecolor As Color, Optional ByVal myHalg As StringAlignment = StringAlignment.Near, Optional ByVal myValg As StringAlignment = StringAlignment.Center,
        Optional ByVal mulline As Boolean = True, Optional ByVal overflow As Boolean = True, Optional ByVal directrighttoleft As Boolean = False,
        Optional ByVal directionVertical As Boolean = False, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(s, mywidth, myheight, myf, textforecolor, myborder, linecolor, myHalg, myValg, mulline, overflow, directrighttoleft, directionVertical, minfontsize, textoutstyle)
    End Sub

    ''' <summary>
    ''' This overload takes no text colour, so the colour comes from myp, and overflow defaults to
    ''' False.
    ''' </summary>
    Public Sub DrawCell(ByVal s As String, ByVal mywidth As Single, ByVal myheight As Single, ByVal myf As Font, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal myHalg As StringAlignment = StringAlignment.Near,
    Optional ByVal myValg As StringAlignment = StringAlignment.Center, Optional ByVal mulline As Boolean = True, Optional ByVal overflow As Boolean = False,
    Optional ByVal directrighttoleft As Boolean = False, Optional ByVal directionVertical As Boolean = False, Optional ByVal minfontsize As Single = 0.0,
        Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(s, mywidth, myheight, myf, myborder, linecolor, myHalg, myValg, mulline, overflow, directrighttoleft, directionVertical, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal s As String, ByVal mywidth As Single, ByVal myheight As Single, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal myHalg As StringAlignment = StringAlignment.Near,
    Optional ByVal myValg As StringAlignment = StringAlignment.Center, Optional ByVal mulline As Boolean = True, Optional ByVal overflow As Boolean = False,
    Optional ByVal directrighttoleft As Boolean = False, Optional ByVal directionVertical As Boolean = False, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(s, mywidth, myheight, myborder, linecolor, myHalg, myValg, mulline, overflow, directrighttoleft, directionVertical, minfontsize, textoutstyle)
    End Sub

    ''' <summary>
    ''' The rectangle overloads position the cell explicitly instead of at Currentx and Currenty.
    ''' minfontsize defaults to 0.0 and is forwarded as given.
    ''' </summary>
    Public Sub DrawCell(ByVal text As String, ByVal myrect As RectangleF, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(text, myrect, textforecolor, myformat, myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal myrect As RectangleF, ByVal textforecolor As Color, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(text, myrect, textforecolor, myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal myrect As RectangleF, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(text, myrect, myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal myrect As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(text, myrect, myf, textforecolor, myformat, myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal myrect As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(text, myrect, myf, textforecolor, myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawCell(ByVal text As String, ByVal myrect As RectangleF, ByVal myf As Font, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawCell(text, myrect, myf, myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    ''' <summary>
    ''' The rectangle is built from the current Currentx and Currenty plus the given size, then
    ''' handed to the RectangleF overload below. Moving the current position beforehand moves the
    ''' cell.
    ''' </summary>
    Public Sub DrawMultiCell(ByVal text As String, ByVal number As Long, ByVal Hdirection As Boolean, ByVal rowcolalignmentleft As Boolean, ByVal mywidth As Single, ByVal myheight As Single, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        DrawMultiCell(text, number, Hdirection, rowcolalignmentleft, New RectangleF(Currentx, Currenty, mywidth, myheight), myf, textforecolor, myformat, myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawMultiCell(ByVal text As String, ByVal number As Long, ByVal Hdirection As Boolean, ByVal rowcolalignmentleft As Boolean, ByVal myrect As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawMultiCell(text, number, Hdirection, rowcolalignmentleft, myrect, myf, textforecolor, myformat, myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawMultiCell(ByVal text As String, ByVal number As Long, ByVal Hdirection As Boolean, ByVal rowcolalignmentleft As Boolean, ByVal mywidth As Single, ByVal myheight As Single, ByVal myf As Font, ByVal textforecolor As Color, ByVal myborder As String, ByVal linecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawMultiCell(text, number, Hdirection, rowcolalignmentleft, mywidth, myheight, myf, textforecolor, myborder, linecolor, minfontsize, textoutstyle)
    End Sub

    ''' <summary>
    ''' Where myborder is optional, it defaults to "1111". That value is forwarded unchanged to myp.
    ''' </summary>
    Public Sub DrawMultiCell(ByVal text As String, ByVal number As Long, ByVal Hdirection As Boolean, ByVal rowcolalignmentleft As Boolean, ByVal myrect As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal linecolor As Color, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawMultiCell(text, number, Hdirection, rowcolalignmentleft, myrect, myf, textforecolor, linecolor, myborder, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawMultiCell(ByVal text As String, ByVal number As Long, ByVal Hdirection As Boolean, ByVal rowcolalignmentleft As Boolean, ByVal myrect As RectangleF, ByVal myf As Font, ByVal linecolor As Color, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawMultiCell(text, number, Hdirection, rowcolalignmentleft, myrect, myf, linecolor, myborder, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawMultiCell(ByVal text As String, ByVal number As Long, ByVal Hdirection As Boolean, ByVal rowcolalignmentleft As Boolean, ByVal myrect As RectangleF, ByVal linecolor As Color, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawMultiCell(text, number, Hdirection, rowcolalignmentleft, myrect, linecolor, myborder, minfontsize, textoutstyle)
    End Sub

    ''' <summary>
    ''' These overloads take no number argument and forward to the matching myp.DrawMultiCell
    ''' overloads that lack it.
    ''' </summary>
    Public Sub DrawMultiCell(ByVal text As String, ByVal Hdirection As Boolean, ByVal myrect As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, ByVal linecolor As Color, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawMultiCell(text, Hdirection, myrect, myf, textforecolor, myformat, linecolor, myborder, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawMultiCell(ByVal text As String, ByVal Hdirection As Boolean, ByVal myrect As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal linecolor As Color, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawMultiCell(text, Hdirection, myrect, myf, textforecolor, linecolor, myborder, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawMultiCell(ByVal text As String, ByVal Hdirection As Boolean, ByVal myrect As RectangleF, ByVal myf As Font, ByVal linecolor As Color, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawMultiCell(text, Hdirection, myrect, myf, linecolor, myborder, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawMultiCell(ByVal text As String, ByVal Hdirection As Boolean, ByVal myrect As RectangleF, ByVal linecolor As Color, Optional ByVal myborder As String = "1111", Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawMultiCell(text, Hdirection, myrect, linecolor, myborder, minfontsize, textoutstyle)
    End Sub

    ''' <summary>
    ''' The plain DrawText overload prints at myp's current position with its default font and
    ''' colour.
    ''' </summary>
    Public Sub DrawText(ByVal text As String)
        myp.DrawText(text)
    End Sub


    ''' <summary>
    ''' An Integer second argument binds here as textoutstyle, not to the width overload below. For
    ''' example, DrawText("A", 5) selects this overload. Pass a Single such as 5.0F to set a width.
    ''' </summary>
    Public Sub DrawText(ByVal text As String, ByVal textoutstyle As Integer)
        myp.DrawText(text, textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal myf As Font, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawText(text, myf, textoutstyle)
    End Sub


    Public Sub DrawText(ByVal text As String, ByVal myf As Font, ByVal textforecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawText(text, myf, textforecolor, textoutstyle)
    End Sub


    Public Sub DrawText(ByVal text As String, ByVal myf As Font, ByVal myformat As StringFormat, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawText(text, myf, myformat, textoutstyle)
    End Sub


    Public Sub DrawText(ByVal text As String, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawText(text, myf, textforecolor, myformat, textoutstyle)
    End Sub

    ''' <summary>
    ''' The width overloads fix the text width and leave the height to myp. Font, colour and format
    ''' fall back to myp's defaults when omitted.
    ''' </summary>
    Public Sub DrawText(ByVal text As String, ByVal mywidth As Single, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawText(text, mywidth, textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal mywidth As Single, ByVal myf As Font, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawText(text, mywidth, myf, textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal mywidth As Single, ByVal textforecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawText(text, mywidth, textforecolor, textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal mywidth As Single, ByVal myf As Font, ByVal textforecolor As Color, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawText(text, mywidth, myf, textforecolor, textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal mywidth As Single, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawText(text, mywidth, myf, textforecolor, myformat, textoutstyle)
    End Sub

    ''' <summary>
    ''' The width-and-height overloads default to near horizontal and centred vertical alignment,
    ''' multi-line on, overflow off, and a minimum font size of 0. All values are passed through to
    ''' myp.
    ''' </summary>
    Public Sub DrawText(ByVal s As String, ByVal mywidth As Single, ByVal myheight As Single, ByVal myf As Font, ByVal textforecolor As Color,
            Optional ByVal myHalg As StringAlignment = StringAlignment.Near, Optional ByVal myValg As StringAlignment = StringAlignment.Center,
            Optional ByVal mulline As Boolean = True, Optional ByVal overflow As Boolean = False, Optional ByVal directrighttoleft As Boolean = False,
            Optional ByVal directionVertical As Boolean = False, Optional ByVal minfontsize As Single = 0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawText(s, mywidth, myheight, myf, textforecolor, myHalg, myValg, mulline, overflow, directrighttoleft, directionVertical, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawText(ByVal s As String, ByVal mywidth As Single, ByVal myheight As Single, ByVal myf As Font,
        Optional ByVal myHalg As StringAlignment = StringAlignment.Near, Optional ByVal myValg As StringAlignment = StringAlignment.Center,
        Optional ByVal mulline As Boolean = True, Optional ByVal overflow As Boolean = False, Optional ByVal directrighttoleft As Boolean = False,
        Optional ByVal directionVertical As Boolean = False, Optional ByVal minfontsize As Single = 0, Optional ByVal textoutstyle As Integer = 0)

        myp.DrawText(s, mywidth, myheight, myf, myHalg, myValg, mulline, overflow, directrighttoleft, directionVertical, minfontsize, textoutstyle)
    End Sub

    '打印文本  参数:minfontsize   指定最小缩小字体字号 
    Public Sub DrawText(ByVal s As String, ByVal mywidth As Single, ByVal myheight As Single,
        Optional ByVal myHalg As StringAlignment = StringAlignment.Near, Optional ByVal myValg As StringAlignment = StringAlignment.Center,
        Optional ByVal mulline As Boolean = True, Optional ByVal overflow As Boolean = False, Optional ByVal directrighttoleft As Boolean = False,
        Optional ByVal directionVertical As Boolean = False, Optional ByVal minfontsize As Single = 0, Optional ByVal textoutstyle As Integer = 0)

        myp.DrawText(s, mywidth, myheight, myHalg, myValg, mulline, overflow, directrighttoleft, directionVertical, minfontsize, textoutstyle)
    End Sub


    ''' <summary>
    ''' The rectangle overloads position text explicitly. The argument order matches the
    ''' corresponding myp.DrawText overloads exactly.
    ''' </summary>
    Public Sub DrawText(ByVal text As String, ByVal myrect As RectangleF, ByVal textforecolor As Color, ByVal myformat As StringFormat, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawText(text, myrect, textforecolor, myformat, minfontsize, textoutstyle)
    End Sub


    Public Sub DrawText(ByVal text As String, ByVal myrect As RectangleF, ByVal textforecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawText(text, myrect, textforecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal myrect As RectangleF, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawText(text, myrect, minfontsize, textoutstyle)
    End Sub


    Public Sub DrawText(ByVal text As String, ByVal myrect As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, ByVal myformat As StringFormat, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawText(text, myrect, myf, textforecolor, myformat, minfontsize, textoutstyle)
    End Sub


    Public Sub DrawText(ByVal text As String, ByVal myrect As RectangleF, ByVal myf As Font, ByVal textforecolor As Color, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawText(text, myrect, myf, textforecolor, minfontsize, textoutstyle)
    End Sub

    Public Sub DrawText(ByVal text As String, ByVal myrect As RectangleF, ByVal myf As Font, Optional ByVal minfontsize As Single = 0.0, Optional ByVal textoutstyle As Integer = 0)
        myp.DrawText(text, myrect, myf, minfontsize, textoutstyle)
    End Sub
    ''' <summary>
    ''' The image overloads with an Image argument forward the object as given. The caller keeps
    ''' ownership and disposes it, as the URL overloads below do.
    ''' </summary>
    Public Sub DrawImage(ByVal myimage As Image)
        myp.DrawImage(myimage)
    End Sub

    Public Sub DrawImage(ByVal myimage As Image, ByVal x As Single, ByVal y As Single)
        myp.DrawImage(myimage, x, y)
    End Sub

    ''' <summary>
    ''' DrawCellImage defaults to autoscaling and centring the image both ways. The linecolor
    ''' overload differs only in passing a border colour.
    ''' </summary>
    Public Sub DrawCellImage(ByVal myimage As Image, ByVal x As Single, ByVal y As Single, ByVal mywidth As Single, ByVal myheight As Single, Optional ByVal myborder As String = "1111", Optional ByVal autoscaled As Boolean = True, Optional ByVal Halignment As StringAlignment = StringAlignment.Center, Optional ByVal Valignment As StringAlignment = StringAlignment.Center)
        myp.DrawCellImage(myimage, x, y, mywidth, myheight, myborder, autoscaled, Halignment, Valignment)
    End Sub

    Public Sub DrawCellImage(ByVal myimage As Image, ByVal x As Single, ByVal y As Single, ByVal mywidth As Single, ByVal myheight As Single, ByVal linecolor As Color, Optional ByVal myborder As String = "1111", Optional ByVal autoscaled As Boolean = True, Optional ByVal Halignment As StringAlignment = StringAlignment.Center, Optional ByVal Valignment As StringAlignment = StringAlignment.Center)
        myp.DrawCellImage(myimage, x, y, mywidth, myheight, linecolor, myborder, autoscaled, Halignment, Valignment)
    End Sub
    ''' <summary>
    ''' autoscaled and the two alignments default to True and centred. They are forwarded without
    ''' change to myp.DrawImage.
    ''' </summary>
    Public Sub DrawImage(ByVal myimage As Image, ByVal x As Single, ByVal y As Single, ByVal mywidth As Single, ByVal myheight As Single, Optional ByVal autoscaled As Boolean = True, Optional ByVal Halignment As StringAlignment = StringAlignment.Center, Optional ByVal Valignment As StringAlignment = StringAlignment.Center)
        myp.DrawImage(myimage, x, y, mywidth, myheight, autoscaled, Halignment, Valignment)
    End Sub
    Public Sub DrawImage(ByVal myimage As Image, ByVal myrect As Rectangle, Optional ByVal autoscaled As Boolean = True, Optional ByVal Halignment As StringAlignment = StringAlignment.Center, Optional ByVal Valignment As StringAlignment = StringAlignment.Center)
        myp.DrawImage(myimage, myrect, autoscaled, Halignment, Valignment)
    End Sub

    ''' <summary>
    ''' The URL is a path relative to the web application, not a client URL. It is resolved on the
    ''' server and read from the server's disk.
    ''' </summary>
    Public Sub DrawImage(ByVal myimageurl As String)
        Try
            ' An exception from MapPath, such as for a path it cannot map, is absorbed by the same
            ' Catch, so nothing is drawn and no error reaches the caller.
            Dim imageFilePath As String = Page.MapPath(myimageurl)
            ' A missing file ends the call quietly, with no error message and no placeholder.
            If My.Computer.FileSystem.FileExists(imageFilePath) = False Then Exit Sub
            Dim myimage As Image
            ' Image.FromFile throws for a file that is not a readable image, and the Catch absorbs
            ' that, so nothing is drawn. The loaded Image keeps the file open until it is disposed
            ' once drawn (the document keeps its own copy).
            myimage = Image.FromFile(imageFilePath)
            ' The Image is disposed right after DrawImage returns, so the Image-taking overload
            ' must not keep a reference that is used later.
            If Not (myimage Is Nothing) Then
                DrawImage(myimage)
                myimage.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' This follows the same load, draw and dispose pattern as the overload above. The image is
    ''' placed at x and y, and any failure is swallowed.
    ''' </summary>
    Public Sub DrawImage(ByVal myimageurl As String, ByVal x As Single, ByVal y As Single)
        Try
            Dim imageFilePath As String = Page.MapPath(myimageurl)
            If My.Computer.FileSystem.FileExists(imageFilePath) = False Then Exit Sub
            Dim myimage As Image
            myimage = Image.FromFile(imageFilePath)
            If Not (myimage Is Nothing) Then
                DrawImage(myimage, x, y)
                myimage.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This is the same pattern again with a target size, autoscaling and alignments passed through
    ''' to the Image overload.
    ''' </summary>
    Public Sub DrawImage(ByVal myimageurl As String, ByVal x As Single, ByVal y As Single, ByVal mywidth As Single, ByVal myheight As Single, Optional ByVal autoscaled As Boolean = True, Optional ByVal Halignment As StringAlignment = StringAlignment.Center, Optional ByVal Valignment As StringAlignment = StringAlignment.Center)
        Try
            Dim imageFilePath As String = Page.MapPath(myimageurl)
            If My.Computer.FileSystem.FileExists(imageFilePath) = False Then Exit Sub
            Dim myimage As Image
            myimage = Image.FromFile(imageFilePath)
            If Not (myimage Is Nothing) Then
                DrawImage(myimage, x, y, mywidth, myheight, autoscaled, Halignment, Valignment)
                myimage.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' DocumentName is stored in myp and read back by EndDoc as settings field 16.
    ''' </summary>
    <Description("设置打印文档名称")>
    Public Property DocumentName() As String
        Get
            Return myp.DocumentName
        End Get
        Set(ByVal value As String)
            myp.DocumentName = value
        End Set
    End Property
    ''' <summary>
    ''' The spelling of SetDoucumentName is kept as is, because callers bind to it by name. It
    ''' forwards to myp.SetDoucumentName.
    ''' </summary>
    Public Sub SetDoucumentName(ByVal tt As String)
        myp.SetDoucumentName(tt)
    End Sub

    '创建一个纸张公式文件，由于Web窗体一般情况下是不用于向服务器发送生成Word或Excel文件的命令的。所以在使用此组件时，就没有一个机会能访问服务器中
    '供用户选择的文件保存路径。故要使用本组件自动生成纸张公式文件，必须直接指定要保存的文件，其相对于网站根目录的相对路径。
    Public Sub CreateFa(ByVal myfile As String, ByVal gvtoprint As GridView)
        ' Unlike the DrawImage URL overloads, there is no Try here. A MapPath or conversion
        ' failure propagates to the page.
        Dim p As String = Page.MapPath(myfile)
        Dim mygv As DataGridView = ConvertGridViewToDGV(gvtoprint)
        myp.CreateFa(p, mygv)
        ' Clearing mygv only drops this method's reference to the converted grid. It does not
        ' dispose the DataGridView.
        mygv = Nothing
    End Sub


    ''' <summary>
    ''' Here the scheme comes as a byte array, so no file path is mapped. The optional header tree
    ''' is passed through ConvertWebTreeToWindowsTree even when it is Nothing.
    ''' </summary>
    Public Function PrintGVFa(ByVal gvToPrint As GridView, ByVal schemebyte As Byte(), Optional ByVal columnheadertree As TreeView = Nothing) As Single
        Dim mygv As DataGridView = ConvertGridViewToDGV(gvToPrint)
        Dim mytree = ConvertWebTreeToWindowsTree(columnheadertree)
        Return myp.PrintDGVFa(mygv, schemebyte, mytree)
    End Function


    ''' <summary>
    ''' The scheme file name is mapped to a server path before use. AutoCreateIfFileNotExist is
    ''' forwarded unchanged, so myp.PrintDGVFa decides what happens for a missing file.
    ''' </summary>
    Public Function PrintGVFa(ByVal gvToPrint As GridView, ByVal schemefilename As String, Optional ByVal AutoCreateIfFileNotExist As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        Dim filename As String = Page.MapPath(schemefilename)
        Dim mygv As DataGridView = ConvertGridViewToDGV(gvToPrint)
        Dim mytree = ConvertWebTreeToWindowsTree(columnheadertree)
        Return myp.PrintDGVFa(mygv, filename, AutoCreateIfFileNotExist, mytree)
    End Function

    ''' <summary>
    ''' All arguments are forwarded positionally to myp.StartDo. Because many adjacent parameters
    ''' share a type (String, Boolean, Font, StringAlignment), reordering one side without the other
    ''' would still compile but send values to the wrong options.
    ''' </summary>
    Public Function StartDo(ByVal gvtoprint As GridView, ByVal mysortcolumn As String, ByVal mysorttype As Boolean, ByVal mygroupcolumn As String, ByVal myhzcolumns As String, ByVal myaddrownew As Boolean, ByVal mygroupnewpage As Boolean,
                            ByVal myhzfont As Font, ByVal myhzforecolor As Color, ByVal myhzbackcolor As Color, ByVal autoformat As Boolean, ByVal printtype As Integer, ByVal ztitle As String, ByVal ztitlefont As Font, ByVal ftitle As String, ByVal ftitlefont As Font,
                            ByVal bgalignment As StringAlignment, ByVal myborder As String, ByVal zoomtopaperwidth As Boolean, ByVal autoresizerowheight As Boolean, ByVal topfont As Font, ByVal tablel As String, ByVal tablem As String, ByVal tabler As String, ByVal bottomfont As Font, ByVal tableleft As String, ByVal tablemiddle As String, ByVal tableright As String,
                            ByVal minfontsize As Single, ByVal reppagetitle As Boolean, ByVal printbackcolor As Boolean, ByVal mytitletextstyle As Integer, ByVal mysubtitlestyle As Integer, ByVal fixedcols As Integer, ByVal myaddrowid As Boolean, ByVal mycolumns As Integer, ByVal columnspace As Single, ByVal lastpagemode As Boolean, ByVal linespace As Single, ByVal printzero As Boolean,
                            ByVal columnheadertree As TreeView,
                            ByVal TableTopLeftTitleAlign As StringAlignment,
                            ByVal TableTopMiddleTitleAlign As StringAlignment,
                            ByVal TableTopRightTitleAlign As StringAlignment,
                            ByVal TableBottomLeftTitleAlign As StringAlignment,
                            ByVal TableBottomMiddleTitleAlign As StringAlignment,
                            ByVal TableBottomRightTitleAlign As StringAlignment, ByVal SumNumberAlign As StringAlignment) As Single
        ' The GridView is converted once, and the header tree is converted inline in the call. myp
        ' receives only Windows Forms objects.
        Dim mygv As DataGridView = ConvertGridViewToDGV(gvtoprint)
        Return myp.StartDo(mygv, mysortcolumn, mysorttype, mygroupcolumn, myhzcolumns, myaddrownew, mygroupnewpage,
                           myhzfont, myhzforecolor, myhzbackcolor, autoformat, printtype, ztitle, ztitlefont, ftitle, ftitlefont,
                           bgalignment, myborder, zoomtopaperwidth, autoresizerowheight, topfont, tablel, tablem, tabler, bottomfont, tableleft, tablemiddle, tableright,
                           minfontsize, reppagetitle, printbackcolor, mytitletextstyle, mysubtitlestyle, fixedcols, myaddrowid, mycolumns, columnspace, lastpagemode, linespace, printzero,
                           ConvertWebTreeToWindowsTree(columnheadertree), TableTopLeftTitleAlign, TableTopMiddleTitleAlign, TableTopRightTitleAlign, TableBottomLeftTitleAlign, TableBottomMiddleTitleAlign, TableBottomRightTitleAlign, SumNumberAlign)
    End Function
    ''' <summary>
    ''' Every PrintGV overload converts the GridView and the optional header tree, then forwards to
    ''' the myp.PrintDGV overload with the same extra parameters. The returned Single is myp's
    ''' value, unchanged.
    ''' </summary>
    Public Function PrintGV(ByVal gvToPrint As GridView,
        ByVal title As String, ByVal titleFont As Drawing.Font, ByVal alignment As StringAlignment, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        ' Wrapping alignment in parentheses makes it an expression. Even if the matching PrintDGV
        ' parameter is ByRef, it receives a copy and cannot change the caller's variable.
        Return myp.PrintDGV(ConvertGridViewToDGV(gvToPrint),
        title, titleFont, (alignment), ConvertWebTreeToWindowsTree(columnheadertree))
    End Function


    ''' <summary>
    ''' This overload adds border, minimum font size, repeated titles, background printing and text
    ''' styles. autoformat defaults to True.
    ''' </summary>
    Public Function PrintGV(ByVal gvToPrint As GridView, ByVal title As String, ByVal titleFont As Drawing.Font, ByVal alignment As StringAlignment, ByVal myborder As String, Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal PrintBackColor As Boolean = False, Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        Return myp.PrintDGV(ConvertGridViewToDGV(gvToPrint),
            title, titleFont, alignment, myborder, minfontsize, reppagetitle, PrintBackColor, titletextstyle, subtitlestyle, autoformat, ConvertWebTreeToWindowsTree(columnheadertree))
    End Function


    Public Function PrintGV(ByVal gvToPrint As GridView,
        ByVal title As String, ByVal titleFont As Drawing.Font, ByVal alignment As StringAlignment, ByVal myborder As String, ByVal zoomtopaperwidth As Boolean, ByVal autoresizerowheight As Boolean, Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal PrintBackColor As Boolean = False, Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        Return myp.PrintDGV(ConvertGridViewToDGV(gvToPrint),
        title, titleFont, (alignment), myborder, zoomtopaperwidth, autoresizerowheight, minfontsize, reppagetitle, PrintBackColor, titletextstyle, subtitlestyle, autoformat, ConvertWebTreeToWindowsTree(columnheadertree))

    End Function

    ''' <summary>
    ''' This overload adds a subtitle and top and bottom title lines with their own fonts. The six
    ''' table title alignments default to near, centre and far for left, middle and right.
    ''' </summary>
    Public Function PrintGV(ByVal gvToPrint As GridView,
        ByVal title As String, ByVal titleFont As Drawing.Font, ByVal subtitle As String, ByVal subtitlefont As Font, ByVal alignment As StringAlignment, ByVal myborder As String, ByVal zoomtopaperwidth As Boolean, ByVal autoresizerowheight As Boolean, ByVal topfont As Font, ByVal lefttitle As String, ByVal middletitle As String, ByVal righttitle As String, ByVal bottomfont As Font,
        Optional ByVal bl As String = "", Optional ByVal bm As String = "", Optional ByVal br As String = "",
        Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal PrintBackColor As Boolean = False,
                            Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing,
                            Optional ByVal TableTopLeftTitleAlign As StringAlignment = StringAlignment.Near,
                            Optional ByVal TableTopMiddleTitleAlign As StringAlignment = StringAlignment.Center,
                            Optional ByVal TableTopRightTitleAlign As StringAlignment = StringAlignment.Far,
                            Optional ByVal TableBottomLeftTitleAlign As StringAlignment = StringAlignment.Near,
                            Optional ByVal TableBottomMiddleTitleAlign As StringAlignment = StringAlignment.Center,
                            Optional ByVal TableBottomRightTitleAlign As StringAlignment = StringAlignment.Far) As Single
        Return myp.PrintDGV(ConvertGridViewToDGV(gvToPrint),
        title, titleFont, subtitle, subtitlefont, (alignment), myborder, zoomtopaperwidth, autoresizerowheight, topfont, lefttitle, middletitle, righttitle, bottomfont,
        bl, bm, br, minfontsize, reppagetitle, PrintBackColor, titletextstyle, subtitlestyle, autoformat, ConvertWebTreeToWindowsTree(columnheadertree), TableTopLeftTitleAlign, TableTopMiddleTitleAlign, TableTopRightTitleAlign,
                        TableBottomLeftTitleAlign, TableBottomMiddleTitleAlign, TableBottomRightTitleAlign)
    End Function


    ''' <summary>
    ''' mysortmode defaults to Nothing. For an enum that is its zero value,
    ''' ListSortDirection.Ascending, so an omitted sort mode means ascending.
    ''' </summary>
    Public Function PrintGV(ByVal gvToPrint As GridView,
        ByVal title As String, ByVal titleFont As Drawing.Font, ByVal subtitle As String, ByVal subtitlefont As Font, ByVal alignment As StringAlignment, ByVal myborder As String, ByVal zoomtopaperwidth As Boolean, ByVal autoresizerowheight As Boolean, ByVal topfont As Font, ByVal lefttitle As String, ByVal middletitle As String, ByVal righttitle As String, ByVal bottomfont As Font,
                     ByVal mysumfont As Font, ByVal mysumforecolor As Color, ByVal mysumbackcolor As Color, Optional ByVal mysumcolumns As String = "",
        Optional ByVal myaddrowid As Boolean = False, Optional ByVal myaddrowmode As Boolean = False, Optional ByVal mysortcolumn As String = "", Optional ByVal mysortmode As ListSortDirection = Nothing, Optional ByVal mygroupcolumn As String = "", Optional ByVal mygroupnewpage As Boolean = False,
        Optional ByVal bl As String = "", Optional ByVal bm As String = "", Optional ByVal br As String = "",
        Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal PrintBackColor As Boolean = False,
                            Optional ByVal autoformat As Boolean = True, Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0, Optional ByVal columnheadertree As TreeView = Nothing,
                            Optional ByVal TableTopLeftTitleAlign As StringAlignment = StringAlignment.Near,
                            Optional ByVal TableTopMiddleTitleAlign As StringAlignment = StringAlignment.Center,
                            Optional ByVal TableTopRightTitleAlign As StringAlignment = StringAlignment.Far,
                            Optional ByVal TableBottomLeftTitleAlign As StringAlignment = StringAlignment.Near,
                            Optional ByVal TableBottomMiddleTitleAlign As StringAlignment = StringAlignment.Center,
                            Optional ByVal TableBottomRightTitleAlign As StringAlignment = StringAlignment.Far, Optional ByVal SumNumberAlign As StringAlignment = StringAlignment.Center) As Single
        Return myp.PrintDGV(ConvertGridViewToDGV(gvToPrint),
        title, titleFont, subtitle, subtitlefont, (alignment), myborder, zoomtopaperwidth, autoresizerowheight, topfont, lefttitle, middletitle, righttitle, bottomfont, mysumfont, mysumforecolor, mysumbackcolor, mysumcolumns,
        myaddrowid, myaddrowmode, mysortcolumn, mysortmode, mygroupcolumn, mygroupnewpage,
    bl, bm, br, minfontsize, reppagetitle, PrintBackColor, autoformat, titletextstyle, subtitlestyle,
        ConvertWebTreeToWindowsTree(columnheadertree), TableTopLeftTitleAlign, TableTopMiddleTitleAlign, TableTopRightTitleAlign, TableBottomLeftTitleAlign, TableBottomMiddleTitleAlign, TableBottomRightTitleAlign, SumNumberAlign)
    End Function


    ''' <summary>
    ''' PrintGVColS prints the grid in the given number of side-by-side columns. columnwidth and
    ''' columnspace default to 0.0, and myborder to "1111".
    ''' </summary>
    Public Function PrintGVColS(ByVal GVtoprint As GridView, ByVal columns As Integer,
        ByVal title As String, ByVal titleFont As Drawing.Font,
        Optional ByVal columnwidth As Single = 0.0#, Optional ByVal columnspace As Single = 0.0#, Optional ByVal myborder As String = "1111",
        Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal LastPageMode As Boolean = False,
                                Optional ByVal PrintBackColor As Boolean = False, Optional ByVal titletextstyle As Integer = 0,
                                Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        Return myp.PrintDGVColS(ConvertGridViewToDGV(GVtoprint), columns,
        title, titleFont, columnwidth, columnspace, myborder, minfontsize, reppagetitle, LastPageMode, PrintBackColor, titletextstyle,
        subtitlestyle, autoformat, ConvertWebTreeToWindowsTree(columnheadertree))
    End Function


    Public Function PrintGVColS(ByVal GVtoprint As GridView, ByVal columns As Integer,
        ByVal title As String, ByVal titleFont As Drawing.Font, ByVal subtitle As String, ByVal subtitlefont As Font,
        Optional ByVal columnwidth As Single = 0.0#, Optional ByVal columnspace As Single = 0.0#, Optional ByVal myborder As String = "1111",
        Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal LastPageMode As Boolean = False,
                                Optional ByVal PrintBackColor As Boolean = False, Optional ByVal titletextstyle As Integer = 0,
                                Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        Return myp.PrintDGVColS(ConvertGridViewToDGV(GVtoprint), columns,
        title, titleFont, subtitle, subtitlefont, columnwidth, columnspace, myborder, minfontsize, reppagetitle, LastPageMode,
        PrintBackColor, titletextstyle, subtitlestyle, autoformat, ConvertWebTreeToWindowsTree(columnheadertree))
    End Function


    Public Function PrintGVColS(ByVal GVtoprint As GridView, ByVal columns As Integer,
        ByVal title As String, ByVal titleFont As Drawing.Font, ByVal subtitle As String, ByVal subtitlefont As Font, ByVal topfont As Font, ByVal lefttitle As String, ByVal middletitle As String, ByVal righttitle As String,
        Optional ByVal columnwidth As Single = 0.0#, Optional ByVal columnspace As Single = 0.0#, Optional ByVal myborder As String = "1111",
        Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal LastPageMode As Boolean = False,
                                Optional ByVal PrintBackColor As Boolean = False, Optional ByVal titletextstyle As Integer = 0,
                                Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        Return myp.PrintDGVColS(ConvertGridViewToDGV(GVtoprint), columns,
        title, titleFont, subtitle, subtitlefont, topfont, lefttitle, middletitle, righttitle, columnwidth, columnspace, myborder, minfontsize, reppagetitle, LastPageMode, PrintBackColor, titletextstyle,
        subtitlestyle, autoformat, ConvertWebTreeToWindowsTree(columnheadertree))

    End Function


    ''' <summary>
    ''' This overload has no columnwidth parameter. Positional calls copied from the other
    ''' PrintGVColS overloads would shift columnspace and later values by one.
    ''' </summary>
    Public Function PrintGVColS(ByVal GVtoprint As GridView, ByVal columns As Integer,
        ByVal title As String, ByVal titleFont As Drawing.Font, ByVal subtitle As String, ByVal subtitlefont As Font, ByVal topfont As Font, ByVal lefttitle As String, ByVal middletitle As String, ByVal righttitle As String, ByVal bottomfont As Font,
                            ByVal mysumfont As Font, ByVal mysumforecolor As Color, ByVal mysumbackcolor As Color, Optional ByVal mysumcolumns As String = "",
        Optional ByVal myaddrowid As Boolean = False, Optional ByVal myaddrowmode As Boolean = False, Optional ByVal mysortcolumn As String = "", Optional ByVal mysortmode As ListSortDirection = Nothing, Optional ByVal mygroupcolumn As String = "", Optional ByVal mygroupnewpage As Boolean = False,
        Optional ByVal bl As String = "", Optional ByVal bm As String = "", Optional ByVal br As String = "",
        Optional ByVal columnspace As Single = 0.0#, Optional ByVal myborder As String = "1111",
        Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal LastPageMode As Boolean = False,
        Optional ByVal PrintBackColor As Boolean = False, Optional ByVal autoresizerowheight As Boolean = True, Optional ByVal autoformat As Boolean = True,
        Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0, Optional ByVal columnheadertree As TreeView = Nothing,
                            Optional ByVal TableTopLeftTitleAlign As StringAlignment = StringAlignment.Near,
                            Optional ByVal TableTopMiddleTitleAlign As StringAlignment = StringAlignment.Center,
                            Optional ByVal TableTopRightTitleAlign As StringAlignment = StringAlignment.Far,
                            Optional ByVal TableBottomLeftTitleAlign As StringAlignment = StringAlignment.Near,
                            Optional ByVal TableBottomMiddleTitleAlign As StringAlignment = StringAlignment.Center,
                            Optional ByVal TableBottomRightTitleAlign As StringAlignment = StringAlignment.Far, Optional ByVal SumNumberAlign As StringAlignment = StringAlignment.Center) As Single
        Return myp.PrintDGVColS(ConvertGridViewToDGV(GVtoprint), columns,
        title, titleFont, subtitle, subtitlefont, topfont, lefttitle, middletitle, righttitle,
                            bottomfont, mysumfont, mysumforecolor, mysumbackcolor, mysumcolumns,
        myaddrowid, myaddrowmode, mysortcolumn, mysortmode, mygroupcolumn, mygroupnewpage,
        bl, bm, br, columnspace, myborder, minfontsize, reppagetitle, LastPageMode, PrintBackColor, autoresizerowheight, autoformat, titletextstyle,
        subtitlestyle, ConvertWebTreeToWindowsTree(columnheadertree),
        TableTopLeftTitleAlign, TableTopMiddleTitleAlign, TableTopRightTitleAlign, TableBottomLeftTitleAlign, TableBottomMiddleTitleAlign, TableBottomRightTitleAlign, SumNumberAlign)
    End Function


    ''' <summary>
    ''' Compared with the overload above, this one drops the sum, sort and group options but keeps
    ''' columnwidth. autoresizerowheight defaults to True.
    ''' </summary>
    Public Function PrintGVColS(ByVal GVtoprint As GridView, ByVal columns As Integer,
        ByVal title As String, ByVal titleFont As Drawing.Font, ByVal subtitle As String, ByVal subtitlefont As Font, ByVal topfont As Font, ByVal lefttitle As String, ByVal middletitle As String, ByVal righttitle As String, ByVal bottomfont As Font,
                            Optional ByVal bl As String = "", Optional ByVal bm As String = "", Optional ByVal br As String = "",
                            Optional ByVal columnwidth As Single = 0.0#, Optional ByVal columnspace As Single = 0.0#, Optional ByVal myborder As String = "1111",
        Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal LastPageMode As Boolean = False,
                                Optional ByVal PrintBackColor As Boolean = False, Optional ByVal autoresizerowheight As Boolean = True, Optional ByVal titletextstyle As Integer = 0,
                                Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing,
                            Optional ByVal TableTopLeftTitleAlign As StringAlignment = StringAlignment.Near,
                            Optional ByVal TableTopMiddleTitleAlign As StringAlignment = StringAlignment.Center,
                            Optional ByVal TableTopRightTitleAlign As StringAlignment = StringAlignment.Far,
                            Optional ByVal TableBottomLeftTitleAlign As StringAlignment = StringAlignment.Near,
                            Optional ByVal TableBottomMiddleTitleAlign As StringAlignment = StringAlignment.Center,
                            Optional ByVal TableBottomRightTitleAlign As StringAlignment = StringAlignment.Far) As Single
        Return myp.PrintDGVColS(ConvertGridViewToDGV(GVtoprint), columns,
        title, titleFont, subtitle, subtitlefont, topfont, lefttitle, middletitle, righttitle, bottomfont,
        bl, bm, br, columnwidth, columnspace, myborder, minfontsize, reppagetitle, LastPageMode, PrintBackColor, autoresizerowheight, titletextstyle,
        subtitlestyle, autoformat, ConvertWebTreeToWindowsTree(columnheadertree), TableTopLeftTitleAlign, TableTopMiddleTitleAlign, TableTopRightTitleAlign, TableBottomLeftTitleAlign, TableBottomMiddleTitleAlign, TableBottomRightTitleAlign)
    End Function


    ''' <summary>
    ''' PrintGVPages forwards fixedcols and zoomwidthtopage to myp.PrintDGVPages along with the
    ''' converted grid.
    ''' </summary>
    Public Function PrintGVPages(ByVal gvToPrint As GridView, ByVal fixedcols As Integer, ByVal title As String, ByVal titleFont As Drawing.Font,
                ByVal alignment As StringAlignment, ByVal myborder As String, ByVal zoomwidthtopage As Boolean, Optional ByVal minfontsize As Single = 0.0,
        Optional ByVal reppagetitle As Boolean = False, _
                            Optional ByVal PrintBackColor As Boolean = False, Optional ByVal titletextstyle As Integer = 0,
                            Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        Return myp.PrintDGVPages(ConvertGridViewToDGV(gvToPrint), fixedcols, title, titleFont, alignment, myborder, zoomwidthtopage, minfontsize, reppagetitle, PrintBackColor, titletextstyle,
        subtitlestyle, autoformat, ConvertWebTreeToWindowsTree(columnheadertree))
    End Function


    ''' <summary>
    ''' In this overload autoformat comes before titletextstyle and subtitlestyle. In the one below,
    ''' it comes after them. Positional calls must follow each overload's own order.
    ''' </summary>
    Public Function PrintGVPages(ByVal gvToPrint As GridView, ByVal fixedcols As Integer,
            ByVal title As String, ByVal titleFont As Drawing.Font, ByVal subtitle As String, ByVal subtitlefont As Font, ByVal alignment As StringAlignment, ByVal myborder As String, ByVal zoomwidthtopage As Boolean, ByVal topfont As Font, ByVal lefttitle As String, ByVal middletitle As String, ByVal righttitle As String, ByVal bottomfont As Font,
            ByVal mysumfont As Font, ByVal mysumforecolor As Color, ByVal mysumbackcolor As Color, Optional ByVal mysumcolumns As String = "",
            Optional ByVal myaddrowid As Boolean = False, Optional ByVal myaddrowmode As Boolean = False, Optional ByVal mysortcolumn As String = "", Optional ByVal mysortmode As ListSortDirection = Nothing, Optional ByVal mygroupcolumn As String = "", Optional ByVal mygroupnewpage As Boolean = False,
            Optional ByVal bl As String = "", Optional ByVal bm As String = "", Optional ByVal br As String = "",
            Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal PrintBackColor As Boolean = False,
            Optional ByVal autoformat As Boolean = True, Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0, Optional ByVal columnheadertree As TreeView = Nothing,
                            Optional ByVal TableTopLeftTitleAlign As StringAlignment = StringAlignment.Near,
                            Optional ByVal TableTopMiddleTitleAlign As StringAlignment = StringAlignment.Center,
                            Optional ByVal TableTopRightTitleAlign As StringAlignment = StringAlignment.Far,
                            Optional ByVal TableBottomLeftTitleAlign As StringAlignment = StringAlignment.Near,
                            Optional ByVal TableBottomMiddleTitleAlign As StringAlignment = StringAlignment.Center,
                            Optional ByVal TableBottomRightTitleAlign As StringAlignment = StringAlignment.Far, Optional ByVal SumNumberAlign As StringAlignment = StringAlignment.Center) As Single
        Return myp.PrintDGVPages(ConvertGridViewToDGV(gvToPrint), fixedcols, title,
        titleFont, subtitle, subtitlefont, alignment, myborder, zoomwidthtopage, topfont, lefttitle, middletitle, righttitle, bottomfont, mysumfont, mysumforecolor, mysumbackcolor, mysumcolumns,
        myaddrowid, myaddrowmode, mysortcolumn, mysortmode, mygroupcolumn, mygroupnewpage,
   bl, bm, br, minfontsize, reppagetitle, PrintBackColor, autoformat, titletextstyle, subtitlestyle, ConvertWebTreeToWindowsTree(columnheadertree),
                        TableTopLeftTitleAlign, TableTopMiddleTitleAlign, TableTopRightTitleAlign, TableBottomLeftTitleAlign, TableBottomMiddleTitleAlign, TableBottomRightTitleAlign, SumNumberAlign)
    End Function


    Public Function PrintGVPages(ByVal gvToPrint As GridView, ByVal fixedcols As Integer, ByVal title As String, ByVal titleFont As Drawing.Font,
        ByVal subtitle As String, ByVal subtitlefont As Font, ByVal alignment As StringAlignment, ByVal myborder As String, ByVal zoomwidthtopage As Boolean, ByVal topfont As Font, ByVal lefttitle As String, ByVal middletitle As String, ByVal righttitle As String, ByVal bottomfont As Font, Optional ByVal bl As String = "", Optional ByVal bm As String = "", Optional ByVal br As String = "",
        Optional ByVal minfontsize As Single = 0.0,
                            Optional ByVal reppagetitle As Boolean = False, Optional ByVal PrintBackColor As Boolean = False,
                            Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing,
                            Optional ByVal TableTopLeftTitleAlign As StringAlignment = StringAlignment.Near,
                            Optional ByVal TableTopMiddleTitleAlign As StringAlignment = StringAlignment.Center,
                            Optional ByVal TableTopRightTitleAlign As StringAlignment = StringAlignment.Far,
                            Optional ByVal TableBottomLeftTitleAlign As StringAlignment = StringAlignment.Near,
                            Optional ByVal TableBottomMiddleTitleAlign As StringAlignment = StringAlignment.Center,
                            Optional ByVal TableBottomRightTitleAlign As StringAlignment = StringAlignment.Far) As Single
        Return myp.PrintDGVPages(ConvertGridViewToDGV(gvToPrint), fixedcols, title,
        titleFont, subtitle, subtitlefont, alignment, myborder, zoomwidthtopage, topfont, lefttitle, middletitle, righttitle, bottomfont,
        bl, bm, br, minfontsize, reppagetitle, PrintBackColor, titletextstyle, subtitlestyle, autoformat, ConvertWebTreeToWindowsTree(columnheadertree), TableTopLeftTitleAlign, TableTopMiddleTitleAlign, TableTopRightTitleAlign,
                        TableBottomLeftTitleAlign, TableBottomMiddleTitleAlign, TableBottomRightTitleAlign)

    End Function


    ''' <summary>
    ''' PrintGVgzt defaults linespace to 30.0, and printzero, printbackcolor and autoresizerowheight
    ''' to False. All of them are forwarded unchanged to myp.PrintDGVgzt.
    ''' </summary>
    Public Function PrintGVgzt(ByVal gvToPrint As GridView,
        ByVal title As String, ByVal titleFont As Drawing.Font, Optional ByVal alignment As StringAlignment = StringAlignment.Near, Optional ByVal myborder As String = "1111", Optional ByVal zoomtopaperwidth As Boolean = False, Optional ByVal autoresizerowheight As Boolean = False, Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal linespace As Single = 30.0, Optional ByVal printzero As Boolean = False, Optional ByVal printbackcolor As Boolean = False, Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        Dim mygv As DataGridView = ConvertGridViewToDGV(gvToPrint)
        Return myp.PrintDGVgzt(mygv, title, titleFont, alignment, myborder, zoomtopaperwidth, autoresizerowheight, minfontsize, reppagetitle, linespace, printzero, printbackcolor, titletextstyle, subtitlestyle, autoformat, ConvertWebTreeToWindowsTree(columnheadertree))
    End Function


    ''' <summary>
    ''' This overload adds sum, row-number, sort and group options, as in PrintGV. An omitted sort
    ''' mode again means ListSortDirection.Ascending.
    ''' </summary>
    Public Function PrintGVgzt(ByVal gvToPrint As GridView, ByVal title As String, ByVal titleFont As Drawing.Font, ByVal subtitle As String,
    ByVal subtitlefont As Font, ByVal mysumfont As font, ByVal mysumforecolor As Color, ByVal mysumbackcolor As Color, Optional ByVal mysumcolumns As String = "",
        Optional ByVal myaddrowid As Boolean = False, Optional ByVal myaddrowmode As Boolean = False, Optional ByVal mysortcolumn As String = "", Optional ByVal mysortmode As ListSortDirection = Nothing,
        Optional ByVal mygroupcolumn As String = "", Optional ByVal mygroupnewpage As Boolean = False,
        Optional ByVal alignment As StringAlignment = StringAlignment.Near, Optional ByVal myborder As String = "1111", Optional ByVal zoomtopaperwidth As Boolean = False, Optional ByVal autoresizerowheight As Boolean = False, Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal linespace As Single = 30.0, Optional ByVal printzero As Boolean = False, Optional ByVal printbackcolor As Boolean = False, Optional ByVal autoformat As Boolean = True, Optional ByVal titletextstyle As Integer = 0, Optional ByVal subtitlestyle As Integer = 0, Optional ByVal columnheadertree As TreeView = Nothing, Optional ByVal SumNumberAlign As StringAlignment = StringAlignment.Center) As Single
        Dim mygv As DataGridView = ConvertGridViewToDGV(gvToPrint)
        Return myp.PrintDGVgzt(mygv, title, titleFont, subtitle, subtitlefont, mysumfont, mysumforecolor, mysumbackcolor, mysumcolumns,
        myaddrowid, myaddrowmode, mysortcolumn, mysortmode, mygroupcolumn, mygroupnewpage,
        alignment, myborder, zoomtopaperwidth, autoresizerowheight, minfontsize, reppagetitle, linespace,
    printzero, printbackcolor, autoformat, titletextstyle, subtitlestyle, ConvertWebTreeToWindowsTree(columnheadertree), SumNumberAlign)
    End Function


    Public Function PrintGVgzt(ByVal gvToPrint As GridView, ByVal title As String, ByVal titleFont As Drawing.Font, ByVal subtitle As String, ByVal subtitlefont As Font,
        Optional ByVal alignment As StringAlignment = StringAlignment.Near, Optional ByVal myborder As String = "1111", Optional ByVal zoomtopaperwidth As Boolean = False, Optional ByVal autoresizerowheight As Boolean = False, Optional ByVal minfontsize As Single = 0.0, Optional ByVal reppagetitle As Boolean = False, Optional ByVal linespace As Single = 30.0, Optional ByVal printzero As Boolean = False,
                               Optional ByVal printbackcolor As Boolean = False, Optional ByVal titletextstyle As Integer = 0,
                               Optional ByVal subtitlestyle As Integer = 0, Optional ByVal autoformat As Boolean = True, Optional ByVal columnheadertree As TreeView = Nothing) As Single
        Dim mygv As DataGridView = ConvertGridViewToDGV(gvToPrint)
        Return myp.PrintDGVgzt(mygv, title, titleFont, subtitle, subtitlefont, alignment, myborder, zoomtopaperwidth, autoresizerowheight,
                        minfontsize, reppagetitle, linespace, printzero, printbackcolor, titletextstyle, subtitlestyle, autoformat,
        ConvertWebTreeToWindowsTree(columnheadertree))
    End Function

    ''' <summary>
    ''' The printer name here refers to the server's printer list that myp holds. Load sets it to
    ''' the first installed printer when one exists.
    ''' </summary>
    Public Function GetCurrentPrinterName() As String
        Return myp.GetCurrentPrinterName()
    End Function
    Public Sub SetCurrentPrinterName(ByVal printername As String)
        myp.SetCurrentPrinterName(printername)
    End Sub
    ''' <summary>
    ''' Paper validity is decided by myp, presumably against the printer chosen through
    ''' SetCurrentPrinterName or Load.
    ''' </summary>
    Public Function IsValidPaper(ByVal papername As String) As Boolean
        Return myp.IsValidPaper(papername)
    End Function

    ''' <summary>
    ''' The four unit conversions forward to myp and add no arithmetic of their own.
    ''' </summary>
    Public Function ConvertInchToCm(ByVal xx As Single) As Single
        Return myp.ConvertInchToCm(xx)
    End Function
    Public Function ConvertInchToMm(ByVal xx As Single) As Single
        Return myp.ConvertInchToMm(xx)
    End Function
    Public Function ConvertCmToInch(ByVal xx As Single) As Single
        Return myp.ConvertCmToInch(xx)
    End Function
    Public Function ConvertMmToInch(ByVal xx As Single) As Single
        Return myp.ConvertMmToInch(xx)
    End Function

    ''' <summary>
    ''' The two GetPaperSize overloads look a paper up by name or by PaperKind. The result can feed
    ''' PaperSize or the PaperSize NewPage overloads.
    ''' </summary>
    Public Function GetPaperSize(ByVal papername As String) As Drawing.Printing.PaperSize
        Return myp.GetPaperSize(papername)
    End Function
    Public Function GetPaperSize(ByVal paperkind As Drawing.Printing.PaperKind) As Drawing.Printing.PaperSize
        Return myp.GetPaperSize(paperkind)
    End Function
    ''' <summary>
    ''' The image path is mapped with MapPath and passed on as a file name. There is no existence
    ''' check or Try here, unlike the URL DrawImage overloads.
    ''' </summary>
    Public Sub SetPageBackGroundImage(ByVal imagefilename As String)
        Dim filename As String = Page.MapPath(imagefilename)
        myp.SetPageBackGroundImage(filename)
    End Sub
    Public Sub SetPageBackGroundImage(ByVal img As Image)
        myp.SetPageBackGroundImage(img)
    End Sub
    ''' <summary>
    ''' Every PrintTreeView overload ends in the seven-parameter one below. The short forms fill in
    ''' title "", font Nothing, the current TextColor, style 0 and level 0.
    ''' </summary>
    Public Sub PrintTreeView(ByVal trv As TreeView, ByVal level As Integer, Optional ByVal IsShowCheckBox As Boolean = False)
        PrintTreeView(trv, "", Nothing, TextColor, 0, level, IsShowCheckBox)
    End Sub
    ''' <summary>
    ''' For example, PrintTreeView(trv, True) calls the title overload with "". That calls the
    ''' colour overload with Nothing, TextColor and 0, which calls the full overload with level 0.
    ''' </summary>
    Public Sub PrintTreeView(ByVal trv As TreeView, Optional ByVal IsShowCheckBox As Boolean = False)
        PrintTreeView(trv, "", IsShowCheckBox)
    End Sub
    Public Sub PrintTreeView(ByVal trv As TreeView, ByVal title As String, Optional ByVal IsShowCheckBox As Boolean = False)
        PrintTreeView(trv, title, Nothing, TextColor, 0, IsShowCheckBox)
    End Sub

    Public Sub PrintTreeView(ByVal trv As TreeView, ByVal title As String, ByVal titlefont As Font, Optional ByVal IsShowCheckBox As Boolean = False)
        PrintTreeView(trv, title, titlefont, TextColor, 0, IsShowCheckBox)
    End Sub
    ''' <summary>
    ''' Only level is added here, fixed at 0. Its forward is the last step of each chain that omits
    ''' level.
    ''' </summary>
    Public Sub PrintTreeView(ByVal trv As TreeView, ByVal title As String, ByVal titlefont As Font, ByVal titlecolor As Color, ByVal titlestyle As Integer, Optional ByVal isshowcheckbox As Boolean = False)
        PrintTreeView(trv, title, titlefont, titlecolor, titlestyle, 0, isshowcheckbox)
    End Sub
    Public Sub PrintTreeView(ByVal trv As TreeView, ByVal title As String, ByVal level As Integer, Optional ByVal IsShowCheckBox As Boolean = False)
        PrintTreeView(trv, title, Nothing, TextColor, 0, level, IsShowCheckBox)
    End Sub
    Public Sub PrintTreeView(ByVal trv As TreeView, ByVal title As String, ByVal titlefont As Font, ByVal titlecolor As Color, ByVal titlestyle As Integer, ByVal level As Integer, Optional ByVal IsShowCheckBox As Boolean = False)
        ' The web TreeView is first flattened to a string by Module1, with the checkbox flag, and
        ' then rebuilt as a Windows Forms TreeView. myp never sees the web control itself.
        Dim thetreeviewstring As String = Module1.ConvertWebTreeViewToString(trv, IsShowCheckBox)
        Dim mytree As System.Windows.Forms.TreeView = Module1.ConvertStringToTreeView(thetreeviewstring)
        myp.PrintTreeView(mytree, title, titlefont, titlecolor, titlestyle, level)
    End Sub

    ''' <summary>
    ''' ShowMsgBox shows a VBScript message box in the browser after the page loads. It is also used
    ''' by Load when no printer is found.
    ''' </summary>
    Public Sub ShowMsgBox(ByVal msg As String)
        Dim ssc As String = "<script language=vbscript>" + vbCrLf
        ' Each double quote in msg is doubled, because VBScript escapes a quote inside a string
        ' literal that way. For example, say "hi" becomes msgbox "say ""hi""".
        ssc = ssc + "msgbox " + """" + Replace(msg, """", """""") + """" + vbCrLf
        ssc = ssc + "</script>"
        ' The key "msg" is fixed. ASP.NET keeps only the first startup script registered with a
        ' given type and key, so a second message in the same response is dropped.
        Page.ClientScript.RegisterStartupScript(Me.GetType(), "msg", ssc)
    End Sub
#Region "此部分属性是针对NewPage、EndPage使用的"
    ''' <summary>
    ''' The six header and footer text properties only hold strings. EndDoc sends them as settings
    ''' fields 7 to 9 and 11 to 13, in left, middle, right order.
    ''' </summary>
    <Description("页面页脚右边要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")>
    Public Property PageFooterRight() As String
        Get
            Return mypageright
        End Get
        Set(ByVal value As String)
            mypageright = value
        End Set
    End Property
    <Description("页面页脚中间要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")>
    Public Property PageFooterMiddle() As String
        Get
            Return mypagemiddle
        End Get
        Set(ByVal value As String)
            mypagemiddle = value
        End Set
    End Property
    <Description("页面页脚左边要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")>
    Public Property PageFooterLeft() As String
        Get
            Return mypageleft
        End Get
        Set(ByVal value As String)
            mypageleft = value
        End Set
    End Property
    <Description("页面页眉右边要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")>
    Public Property PageHeaderRight() As String
        Get
            Return mypager
        End Get
        Set(ByVal value As String)
            mypager = value
        End Set
    End Property
    <Description("页面页眉中间要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")>
    Public Property PageHeaderMiddle() As String
        Get
            Return mypagem
        End Get
        Set(ByVal value As String)
            mypagem = value
        End Set
    End Property
    <Description("页面页眉左边要打印的内容（可用 [页码] 表示当前页码， [总页数] 表示文档总的页码）")>
    Public Property PageHeaderLeft() As String
        Get
            Return mypagel
        End Get
        Set(ByVal value As String)
            mypagel = value
        End Set
    End Property
    ''' <summary>
    ''' The font and colour properties replace the stored object without copying or disposing the
    ''' previous one.
    ''' </summary>
    <Description("页面页脚字体设置")>
    Public Property PageFooterFont() As Font
        Get
            Return myfooterfont
        End Get
        Set(ByVal value As Font)
            myfooterfont = value
        End Set
    End Property
    <Description("页面页眉字体设置")>
    Public Property PageHeaderFont() As Font
        Get
            Return myheaderfont
        End Get
        Set(ByVal value As Font)
            myheaderfont = value
        End Set
    End Property
    <Description("页面页脚颜色设置")>
    Public Property PageFooterColor() As Color
        Get
            Return myfootercolor
        End Get
        Set(ByVal value As Color)
            myfootercolor = value
        End Set
    End Property
    <Description("页面页眉颜色设置")>
    Public Property PageHeaderColor() As Color
        Get
            Return myheadercolor
        End Get
        Set(ByVal value As Color)
            myheadercolor = value
        End Set
    End Property
    ''' <summary>
    ''' WindowTitle becomes the first EndDoc settings field and takes part in the quote doubling
    ''' applied to the whole settings string.
    ''' </summary>
    <Description("打印预览窗口标题栏要显示的文本")>
    Public Property WindowTitle() As String
        Get
            Return mywindowTitle
        End Get
        Set(ByVal value As String)
            mywindowTitle = value
        End Set
    End Property
    ''' <summary>
    ''' These three dialog flags live in myp. OpenReport and EndDoc each read them at call time and
    ''' append them as the last three "1"/"0" fields of their settings strings.
    ''' </summary>
    <Description("指示在发送到打印机打印时，是否显示一个指示正在打印的状态窗口")>
    Public Property IsShowPrintStatusDialog() As Boolean
        Get
            Return myp.IsShowPrintStatusDialog
        End Get
        Set(ByVal value As Boolean)
            myp.IsShowPrintStatusDialog = value
        End Set
    End Property
    <Description("指示是否使用调用API函数的页面设置和打印机选择对话框，为TRUE表示使用API的，为FALSE表示使用.NET自身的。如果没计划使用自定义纸张进行打印，建议设置为FALSE")>
    Public Property IsUseAPIprintDialog() As Boolean
        Get
            Return myp.IsUseAPIprintDialog
        End Get
        Set(ByVal value As Boolean)
            myp.IsUseAPIprintDialog = value
        End Set
    End Property
    <Description("设置或获取一个值，指示如果打印机不支持当前所使用的纸张，在输出到打印机前是否给出提示信息")>
    Public Property IsShowMessageIfPrinterNotSupportPaper() As Boolean
        Get
            Return myp.IsShowMessageIfPrinterNotSupportPaper
        End Get
        Set(ByVal value As Boolean)
            myp.IsShowMessageIfPrinterNotSupportPaper = value
        End Set
    End Property
    '打开一个已有的报表文件 IsImmediatePrintToPrinter   指示是否直接发送到打印机打印  ，为false时以Windows 预览窗口形式显示打印
    '          IsImmediatePrintShowPrinter   指示直接发送到打印机打印时，是否显示打印机选择对话框
    '返回值  为true表示成功打开，为false表示失败，此时文件可能并不存在
    Public Function OpenReport(ByVal fileurl As String, ByVal IsImmediatePrintToPrinter As Boolean,
                               ByVal IsImmediatePrintShowPrinter As Boolean) As Boolean
        ' The report file is read from the server through MapPath. A missing file returns False
        ' before any script is registered.
        Dim filename As String = Page.MapPath(fileurl)
        If My.Computer.FileSystem.FileExists(filename) = False Then Return False
        Dim mydata As Byte()
        Dim sep As String, flags As String, thestring As String, reportbase64 As String
        ' Chr(7) separates the fields, so field text that contains the character would change the
        ' field count the client sees.
        sep = Chr(7)
        flags = ""
        If IsImmediatePrintToPrinter = True Then
            flags = "1"
        Else
            flags = "0"
        End If
        ' Worked example: with IsImmediatePrintToPrinter True, IsImmediatePrintShowPrinter False,
        ' status dialog True, API dialog False and paper message False, flags is "1", Chr(7), "0",
        ' Chr(7), "1", Chr(7), "0", Chr(7), "0".
        If IsImmediatePrintShowPrinter = True Then
            flags = flags + sep + "1"
        Else
            flags = flags + sep + "0"
        End If
        If myp.IsShowPrintStatusDialog = True Then
            flags = flags + sep + "1"
        Else
            flags = flags + sep + "0"
        End If
        If myp.IsUseAPIprintDialog = True Then
            flags = flags + sep + "1"
        Else
            flags = flags + sep + "0"
        End If
        If myp.IsShowMessageIfPrinterNotSupportPaper = True Then
            flags = flags + sep + "1"
        Else
            flags = flags + sep + "0"
        End If

        ' The whole file is loaded into memory and sent inline in the page, so the page grows by
        ' about four thirds of the file size.
        mydata = My.Computer.FileSystem.ReadAllBytes(filename)
        ' Base64 text uses only letters, digits, +, / and =. It can sit inside the VBScript string
        ' literal without quote doubling.
        reportbase64 = Convert.ToBase64String(mydata)
        thestring = "<script language=vbscript>" + vbCrLf
        ' The script creates the client COM object and calls its OpenReport with two arguments:
        ' the Base64 report and the flags string.
        thestring = thestring + "set p = CreateObject(""Vbprinter.WebPrintClient"")" + vbCrLf
        thestring = thestring + "p.OpenReport """ + (reportbase64) + ""","""
        thestring = thestring + flags
        thestring = thestring + """"
        thestring = thestring + vbCrLf
        thestring = thestring + "</script>"
        ' The "openreport" key means only the first OpenReport call per response registers a
        ' script.
        Page.ClientScript.RegisterStartupScript(Me.GetType(), "openreport", thestring)
        ' True only means the file existed and the script was registered. Whether the client opens
        ' or prints the report is not known on the server.
        Return True
    End Function
    ''' <summary>
    ''' With no arguments, EndDoc sends both print flags as "0", so the report is not sent directly
    ''' to a printer.
    ''' </summary>
    Public Sub EndDoc()
        EndDoc(False, False)
    End Sub

    '   IsImmediatePrintToPrinter   指示是否直接发送到打印机打印
    '          IsImmediatePrintShowPrinter   指示直接发送到打印机打印时，是否显示打印机选择对话框
    Public Sub EndDoc(ByVal IsImmediatePrintToPrinter As Boolean, ByVal IsImmediatePrintShowPrinter As Boolean)
        Dim thestring As String
        ' The report is taken from myp as a string at this point. Draw calls made after EndDoc are
        ' not included.
        Dim mydata As String = myp.SaveReportAsString()
        Dim sep As String = Chr(7)
        Dim settings As String
        settings = ""
        ' The fields follow a fixed order of 19, joined by 18 Chr(7) separators: title; print and
        ' printer-dialog flags; header and footer line flags; header font and three texts; footer
        ' font and three texts; header and footer colours; document name; and three dialog flags.
        ' The client must split them in the same order.
        settings = mywindowTitle
        ' IIf evaluates to the string "1" or "0". For example, EndDoc(True, False) makes fields 2
        ' and 3 "1" and "0".
        settings = settings + sep + IIf(IsImmediatePrintToPrinter = True, "1", "0")
        settings = settings + sep + IIf(IsImmediatePrintShowPrinter = True, "1", "0")
        settings = settings + sep + IIf(IsDrawPageHeaderLine = True, "1", "0")
        settings = settings + sep + IIf(IsDrawPageFooterLine = True, "1", "0")
        ' ConvertFontToString is applied to the stored Font. A Nothing PageHeaderFont is passed to
        ' it as is.
        settings = settings + sep + ConvertFontToString(PageHeaderFont)
        settings = settings + sep + PageHeaderLeft
        settings = settings + sep + PageHeaderMiddle
        settings = settings + sep + PageHeaderRight
        settings = settings + sep + ConvertFontToString(PageFooterFont)
        settings = settings + sep + PageFooterLeft
        settings = settings + sep + PageFooterMiddle
        settings = settings + sep + PageFooterRight
        settings = settings + sep + ConvertColorToString(PageHeaderColor)
        settings = settings + sep + ConvertColorToString(PageFooterColor)
        settings = settings + sep + myp.DocumentName
        If myp.IsShowPrintStatusDialog = True Then
            settings = settings + sep + "1"
        Else
            settings = settings + sep + "0"
        End If
        If myp.IsUseAPIprintDialog = True Then
            settings = settings + sep + "1"
        Else
            settings = settings + sep + "0"
        End If
        If myp.IsShowMessageIfPrinterNotSupportPaper = True Then
            settings = settings + sep + "1"
        Else
            settings = settings + sep + "0"
        End If
        ' Quotes are doubled once, after every field is joined. The whole settings string can then
        ' sit inside one VBScript string literal.
        settings = Replace(settings, """", """""")
        thestring = "<script language=vbscript>" + vbCrLf
        thestring = thestring + "set p = CreateObject(""Vbprinter.WebPrintClient"")" + vbCrLf
        ' The report string from SaveReportAsString goes into the literal as is. Only the settings
        ' string passes through the quote doubling above.
        thestring = thestring + "p.Print """ + (mydata) + ""","""
        thestring = thestring + settings
        thestring = thestring + """"
        thestring = thestring + vbCrLf
        thestring = thestring + "</script>"
        ' The "enddoc" key means a second EndDoc in the same response registers nothing. Only the
        ' first report reaches the browser.
        Page.ClientScript.RegisterStartupScript(Me.GetType(), "enddoc", thestring)
    End Sub


    ''' <summary>
    ''' The handler runs on the control's own Load event. ASP.NET raises Load on the page before its
    ''' child controls, so drawing done in the page's Load handler runs before these defaults are
    ''' set.
    ''' </summary>
    Private Sub WebPrintServer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Progress display and error messages are both switched off in myp before anything else is
        ' done in this handler.
        myp.IsShowProgess = False
        myp.IsShowErrorMSG = False


        Try
            ' InstalledPrinters(0) throws when the server has no printer. The Catch also catches
            ' any exception from SetCurrentPrinterName, and both cases end in the same browser
            ' message box.
            myp.SetCurrentPrinterName((Drawing.Printing.PrinterSettings.InstalledPrinters(0)))
            '打印机太少会导致出错
        Catch ex As Exception
            ShowMsgBox("服务器上没有安装打印机驱动程序，打印控件无法正常使用")
        End Try
        ' Page units are set to centimetres after the printer choice, whether or not that choice
        ' succeeded.
        myp.PageUnits = VB2008Print.PageExportUnit.CentiMeter

    End Sub
#End Region
End Class
