Imports objsafe 'ie的安全设置
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Drawing.Text
Imports System.Windows.Forms


''' <summary>
''' A user control with a fixed COM Guid that implements IObjectSafety, so a browser host can query
''' and set its safety options before calling the public methods below.
''' </summary>
<Description("适合网页中打印，与WebGVPrintServer组件配套使用的网页客户端打印实现组件,该组件由控件内部自动调用，您不要使用该组件。"), ToolboxBitmap("H:\自编程序\VB2008\VB2008打印控件\VB打印控件\print2.ico"), Guid("CAE57DE6-61D7-48f7-89FF-FAC7D8174F11")> _
Public Class WebGVPrintClient
    Inherits System.Windows.Forms.UserControl
    Implements IObjectSafety

    ''' <summary>
    ''' Bit set of safety options the host has enabled. It starts at 0 and is changed only by
    ''' SetInterfaceSafetyOptions, which keeps it within the two low bits.
    ''' </summary>
    Private mysafetyoptions As Integer = 0 '宿主(浏览器)设置了的安全选项

    ''' <summary>
    ''' Reports the same options for every interface: riid is ignored, and enabledOptions returns
    ''' the stored bits unchanged.
    ''' </summary>
    Public Sub GetInterfaceSafetyOptions(ByRef riid As System.Guid, ByRef supportedOptions As Integer, ByRef enabledOptions As Integer) Implements objsafe.IObjectSafety.GetInterfaceSafetyOptions
        ' Only the two low bits (mask 3) are advertised as supported.
        supportedOptions = 3
        enabledOptions = mysafetyoptions
    End Sub

    Public Sub SetInterfaceSafetyOptions(ByRef riid As System.Guid, ByVal optionSetMask As Integer, ByVal enabledOptions As Integer) Implements objsafe.IObjectSafety.SetInterfaceSafetyOptions
        ' Bits outside optionSetMask keep their old value, and bits inside it take the value from
        ' enabledOptions. Any bit above the low two is discarded. Example: stored 1, mask 2,
        ' enabled 3 gives (1 And Not 2)=1 Or (3 And 2 And 3)=2, so the result is 3.
        mysafetyoptions = (mysafetyoptions And Not optionSetMask) Or (enabledOptions And optionSetMask And 3)
    End Sub

    ''' <summary>
    ''' Builds a grid from s1 and a tree from s3, then passes both to DGVtoExcel.DGVToExcel with s2,
    ''' s4, s5 and s6 unchanged, in that order. The result is that call's Boolean.
    ''' </summary>
    Public Function ExportToExcel(ByVal s1 As String, ByVal s2 As String, ByVal s3 As String, ByVal s4 As String, ByVal s5 As String, ByVal s6 As String) As Boolean
        Dim dgv As DataGridView
        ' Padding.Empty is passed because no padding is applied to the exported grid, unlike in
        ' Print.
        dgv = ConvertStringToDGV(s1, System.Windows.Forms.Padding.Empty)
        Dim tv As TreeView
        tv = ConvertStringToTreeView(s3)
        Return DGVtoExcel.DGVToExcel(dgv, tv, s2, s4, s5, s6)
    End Function

    ''' <summary>
    ''' Decodes one packed string into a grid, an optional tree and about eighty print settings on a
    ''' new DGVprint, then prints. Returns False only for empty input; otherwise True once vbp.Print
    ''' returns, and conversion errors propagate as exceptions.
    ''' </summary>
    Public Function Print(ByVal ss As String) As Boolean
        If ss = "" Then
            MsgBox("打印失败，不合法的打印内容")
            Return False
        End If

        Dim vbp As New DGVprint
        Dim tree As TreeView = Nothing
        Dim strs() As String
        ' Fields are separated by the two-character pair Chr(4) & Chr(14), so no field may contain
        ' that pair. The code reads indexes 0 to 85, so the input needs at least 86 fields or an
        ' index error is raised.
        Const sp As String = Chr(4) & Chr(14)
        strs = Split(ss, sp)
        Dim p As New Padding
        Dim dgv As DataGridView
        dgv = ConvertStringToDGV(strs(0), p)

        ' The padding passed to the conversion becomes the default cell padding of the printed
        ' grid.
        dgv.DefaultCellStyle.Padding = p
        ' An empty tree field leaves tree as Nothing, and it is passed that way to vbp.Print.
        If strs(1) = "" Then
        Else
            tree = ConvertStringToTreeView(strs(1))
        End If
        Dim c As Color
        c = ConvertStringToColor(strs(2))
        ' Color.Empty means no colour was given, so the printer keeps its current GridColor. Every
        ' later colour field follows the same rule.
        If c.Equals(Color.Empty) Then
        Else
            vbp.GridColor = c
        End If

        ' The enum is converted from its numeric text, for example "2" to the member with value 2.
        ' Non-numeric text throws.
        vbp.PrintType = CType(strs(3), DGVprint.mytype)

        ' Boolean fields use one convention: only "1" is True, and any other text, including
        ' empty, is False.
        If strs(4) = "1" Then
            vbp.PaperLandscape = True
        Else
            vbp.PaperLandscape = False
        End If

        If strs(5) = "1" Then
            vbp.PrintBackColor = True
        Else
            vbp.PrintBackColor = False
        End If

        vbp.MainTitle = strs(6)
        vbp.SubTitle = strs(7)

        Dim f As Font
        f = ConvertStringToFont(strs(8))
        If f Is Nothing Then
        Else
            ' Fonts are set only when conversion returns one, and a clone is assigned so the
            ' printer gets its own instance. Later font fields repeat this.
            vbp.MainTitleFont = f.Clone
        End If
        f = ConvertStringToFont(strs(9))
        If f Is Nothing Then
        Else
            vbp.SubTitleFont = f.Clone
        End If
        ' Fields assigned without CType, such as this one, MinFontSize, Border, Columns and
        ' WaterMarkOpacity, rely on Visual Basic's implicit conversion to the property's type.
        vbp.Alignment = strs(10)
        If strs(11) = "1" Then
            vbp.ZoomToPaperWidth = True
        Else
            vbp.ZoomToPaperWidth = False
        End If
        If strs(12) = "1" Then
            vbp.AutoResizeRowHeight = True
        Else
            vbp.AutoResizeRowHeight = False
        End If

        vbp.MinFontSize = strs(13)
        If strs(14) = "1" Then
            vbp.PrintTitlePerPage = True
        Else
            vbp.PrintTitlePerPage = False
        End If
        vbp.Border = strs(15)
        ' LineSpace is parsed as Single, so the text must be a valid number for the current
        ' culture.
        vbp.LineSpace = CType(strs(16), Single)
        If strs(17) = "1" Then
            vbp.PrintZero = True
        Else
            vbp.PrintZero = False
        End If
        vbp.Columns = strs(18)
        vbp.ColumnSpace = strs(19)

        If strs(20) = "1" Then
            vbp.LastPageMode = True
        Else
            vbp.LastPageMode = False
        End If
        vbp.FixedCols = CType(strs(21), Integer)
        vbp.DocuMentName = strs(22)
        vbp.PaperKind = CType(strs(23), System.Drawing.Printing.PaperKind)
        ' Fields 24 to 27 map to the Margins constructor's left, right, top and bottom, in that
        ' order, as integer hundredths of an inch.
        vbp.PaperMargins = New System.Drawing.Printing.Margins(CType(strs(24), Integer), CType(strs(25), Integer), CType(strs(26), Integer), CType(strs(27), Integer))
        If strs(28) = "1" Then
            vbp.AutoFormat = True
        Else
            vbp.AutoFormat = False
        End If
        vbp.PageHeaderLeft = strs(29)
        vbp.PageHeaderMiddle = strs(30)
        vbp.PageHeaderRight = strs(31)

        vbp.PageFooterLeft = strs(32)
        vbp.PageFooterMiddle = strs(33)
        vbp.PageFooterRight = strs(34)

        vbp.TableHeaderLeft = strs(35)
        vbp.TableHeaderMiddle = strs(36)
        vbp.TableHeaderRight = strs(37)

        vbp.TableFooterLeft = strs(38)
        vbp.TableFooterMiddle = strs(39)
        vbp.TableFooterRight = strs(40)

        f = ConvertStringToFont(strs(41))
        If f Is Nothing Then
        Else
            vbp.PageFooterFont = f.Clone
        End If
        f = ConvertStringToFont(strs(42))
        If f Is Nothing Then
        Else
            vbp.PageHeaderFont = f.Clone
        End If
        f = ConvertStringToFont(strs(43))
        If f Is Nothing Then
        Else
            vbp.TableHeaderFont = f.Clone
        End If
        f = ConvertStringToFont(strs(44))
        If f Is Nothing Then
        Else
            vbp.TableFooterFont = f.Clone
        End If
        c = ConvertStringToColor(strs(45))
        If c.Equals(Color.Empty) Then
        Else
            vbp.PageFooterColor = c
        End If
        c = ConvertStringToColor(strs(46))
        If c.Equals(Color.Empty) Then
        Else
            vbp.PageHeaderColor = c
        End If
        c = ConvertStringToColor(strs(47))
        If c.Equals(Color.Empty) Then
        Else
            vbp.DefaultColor = c
        End If
        c = ConvertStringToColor(strs(48))
        If c.Equals(Color.Empty) Then
        Else
            vbp.WaterMarkColor = c
        End If
        f = ConvertStringToFont(strs(49))
        If f Is Nothing Then
        Else
            vbp.WaterMarkFont = f.Clone
        End If
        If strs(50) = "1" Then
            vbp.WaterMarkLandscape = True
        Else
            vbp.WaterMarkLandscape = False
        End If

        vbp.WaterMarkOpacity = strs(51)
        vbp.WaterMarkText = strs(52)
        vbp.ShapeDepth = CType(strs(53), Integer)
        vbp.TitleTextStyle = CType(strs(54), Integer)
        vbp.SubTitleStyle = CType(strs(55), Integer)
        Dim schemefilename As String = ""
        ' A non-empty field 56 holds Base64 bytes that are written to a fresh temp file, whose
        ' path is later given to vbp.Print. GetTempFileName creates the file, so it is deleted
        ' first and then rewritten. Invalid Base64 throws here.
        If strs(56) <> "" Then
            schemefilename = My.Computer.FileSystem.GetTempFileName()
            If My.Computer.FileSystem.FileExists(schemefilename) = True Then My.Computer.FileSystem.DeleteFile(schemefilename)
            Dim schemebytes As Byte() = Convert.FromBase64String(strs(56))
            My.Computer.FileSystem.WriteAllBytes(schemefilename, schemebytes, False)
        Else
            ' An empty path tells vbp.Print there is no scheme file.
            schemefilename = ""
        End If

        If strs(57) = "1" Then
            vbp.IsAddRowID = True
        Else
            vbp.IsAddRowID = False
        End If

        vbp.WindowTitle = strs(58)
        If strs(59) = "1" Then
            vbp.IsDGVCellValignmentCenter = True
        Else
            vbp.IsDGVCellValignmentCenter = False
        End If

        If strs(60) = "1" Then
            vbp.IsImmediatePrint = True
        Else
            vbp.IsImmediatePrint = False
        End If

        If strs(61) = "1" Then
            vbp.IsGroupNewRowID = True
        Else
            vbp.IsGroupNewRowID = False
        End If

        vbp.SumColumns = strs(62)
        c = ConvertStringToColor(strs(63))
        If c.Equals(Color.Empty) Then
        Else
            vbp.SumForeColor = c
        End If

        c = ConvertStringToColor(strs(64))
        If c.Equals(Color.Empty) Then
        Else
            vbp.SumBackColor = c
        End If
        f = ConvertStringToFont(strs(65))
        If f Is Nothing Then
        Else
            vbp.SumFont = f.Clone
        End If

        vbp.SortColumn = strs(66)
        ' Unlike the other flags, this field chooses between two values: "1" sorts ascending, and
        ' anything else, including empty, sorts descending.
        If strs(67) = "1" Then
            vbp.SortMode = ListSortDirection.Ascending
        Else
            vbp.SortMode = ListSortDirection.Descending
        End If

        vbp.GroupColumn = strs(68)

        If strs(69) = "1" Then
            vbp.GroupNewPage = True
        Else
            vbp.GroupNewPage = False
        End If

        If strs(70) = "1" Then
            vbp.IsImmediatePrintShowPrintDialog = True
        Else
            vbp.IsImmediatePrintShowPrintDialog = False
        End If

        vbp.PrinterName = strs(71)
        vbp.PaperName = strs(72)

        If strs(73) = "1" Then
            vbp.IsUseAPIprintDialog = True
        Else
            vbp.IsUseAPIprintDialog = False
        End If

        ' Fields 74 to 80 are numeric StringAlignment values, for example "1" for Center.
        vbp.TableBottomLeftTitleAlign = CType(strs(74), StringAlignment)
        vbp.TableBottomMiddleTitleAlign = CType(strs(75), StringAlignment)
        vbp.TableBottomRightTitleAlign = CType(strs(76), StringAlignment)
        vbp.TableTopLeftTitleAlign = CType(strs(77), StringAlignment)
        vbp.TableTopMiddleTitleAlign = CType(strs(78), StringAlignment)
        vbp.TableTopRightTitleAlign = CType(strs(79), StringAlignment)

        vbp.SumNumberAlign = CType(strs(80), StringAlignment)
        Dim backimage As Image = Nothing
        ' The background image is set only when the field is non-empty and conversion yields an
        ' image. Otherwise the printer keeps its default.
        If strs(81) = "" Then
        Else
            backimage = ConvertStringToImage(strs(81))
        End If
        If backimage IsNot Nothing Then
            vbp.SetPageBackGroundImage(backimage)
        End If

        If strs(82) = "1" Then
            vbp.IsShowAboutPage = True
        Else
            vbp.IsShowAboutPage = False
        End If

        If strs(83) = "1" Then
            vbp.IsDrawPageFooterLine = True
        Else
            vbp.IsDrawPageFooterLine = False
        End If

        If strs(84) = "1" Then
            vbp.IsDrawPageHeaderLine = True
        Else
            vbp.IsDrawPageHeaderLine = False
        End If
        ' Field 85 becomes the Boolean second argument; IIf returns Object, which is converted
        ' implicitly. The grid, scheme path and tree built above are passed along with it.
        vbp.Print(dgv, IIf(strs(85) = "1", True, False), schemefilename, tree)
        ' The temp scheme file is removed after printing. With no scheme, the path is empty and
        ' FileExists is False, so nothing is deleted.
        If My.Computer.FileSystem.FileExists(schemefilename) = True Then My.Computer.FileSystem.DeleteFile(schemefilename)
        Return True
    End Function

End Class
