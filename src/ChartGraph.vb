' Builds a chart image from the visible contents of a grid by driving Excel through COM
' automation. SetDataSource fills a private DataGridView from the given grid and removes its
' hidden columns and rows. GetChartImage then writes that grid into a new hidden workbook, with a
' header row first and columns in display order, and builds a chart from it. It applies the
' settings held in the properties and in SetSeriesLabelStyle, then copies the chart area through
' the clipboard and returns it as an image. SetDataSource must run before GetChartImage, which
' otherwise returns Nothing; each setting is applied in its own Try block, so a setting the chart
' type rejects is skipped without stopping the rest.
Imports System.Data
Imports System.Web
Imports System
Imports System.Web.UI.Page
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Design
Imports excel = Microsoft.Office.Interop.Excel
''' <summary>
''' A non-visual Component: it only stores chart settings and produces an image when asked, drawing
''' nothing on a form itself.
''' </summary>
<ToolboxBitmapAttribute("H:\自编程序\VB2008\VB2008打印控件\VB打印控件\LIBRARY.BMP"), _
DescriptionAttribute("根据DataGridView的内容生成图表图片")> _
Public Class ChartGraph
    Inherits System.ComponentModel.Component
    Implements objsafe.IObjectSafety
#Region " 组件设计器生成的代码 "

	''' <summary>
	''' Runs the parameterless constructor first, then adds the component to the designer's
	''' container so the container disposes it with its other components.
	''' </summary>
	Public Sub New(ByVal container As System.ComponentModel.IContainer)
		MyClass.New()

		'Required for Windows.Forms Class Composition Designer support
		If Not (container Is Nothing) Then
			container.Add(Me)
		End If

	End Sub

	Public Sub New()
		MyBase.New()

		'This call is required by the Component Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	'Component 重写 Dispose，以清理组件列表。 
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		' The designer container is disposed only on explicit disposal (disposing True), and the
		' Finally block runs the base Component cleanup even if that call throws.
		Try
			If disposing Then
				If Not (components Is Nothing) Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Required by the Component Designer
	Private components As System.ComponentModel.IContainer

	'注意:  以下过程是组件设计器所必需的
	'可以使用组件设计器修改它。  
	'不要使用代码编辑器修改它。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		components = New System.ComponentModel.Container
	End Sub

#End Region

#Region "必须实现的函数"
    ''' <summary>
    ''' Bit set of the safety options the host has enabled; it starts at 0, so nothing is reported
    ''' as enabled until SetInterfaceSafetyOptions runs.
    ''' </summary>
    Private mysafetyoptions As Integer = 0
    ''' <summary>
    ''' Supports both options (untrusted caller 1, untrusted data 2) and reports as enabled only those the host set.
    ''' </summary>
    Public Sub GetInterfaceSafetyOptions(ByRef riid As System.Guid, ByRef supportedOptions As Integer, ByRef enabledOptions As Integer) Implements objsafe.IObjectSafety.GetInterfaceSafetyOptions
        supportedOptions = 3
        enabledOptions = mysafetyoptions

    End Sub

    ''' <summary>
    ''' Sets the options in optionSetMask to their bits in enabledOptions and keeps the others.
    ''' </summary>
    Public Sub SetInterfaceSafetyOptions(ByRef riid As System.Guid, ByVal optionSetMask As Integer, ByVal enabledOptions As Integer) Implements objsafe.IObjectSafety.SetInterfaceSafetyOptions
        ' With mysafetyoptions = 1, mask 2 and enabled 3, the result is (1 And Not 2) Or (3 And 2
        ' And 3) = 1 Or 2 = 3; the trailing And 3 drops any bit outside the two supported options.
        mysafetyoptions = (mysafetyoptions And Not optionSetMask) Or (enabledOptions And optionSetMask And 3)

    End Sub
#End Region

    ''' <summary>
    ''' Assigned to the legend border in GetChartImage, in the same Try block as the legend
    ''' position, font and shadow.
    ''' </summary>
    Private mylegendlinestyle As excel.XlLineStyle = excel.XlLineStyle.xlContinuous
    <DescriptionAttribute("数据图列显示的边框样式")> _
   Public Property Legend_LineStyle() As excel.XlLineStyle
        Get
            Return mylegendlinestyle
        End Get
        Set(ByVal value As excel.XlLineStyle)
            mylegendlinestyle = value
        End Set
    End Property

    Private mylegendshadow As Boolean = True
    <DescriptionAttribute("数据图例是否显示阴影")> _
   Public Property Legend_Shadow() As Boolean
        Get
            Return mylegendshadow
        End Get
        Set(ByVal value As Boolean)
            mylegendshadow = value
        End Set
    End Property



    ''' <summary>
    ''' Every font property returns a clone and stores a clone, so a caller that changes or disposes
    ''' a Font it passed in or got back does not affect the copy GetChartImage uses.
    ''' </summary>
    Private myfont_datatable As System.Drawing.Font = New System.Drawing.Font("宋体", 9)
    <DescriptionAttribute("设置所显示的数据表格的字体样式，如果HasDataTable为True的话")> _
    Public Property Font_DataTable() As Font
        Get
            Return CType(myfont_datatable.Clone(), Font)
        End Get
        Set(ByVal Value As Font)
            myfont_datatable = CType(Value.Clone(), Font)
        End Set
    End Property


    Private myfont_value As System.Drawing.Font = New System.Drawing.Font("宋体", 9)
    <DescriptionAttribute("设置系列值轴Y轴标签显示的字体样式")> _
    Public Property Font_Value() As Font
        Get
            Return CType(myfont_value.Clone(), Font)
        End Get
        Set(ByVal Value As Font)
            myfont_value = CType(Value.Clone(), Font)
        End Set
    End Property


    Private myfont_category As System.Drawing.Font = New System.Drawing.Font("宋体", 9)
    <DescriptionAttribute("设置分类Category X轴标签显示的字体样式")> _
    Public Property Font_Category() As Font
        Get
            Return CType(myfont_category.Clone(), Font)
        End Get
        Set(ByVal Value As Font)
            myfont_category = CType(Value.Clone(), Font)
        End Set
    End Property

    Private myfont_legend As System.Drawing.Font = New System.Drawing.Font("宋体", 9)
    <DescriptionAttribute("设置数据图例显示的字体样式")> _
    Public Property Font_Legend() As Font
        Get
            Return CType(myfont_legend.Clone(), Font)
        End Get
        Set(ByVal Value As Font)
            myfont_legend = CType(Value.Clone(), Font)
        End Set
    End Property

    ''' <summary>
    ''' SetFont copies both the Bold flag and the whole Style of this font, so the default bold
    ''' 18-point title stays bold in Excel.
    ''' </summary>
    Private myfont_title As System.Drawing.Font = New System.Drawing.Font("黑体", 18, System.Drawing.FontStyle.Bold)
    <DescriptionAttribute("图表的标题的字体样式")> _
    Public Property Font_Title() As Font
        Get
            Return CType(myfont_title.Clone(), Font)
        End Get
        Set(ByVal Value As Font)
            myfont_title = CType(Value.Clone(), Font)
        End Set
    End Property
    Private myfont_titlex As System.Drawing.Font = New System.Drawing.Font("宋体", 12)
    <DescriptionAttribute("图表的X轴标题(分类标题)的字体样式")> _
    Public Property Font_TitleX() As Font
        Get
            Return CType(myfont_titlex.Clone(), Font)
        End Get
        Set(ByVal Value As Font)
            myfont_titlex = CType(Value.Clone(), Font)
        End Set
    End Property
    Private myfont_titley As System.Drawing.Font = New System.Drawing.Font("宋体", 12)
    <DescriptionAttribute("图表的Y轴标题(数据系列标题)的字体样式")> _
    Public Property Font_TitleY() As Font
        Get
            Return CType(myfont_titley.Clone(), Font)
        End Get
        Set(ByVal Value As Font)
            myfont_titley = CType(Value.Clone(), Font)
        End Set
    End Property

    ''' <summary>
    ''' GetChartImage applies it to every data label of every series; labels exist only when
    ''' SetSeriesLabelStyle has turned some of them on.
    ''' </summary>
    Private myfont_datalabel As System.Drawing.Font = New System.Drawing.Font("宋体", 9)
    <DescriptionAttribute("数据系列标签的字体,仅当设置显示数据标题时有效，请用SetSeriesLabelStyle函数进行设置")> _
 Public Property Font_DataLabel() As Font
        Get
            Return CType(myfont_datalabel.Clone(), Font)
        End Get
        Set(ByVal Value As Font)
            myfont_datalabel = CType(Value.Clone(), Font)
        End Set
    End Property

    ''' <summary>
    ''' GetChartImage copies it to VaryByCategories of each chart group.
    ''' </summary>
    Private mycolorVaryByCategories As Boolean = True
    <DescriptionAttribute("同一组Category是否用不同的颜色表示,为False表示同一组使用相同颜色绘制图形（仅对只有一个系列数据时有效）")> _
    Public Property ColorVaryByCategories() As Boolean
        Get
            Return mycolorVaryByCategories
        End Get
        Set(ByVal Value As Boolean)
            mycolorVaryByCategories = Value
        End Set
    End Property

    ''' <summary>
    ''' Count of leading columns, in display order, that GetChartImage passes to ChartWizard as
    ''' category labels; if it is not less than the column count it falls back to 1, so with 3
    ''' columns a value of 3 becomes 1.
    ''' </summary>
    Private mycategorylabelcolumncount As Integer = 1
    <DescriptionAttribute("设置表示分类Ccategory标签的列数，按显示顺序，从左边第一个可见列开始计算，必须要小于表格的总可见列数")> _
    Public Property CategoryLabelColumnCount() As Integer
        Get
            Return mycategorylabelcolumncount
        End Get
        Set(ByVal Value As Integer)
            ' Negative values are replaced by 1; zero is stored as given.
            If Value < 0 Then
                Value = 1
            End If
            mycategorylabelcolumncount = Value
        End Set
    End Property

    ''' <summary>
    ''' GetChartImage sets it on each series after that series' label fonts; chart types without bar
    ''' shapes throw there and the value is ignored.
    ''' </summary>
    Private mybarshape As excel.XlBarShape = excel.XlBarShape.xlBox
    <DescriptionAttribute("数据系列条的形状")> _
   Public Property BarShape() As excel.XlBarShape
        Get
            Return mybarshape
        End Get
        Set(ByVal value As excel.XlBarShape)
            mybarshape = value
        End Set
    End Property

    ''' <summary>
    ''' Passed to ChartWizard, and assigned to the chart directly when ChartWizard throws.
    ''' </summary>
    Private mycharttype As Microsoft.Office.Interop.Excel.XlChartType = excel.XlChartType.xlColumnClustered
    <DescriptionAttribute("指示图表的类型")> _
    Public Property ChartType() As excel.XlChartType
        Get
            Return mycharttype
        End Get
        Set(ByVal value As excel.XlChartType)
            mycharttype = value
        End Set
    End Property


    ''' <summary>
    ''' Grid filled by SetDataSource with hidden columns and rows removed; while it is Nothing,
    ''' GetChartImage returns Nothing.
    ''' </summary>
    Private s_dgv As System.Windows.Forms.DataGridView = Nothing
    ''' <summary>
    ''' An empty title, the default, makes GetChartImage switch the chart title off rather than show
    ''' an empty one; TitleX and TitleY follow the same rule for the axis titles.
    ''' </summary>
    Private mytitle As String = ""
    <DescriptionAttribute("图表的标题")> _
   Public Property Title() As String
        Get
            Return mytitle
        End Get
        Set(ByVal value As String)
            mytitle = value
        End Set
    End Property
    Private mytitlex As String = ""
    <DescriptionAttribute("图表的X轴标题(分类标题)")> _
   Public Property TitleX() As String
        Get
            Return mytitlex
        End Get
        Set(ByVal value As String)
            mytitlex = value
        End Set
    End Property
    Private mytitley As String = ""
    <DescriptionAttribute("图表的Y轴标题(数据系列标题)")> _
   Public Property TitleY() As String
        Get
            Return mytitley
        End Get
        Set(ByVal value As String)
            mytitley = value
        End Set
    End Property

    ''' <summary>
    ''' GetChartImage sets the data table font in the same Try as this flag, so when the chart type
    ''' rejects the flag the font step is skipped too.
    ''' </summary>
    Private myhasdatatable As Boolean = True
    <DescriptionAttribute("是否在图表下方显示对应的表格数据")> _
  Public Property HasDataTable() As Boolean
        Get
            Return myhasdatatable
        End Get
        Set(ByVal value As Boolean)
            myhasdatatable = value
        End Set
    End Property


    ''' <summary>
    ''' Used twice: as ChartWizard's legend argument and again, outside any Try, as chart.HasLegend,
    ''' so it also holds when the fallback source path ran.
    ''' </summary>
    Private myhaslegend As Boolean = True
    <DescriptionAttribute("是否显示图例")> _
     Public Property HasLegend() As Boolean
        Get
            Return myhaslegend
        End Get
        Set(ByVal value As Boolean)
            myhaslegend = value
        End Set
    End Property


    Private mylegendposition As Microsoft.Office.Interop.Excel.XlLegendPosition = excel.XlLegendPosition.xlLegendPositionRight
    <DescriptionAttribute("显例的显示位置,默认在图表的右边")> _
   Public Property LegendPosition() As excel.XlLegendPosition
        Get
            Return mylegendposition
        End Get
        Set(ByVal value As excel.XlLegendPosition)
            mylegendposition = value
        End Set
    End Property


    ''' <summary>
    ''' The four gridline flags are each set in a separate Try block, so a chart type without axes
    ''' skips only the flag that failed.
    ''' </summary>
    Private myhasmajorcategorygridlines As Boolean = False
    <DescriptionAttribute("每个分类之间是否画主网格线(垂直分隔线)")> _
   Public Property HasMajorCategoryGridlines() As Boolean
        Get
            Return myhasmajorcategorygridlines
        End Get
        Set(ByVal value As Boolean)
            myhasmajorcategorygridlines = value
        End Set
    End Property


    Private myhasminorcategorygridlines As Boolean = False
    <DescriptionAttribute("每个分类之间是否画次网格线(垂直分隔线)")> _
 Public Property HasMinorCategoryGridlines() As Boolean
        Get
            Return myhasminorcategorygridlines
        End Get
        Set(ByVal value As Boolean)
            myhasminorcategorygridlines = value
        End Set
    End Property

    Private myhasmajorvaluegridlines As Boolean = True
    <DescriptionAttribute("系列的值是否画主网格线(水平分隔线)")> _
 Public Property HasMajorValueGridlines() As Boolean
        Get
            Return myhasmajorvaluegridlines
        End Get
        Set(ByVal value As Boolean)
            myhasmajorvaluegridlines = value
        End Set
    End Property

    Private myhasminorvaluegridlines As Boolean = False
    <DescriptionAttribute("系列的值是否画次网格线(水平分隔线)")> _
   Public Property HasMinorValueGridlines() As Boolean
        Get
            Return myhasminorvaluegridlines
        End Get
        Set(ByVal value As Boolean)
            myhasminorvaluegridlines = value
        End Set
    End Property

    ''' <summary>
    ''' Passes the GridView through ConvertGridViewToDGV to the DataGridView overload, which makes
    ''' the same checks on the result.
    ''' </summary>
    Public Overloads Sub SetDataSource(ByVal gv As GridView)
        SetDataSource(ConvertGridViewToDGV(gv))

    End Sub
	''' <summary>
	''' Keeps the earlier grid untouched unless dgv has at least one row and two columns, a category
	''' column plus one value column.
	''' </summary>
	Public Overloads Sub SetDataSource(ByVal dgv As System.Windows.Forms.DataGridView)
		If dgv Is Nothing Then Exit Sub
		' These counts include hidden columns and rows, so the grid left after removal can be
		' smaller; GetChartImage checks the counts again for that reason.
		If dgv.RowCount <= 0 Or dgv.ColumnCount <= 1 Then Exit Sub
		s_dgv = Nothing
		' All removals below happen on this new grid, never on dgv.
		s_dgv = New System.Windows.Forms.DataGridView
		CopyDataGridView(dgv, s_dgv)
		Dim itemcount As Integer = s_dgv.RowCount
		Dim colcount As Integer = s_dgv.ColumnCount
		Dim j As Integer
		' Columns are removed from the highest index down so RemoveAt does not shift the indexes
		' still to be visited; counting upward would skip the column after each removed one.
		For j = colcount - 1 To 0 Step -1
			If Not s_dgv.Columns(j).Visible Then
                s_dgv.Columns.RemoveAt(j)
            End If
		Next

		' Same backward walk for rows; itemcount was read before the column removals, which leave
		' the row count unchanged.
		For k As Integer = itemcount - 1 To 0 Step -1
			If Not s_dgv.Rows(k).Visible Then
                s_dgv.Rows.RemoveAt(k)
            End If
		Next
    End Sub

    Private myhascategoryaxis As Boolean = True
    <DescriptionAttribute("是否显示分类X轴标签")> _
   Public Property HasCategoryAxis() As Boolean
        Get
            Return myhascategoryaxis
        End Get
        Set(ByVal value As Boolean)
            myhascategoryaxis = value
        End Set
    End Property


    Private myhasvalueaxis As Boolean = True
    <DescriptionAttribute("是否显示数值Y轴标签")> _
   Public Property HasValueAxis() As Boolean
        Get
            Return myhasvalueaxis
        End Get
        Set(ByVal value As Boolean)
            myhasvalueaxis = value
        End Set
    End Property

    ''' <summary>
    ''' Data label options stored by SetSeriesLabelStyle and passed unchanged to ApplyDataLabels;
    ''' every option starts off, with a single space as separator.
    ''' </summary>
    Private myLegendKey As Boolean = False
    Private myHasLeaderLines As Boolean = False
    Private myShowSeriesName As Boolean = False
    Private myShowCategoryName As Boolean = False
    Private myshowvalue As Boolean = False
    Private myShowPercentage As Boolean = False
    Private mySeparator As String = " "

    ''' <summary>
    ''' Only stores the values; they take effect at the next GetChartImage call.
    ''' </summary>
    Public Sub SetSeriesLabelStyle(ByVal LegendKey As Boolean, _
    ByVal HasLeaderLines As Boolean, _
    ByVal ShowSeriesName As Boolean, _
    ByVal ShowCategoryName As Boolean, _
    ByVal ShowValue As Boolean, _
    ByVal ShowPercentage As Boolean, _
    ByVal Separator As String)
        myLegendKey = LegendKey
        myHasLeaderLines = HasLeaderLines
        myShowSeriesName = ShowSeriesName
        myShowCategoryName = ShowCategoryName
        myshowvalue = ShowValue
        myShowPercentage = ShowPercentage
        mySeparator = Separator
    End Sub


    ''' <summary>
    ''' Starts a new Excel instance on each call and quits it before returning. Returns Nothing when
    ''' no grid was set, when the grid has no rows or fewer than two columns, or when the clipboard
    ''' step fails. The clipboard contents are replaced by the chart picture.
    ''' </summary>
    Public Function GetChartImage() As System.Drawing.Image
        If s_dgv Is Nothing Then Return Nothing

        Dim itemcount As Integer = s_dgv.RowCount
        Dim colcount As Integer = s_dgv.ColumnCount
        If s_dgv.RowCount <= 0 Or s_dgv.ColumnCount <= 1 Then Return Nothing

		' colindex maps each display position to a column index; displayindex holds the sort keys.
		Dim colindex(colcount - 1) As Integer
		Dim displayindex(colcount - 1) As Integer

        For i As Integer = 0 To colcount - 1
            colindex(i) = i
            displayindex(i) = s_dgv.Columns(i).DisplayIndex
        Next
        ' Array.Sort orders displayindex and moves colindex with it: DisplayIndex values 2, 0, 1
        ' for columns 0, 1, 2 give colindex = 1, 2, 0. Gaps left by removed hidden columns don't
        ' matter, because only the order is used.
        Array.Sort(displayindex, colindex)

		' A hidden instance keeps the workbook and chart off screen while they are built.
		Dim app As New Microsoft.Office.Interop.Excel.Application
		app.Visible = False
		Dim book As Microsoft.Office.Interop.Excel.Workbook = app.Workbooks.Add
		Dim book_sheet As Microsoft.Office.Interop.Excel.Worksheet = book.ActiveSheet

		Dim j As Integer, k As Integer
		' Row 1 holds the header texts, so grid row i goes to sheet row i + 2; writing in display
		' order puts the category columns first, where ChartWizard expects them.
		For j = 0 To colcount - 1
			book_sheet.Cells(1, j + 1) = s_dgv.Columns(colindex(j)).HeaderText
		Next
		For i As Integer = 0 To itemcount - 1
			For j = 0 To colcount - 1
                book_sheet.Cells(i + 2, j + 1) = s_dgv.Rows(i).Cells(colindex(j)).Value
            Next
        Next
        ' Charts.Add creates a separate chart sheet in the workbook, not a chart embedded on
        ' book_sheet.
        Dim chart As Microsoft.Office.Interop.Excel.Chart = book.Charts.Add
        Try
            Dim range As Microsoft.Office.Interop.Excel.Range = book_sheet.Cells(1, 1)
            ' CurrentRegion grows from A1 to the block of filled cells bounded by empty rows and
            ' columns. xlColumns makes each value column a series, and the 1 after the category
            ' count takes the first row as series names.
            chart.ChartWizard(range.CurrentRegion, Me.ChartType, Type.Missing, Microsoft.Office.Interop.Excel.XlRowCol.xlColumns, IIf(mycategorylabelcolumncount < colcount, mycategorylabelcolumncount, 1), 1, Me.HasLegend, Me.Title, Me.TitleX, Me.TitleY, Type.Missing)
		Catch ex As Exception
			' Fallback when ChartWizard throws: set the type, then point the chart at a range
			' computed from the counts, without the category and title settings of the wizard
			' call.
			chart.ChartType = Me.ChartType
			Dim rang As String = ""
            ' Used only when ChartWizard throws. It builds the range from the column and row
            ' counts, e.g. 3 columns and 5 data rows give "A1:C6" and 28 columns "A1:AB6"
            ' (headers in row 1).
            rang = GetColChrByColIndex(colcount) & CStr(itemcount + 1)
            rang = "A1:" & rang
            chart.SetSourceData(book_sheet.Range(rang), )
        End Try

        Try
            ' An empty Title turns the chart title off; otherwise both the text and the font are
            ' set.
            If Me.Title = "" Then
                chart.HasTitle = False
            Else
                chart.HasTitle = True
                chart.ChartTitle.Text = Me.Title
                SetFont(myfont_title, chart.ChartTitle.Font)
            End If
        Catch ex As Exception
        End Try
        ' 分类Category轴   X轴
        Dim axis As Microsoft.Office.Interop.Excel.Axis
        Try
            ' chart.Axes returns an Object, so CType is needed to reach the axis title and tick
            ' label members.
            axis = CType(chart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary), Microsoft.Office.Interop.Excel.Axis)
            If Me.TitleX = "" Then
                axis.HasTitle = False
            Else
                axis.HasTitle = True
                axis.AxisTitle.Text = Me.TitleX
                SetFont(myfont_titlex, axis.AxisTitle.Font)
            End If
        Catch ex As Exception
        End Try
        ' 数值  Y轴
        Try
            axis = CType(chart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary), Microsoft.Office.Interop.Excel.Axis)
            If Me.TitleY = "" Then
                axis.HasTitle = False
            Else
                axis.HasTitle = True
                axis.AxisTitle.Text = Me.TitleY
                SetFont(myfont_titley, axis.AxisTitle.Font)
            End If
        Catch ex As Exception
        End Try
        ' 设置数值轴和分类Category轴标签的字体
        Try
            axis = CType(chart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary), Microsoft.Office.Interop.Excel.Axis)
            ' The value and category tick label fonts are set in separate Try blocks, so a chart
            ' type without one axis still gets the other font.
            SetFont(Me.myfont_value, axis.TickLabels.Font)
        Catch ex As Exception
        End Try
        Try
            axis = CType(chart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary), Microsoft.Office.Interop.Excel.Axis)
            SetFont(Me.myfont_category, axis.TickLabels.Font)
        Catch ex As Exception
        End Try


        ' A chart type without a data table (a pie) throws here, which skips only this step.
        Try
            chart.HasDataTable = Me.HasDataTable
            SetFont(Me.myfont_datatable, chart.DataTable.Font)
        Catch ex As Exception
        End Try
        chart.HasLegend = Me.HasLegend
        Try
            ' Position, font, shadow and border share one Try block, so the first one that fails
            ' skips those after it; HasLegend False makes this block fail.
            chart.Legend.Position = Me.LegendPosition
            SetFont(myfont_legend, chart.Legend.Font)
            chart.Legend.Shadow = mylegendshadow
            chart.Legend.Border.LineStyle = mylegendlinestyle
        Catch ex As Exception

        End Try


        Try
            chart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).hasmajorgridlines = Me.HasMajorCategoryGridlines
        Catch ex As Exception
        End Try
        Try
            chart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).hasminorgridlines = Me.HasMinorCategoryGridlines
        Catch ex As Exception
        End Try
        Try
            chart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).hasmajorgridlines = Me.HasMajorValueGridlines
        Catch ex As Exception
        End Try
        Try
            chart.Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).hasminorgridlines = Me.HasMinorValueGridlines
        Catch ex As Exception
        End Try
        Try
            ' Turning an axis off here comes after its title and font were set, so those settings
            ' stay in place if the axis is shown again.
            chart.HasAxis(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary) = Me.HasCategoryAxis
        Catch ex As Exception
        End Try
        Try
            chart.HasAxis(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary) = Me.HasValueAxis
        Catch ex As Exception
        End Try

        Try
            ' The type argument is always xlDataLabelsShowValue, while the flags from
            ' SetSeriesLabelStyle pick the label contents; the empty argument leaves that option
            ' to Excel's default.
            chart.ApplyDataLabels(Microsoft.Office.Interop.Excel.XlDataLabelsType.xlDataLabelsShowValue, myLegendKey, Type.Missing, myHasLeaderLines, myShowSeriesName, myShowCategoryName, myshowvalue, myShowPercentage, , mySeparator)
        Catch ex As Exception
        End Try
        ' 设置各个数据标记的字体
        Dim seriescollection As Microsoft.Office.Interop.Excel.SeriesCollection
		Dim si As Integer
		Dim serie As Microsoft.Office.Interop.Excel.Series
        Try
			' Excel collections are 1-based, so this loop and the label loop below run from 1 to
			' Count.
			seriescollection = chart.SeriesCollection
			' BarShape is set last in the inner Try: a chart type without bar shapes (any 2-D one)
			' throws there after the label fonts are set, and the loop goes on.
			For si = 1 To seriescollection.Count
				serie = chart.SeriesCollection(si)
				Try
                    Dim datalabels As Microsoft.Office.Interop.Excel.DataLabels = serie.DataLabels
					For k = 1 To datalabels.Count
						Dim datalable As Microsoft.Office.Interop.Excel.DataLabel = serie.DataLabels(k)
						SetFont(myfont_datalabel, datalable.Font)
					Next
					serie.BarShape = Me.mybarshape

				Catch ex As Exception
				End Try
            Next
        Catch ex As Exception
        End Try
        Dim chartgroups As Microsoft.Office.Interop.Excel.ChartGroups
        Try
            chartgroups = chart.ChartGroups
            Dim n As Integer
            For n = 1 To chartgroups.Count
                ' A chart can hold several chart groups, such as bars and lines on one chart, and
                ' every one of them gets the same VaryByCategories value.
                Dim chartgroup As Microsoft.Office.Interop.Excel.ChartGroup = chart.ChartGroups(n)
                chartgroup.VaryByCategories = Me.ColorVaryByCategories
            Next
        Catch ex As Exception
        End Try


        Try
            ' Clearing the interiors leaves no fill behind the plot area, chart area and walls in
            ' the copied picture; the first one the chart type lacks throws and skips the rest.
            chart.PlotArea.Interior.ColorIndex = Microsoft.Office.Interop.Excel.XlColorIndex.xlColorIndexNone
            chart.ChartArea.Interior.ColorIndex = Microsoft.Office.Interop.Excel.XlColorIndex.xlColorIndexNone
            chart.Walls.Interior.ColorIndex = Microsoft.Office.Interop.Excel.XlColorIndex.xlColorIndexNone
        Catch ex As Exception
        End Try
        Dim img As System.Drawing.Image
        Try
            ' Copy puts the chart area on the clipboard as a picture and Clipboard.GetImage reads
            ' it back; GetImage returns Nothing when the clipboard holds no image and needs an STA
            ' thread.
            chart.ChartArea.Copy()
            img = Clipboard.GetImage()
        Catch ex As Exception
            img = Nothing
        End Try
        ' Marking the workbook saved and closing it with xlDoNotSaveChanges lets Quit run without
        ' a save prompt.
        book.Saved = True
        book.Close(SaveChanges:=Microsoft.Office.Interop.Excel.XlSaveAction.xlDoNotSaveChanges)
        app.Quit()
        book = Nothing
        chart = Nothing
        app = Nothing
        Return img

    End Function


    ''' <summary>
    ''' Copies the name, size, style flags and style of a .NET Font onto an Excel Font. A Nothing
    ''' source leaves the target unchanged, and a failing assignment silently skips the ones after
    ''' it.
    ''' </summary>
    Private Sub SetFont(ByVal sfont As System.Drawing.Font, ByRef dfont As Microsoft.Office.Interop.Excel.Font)
        If sfont Is Nothing Then Exit Sub
        Try
            dfont.Name = sfont.Name
            dfont.Size = sfont.Size
            dfont.Bold = sfont.Bold
            dfont.Italic = sfont.Italic
            dfont.Strikethrough = sfont.Strikeout
            dfont.Underline = sfont.Underline
            dfont.FontStyle = sfont.Style
        Catch ex As Exception

        End Try
    End Sub




End Class
