''' <summary>
''' Shows and prints content handed over by WebPrintClient through the myp print control. The caller
''' must set pp, IsOpenReport and either reportcontent or mycontent before showing the form, because
''' the Load handler splits pp on Chr(7) and applies each field to myp. In report mode the Base64
''' content goes through a temporary file; otherwise the string is opened directly after header and
''' footer texts, fonts and colours are stored. While printing, myp raises HeaderFooterOut for each
''' page and EndPrintToPrinter once done.
''' </summary>
Public Class WebPrintClientShow


    'WebPrintClientShow代表一个网页中的客户端。它主要是实现两个功能，从WebPrintServer服务器段获取数据，从WebPrintServer服务器段获取数据，进行预览和打印
    'WebPrintClientShow包含一个VB2008Print控件，从WebPrintServer服务器获取的数据传递给VB2008Print控件，从而实现数据的返回显示

#Region "必要的外部参数，这些数据由WebPrintClient组件必要传递，用以在窗体中显示"
    Public pagel As String
    Public pagem As String
    Public pager As String

    Public pageleft As String
    Public pageright As String
    Public pagemiddle As String

    Public footerfont As Font
    Public headerfont As Font

    Public footercolor As Color
    Public headercolor As Color

    Public mypapername As String = ""
#End Region

    Private isimmediateprint As Boolean = False '保存是否立即打印参数，如果立即打印，则窗体是否预览完毕，如果只是预览，则不要关闭窗体

    ''' <summary>
    ''' 立即打印不预览且打印完毕的事件
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub myp_EndPrintToPrinter() Handles myp.EndPrintToPrinter
        If isimmediateprint = True Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Receives the total page count and the current page; in every text [页码] becomes the current
    ''' page and [总页数] the total, so with pages = 5 and curpage = 2, [页码]/[总页数] becomes 2/5. Footer
    ''' texts come from pageleft, pagemiddle and pageright, header texts from pagel, pagem and
    ''' pager.
    ''' </summary>
    Private Sub myp_HeaderFooterOut(ByVal pages As Integer, ByVal curpage As Integer) Handles myp.HeaderFooterOut
        Dim hh1 As String
        Dim hh2 As String
        Dim hh3 As String

        ' Appending an empty string turns a field that was never set (Nothing) into "", so the
        ' Replace calls below do not fail.
        hh1 = pageleft & ""
        hh2 = pagemiddle & ""
        hh3 = pageright & ""


        hh1 = hh1.Replace("[页码]", CStr(curpage))
        hh1 = hh1.Replace("[总页数]", CStr(pages))
        hh2 = hh2.Replace("[页码]", CStr(curpage))
        hh2 = hh2.Replace("[总页数]", CStr(pages))
        hh3 = hh3.Replace("[页码]", CStr(curpage))
        hh3 = hh3.Replace("[总页数]", CStr(pages))
        myp.PrintFooter(hh1, hh2, hh3, footerfont, footercolor, 0)

        hh1 = pagel & ""
        hh2 = pagem & ""
        hh3 = pager & ""


        hh1 = hh1.Replace("[页码]", CStr(curpage))
        hh1 = hh1.Replace("[总页数]", CStr(pages))
        hh2 = hh2.Replace("[页码]", CStr(curpage))
        hh2 = hh2.Replace("[总页数]", CStr(pages))
        hh3 = hh3.Replace("[页码]", CStr(curpage))
        hh3 = hh3.Replace("[总页数]", CStr(pages))
        myp.PrintHeader(hh1, hh2, hh3, headerfont, headercolor, 0)

    End Sub


#Region "窗体载入事件"
    ''' <summary>
    ''' 从服务器获取数据后，窗体的载入事件
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WebPrintClientShow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim hhh As String
        hhh = Chr(7)
        Dim colls() As String
        ' The two modes read different layouts of pp: report mode uses fields 0 to 4 and string
        ' mode fields 0 to 18, so a pp with fewer Chr(7)-separated fields makes the indexing
        ' throw.
        If IsOpenReport = True Then
            colls = Split(pp, hhh)
            '0.是否立即打印不预览
            '1.立即打印不预览的时候是否显示打印对话框
            '2.是否显示打印状态
            '3.是否使用API打印对话框
            '4.打印机不支持纸张时是否提示
            If colls(0) = "1" Then
                ' Immediate printing hides the form; isimmediateprint is set alongside so
                ' myp_EndPrintToPrinter closes it afterwards.
                myp.IsImmediatePrintNotPreview = True
                isimmediateprint = True
                Me.Visible = False
            Else
                myp.IsImmediatePrintNotPreview = False
                isimmediateprint = False
                Me.Visible = True
            End If

            If colls(1) = "1" Then
                myp.IsImmediatePrintNotPreviewShowPrintDialog = True
            Else
                myp.IsImmediatePrintNotPreviewShowPrintDialog = False
            End If
            If colls(2) = "1" Then
                myp.IsShowPrintStatusDialog = True
            Else
                myp.IsShowPrintStatusDialog = False
            End If

            If colls(3) = "1" Then
                myp.IsUseAPIprintDialog = True
            Else
                myp.IsUseAPIprintDialog = False
            End If
            If colls(4) = "1" Then
                myp.IsShowMessageIfPrinterNotSupportPaper = True
            Else
                myp.IsShowMessageIfPrinterNotSupportPaper = False
            End If



            '从字符串构建字节数组
            Dim da As Byte() = System.Convert.FromBase64String(reportcontent)

            ' GetTempFileName creates an empty file, which is removed and recreated with the
            ' decoded bytes because myp.OpenReport takes a path; reportcontent must be valid
            ' Base64 or FromBase64String throws first.
            Dim ss As String = My.Computer.FileSystem.GetTempFileName
            If My.Computer.FileSystem.FileExists(ss) Then My.Computer.FileSystem.DeleteFile(ss)
            My.Computer.FileSystem.WriteAllBytes(ss, da, False)
            myp.OpenReport(ss, False)
            ' A failure to delete the temporary file is ignored, leaving the file behind instead
            ' of stopping the load.
            Try
                My.Computer.FileSystem.DeleteFile(ss)
            Catch ex As Exception

            End Try


        Else

            colls = Split(pp, hhh)
            ' In string mode field 0 is the window title, so the immediate-print flags sit one
            ' place later than in report mode.
            Me.Text = colls(0)

            '1.是否立即打印不预览还是先预览再打印
            '2.是否立即打印不预览的时候是否显示打印对话框
            If colls(1) = "1" Then
                myp.IsImmediatePrintNotPreview = True
                isimmediateprint = True
                Me.Visible = False
            Else
                myp.IsImmediatePrintNotPreview = False
                isimmediateprint = False
                Me.Visible = True
            End If

            If colls(2) = "1" Then
                myp.IsImmediatePrintNotPreviewShowPrintDialog = True
            Else
                myp.IsImmediatePrintNotPreviewShowPrintDialog = False
            End If

            '判断是否画页眉的线
            If colls(3) = "1" Then
                myp.IsDrawPageHeaderLine = True
            Else
                myp.IsDrawPageHeaderLine = False
            End If


            '判断是否画页脚的线
            If colls(4) = "1" Then
                myp.IsDrawPageFooterLine = True
            Else
                myp.IsDrawPageFooterLine = False
            End If


            '读取页眉时候用到的字体名
            Dim hh As Font
            ' A Nothing result leaves headerfont as it was; otherwise a clone is stored, and
            ' footerfont below follows the same rule.
            hh = ConvertStringToFont(colls(5))
            If hh Is Nothing Then
            Else
                headerfont = CType(hh.Clone, Font)
            End If

            pagel = colls(6)
            pagem = colls(7)
            pager = colls(8)

            '读取页脚时候用到的字体名
            hh = ConvertStringToFont(colls(9))
            If hh Is Nothing Then
            Else
                footerfont = CType(hh.Clone, Font)
            End If

            pageleft = colls(10)
            pagemiddle = colls(11)
            pageright = colls(12)

            '读取页眉时候用到的字体颜色
            Dim hhc As Color
            hhc = ConvertStringToColor(colls(13))
            ' Color.Empty from the conversion leaves the header colour unchanged; the footer
            ' colour is handled the same way.
            If hhc.Equals(Color.Empty) Then
            Else
                headercolor = hhc
            End If

            '读取页脚时候用到的字体颜色
            hhc = ConvertStringToColor(colls(14))

            If hhc.Equals(Color.Empty) Then
            Else
                footercolor = hhc
            End If

            '文档名称
            myp.DocumentName = colls(15)

            If colls(16) = "1" Then
                myp.IsShowPrintStatusDialog = True
            Else
                myp.IsShowPrintStatusDialog = False
            End If

            If colls(17) = "1" Then
                myp.IsUseAPIprintDialog = True
            Else
                myp.IsUseAPIprintDialog = False
            End If


            If colls(18) = "1" Then
                myp.IsShowMessageIfPrinterNotSupportPaper = True
            Else
                myp.IsShowMessageIfPrinterNotSupportPaper = False
            End If

            ' Here the content reaches myp as a string, with no Base64 decoding or temporary file
            ' as in report mode.
            myp.OpenReportByString(mycontent)
        End If


    End Sub
#End Region
#Region "用于打印窗体显示的参数"
    Public mycontent As String
    Public pp As String '打印的时候用到的一些排版参数，通过排版助手获得

    ''' <summary>
    ''' Print sets this False and OpenReport True; it chooses which pp layout Load expects and which
    ''' content field is opened.
    ''' </summary>
    Public IsOpenReport As Boolean = False
    Public reportcontent As String = ""

#End Region
End Class
