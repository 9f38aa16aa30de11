''' <summary>
''' 网页控件共用的函数，以及WebPrint和它的预览窗体WebPrintShow共用的打印命令、要打印的表格和预览窗体
''' </summary>
Public Module webModule
    ''' <summary>WebPrint.EndDoc创建的预览窗体，SaveReport保存它的文档</summary>
    Public WebPreview As WebPrintShow
    ''' <summary>WebPrint记下的打印命令，WebPrintShow按顺序执行</summary>
    Public myprintstring() As webprintcs
    ''' <summary>WebPrint.PrintTableFa记下的表格及打印时的设置，"table"命令的第2个参数是它的下标</summary>
    Public myprinttable() As webprinttable

    ''' <summary>一条打印命令：cs1为命令名，其余为参数</summary>
    Public Structure webprintcs
        ''' <summary>
        ''' Every field is a String, so any number or flag in a command is kept as text; fields a
        ''' command does not use stay Nothing.
        ''' </summary>
        Public cs1, cs2, cs3, cs4, cs5, cs6, cs7, cs8, cs9, cs10, cs11, cs12, cs13, cs14, cs15, cs16, cs17, cs18 As String
    End Structure

    ''' <summary>一个要打印的表格，及PrintTableFa时WebPrint的表格设置(IsUseScheme时改用方案schemebyte)</summary>
    Public Structure webprinttable
        Public DGV As DataGridView
        Public tableheader As TreeView
        Public IsUseScheme As Boolean
        Public schemebyte As Byte()
        Public tempztitle, tempftitle As String
        Public tempztitlefont, tempftitlefont, tempmytopfont, tempmybottomfont, tempmysumfont As Font
        Public tempmyprinttype, tempmycolumns, tempmyfixedcols, tempmytitletextstyle, tempmysubtitlestyle As Integer
        Public tempbgalignment As StringAlignment
        Public tempmyzoomtopaperwidth, tempmyautoresizerowheight, tempmyreppagetitle, tempmyprintbackcolor, tempmyprintzero, tempmylastpagemode As Boolean
        Public tempmyIsDGVCellValignmentCenter, tempmyisaddrowid, tempmyisgroupnewrowid, tempmygroupnewpage As Boolean
        Public tempmyminfontsize, tempmylinespace, tempmycolumnspace As Single
        Public tempmyborder, tempmytablel, tempmytablem, tempmytabler, tempmytableleft, tempmytablemiddle, tempmytableright As String
        Public tempmysumcolumns, tempmysortcolumn, tempmygroupcolumn As String
        Public tempmydefaultcolor, tempmysumforecolor, tempmysumbackcolor As Color
        Public tempmysortmode As ComponentModel.ListSortDirection
    End Structure

    ''' <summary>按字体名、字号(磅)和样式(FontStyle的整数值)创建字体，无法创建时返回Nothing</summary>
    Public Function SetFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer) As Font
        Try
            ' fontstyle holds FontStyle flags as an integer, e.g. 3 = Bold Or Italic; a size of 0
            ' or less makes the constructor throw, which gives Nothing here, so callers must
            ' check.
            Return New Font(fontname, fontsize, CType(fontstyle, FontStyle))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>读取url(本机路径、file:或http:地址)的内容，成功返回True</summary>
    Public Function DownLoadFile(ByVal url As String, ByRef bytes As Byte()) As Boolean
        Try
            ' An existing local file wins; everything else, including a local path that does not
            ' exist, goes to WebClient, whose failure is caught and gives False.
            If IO.File.Exists(url) Then
                bytes = IO.File.ReadAllBytes(url)
            Else
                ' Using disposes the WebClient after each download, also when DownloadData throws.
                Using client As New Net.WebClient
                    bytes = client.DownloadData(url)
                End Using
            End If
            ' bytes is assigned only when reading succeeds; on failure the caller's variable keeps
            ' its earlier value.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>把url的内容保存为本地文件localfile，成功返回True</summary>
    Public Function DownLoadFile(ByVal url As String, ByVal localfile As String) As Boolean
        Dim bytes As Byte() = Nothing
        ' Reads through the overload above, so the same sources work; on failure localfile is not
        ' touched.
        If DownLoadFile(url, bytes) = False Then Return False
        Try
            ' An existing localfile is overwritten.
            IO.File.WriteAllBytes(localfile, bytes)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>读取url处的图片，无法读取时返回Nothing</summary>
    Public Function DownLoadImage(ByVal url As String) As Image
        Dim bytes As Byte() = Nothing
        If DownLoadFile(url, bytes) = False Then Return Nothing
        Try
            ' The MemoryStream is not disposed: an Image from FromStream needs its stream for as
            ' long as the image is used.
            Return Image.FromStream(New IO.MemoryStream(bytes))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Module
