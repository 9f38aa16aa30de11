Imports VBprinter

Public Class DGVprintTests
    ' The job: a DGVprint started with no dialog hands the grid and the scheme to the settings dialog, whose OK path
    ' builds the preview. Its pages hold the scheme's titles (not the component's), the renamed header and the rows'
    ' printed columns, and not the column the scheme hides.
    <Fact>
    Public Sub PrintsTheGridByTheSchemeIntoThePreview()
        Dim report As String = "", pages As Integer
        Dim driver = New ModalDriver().Step(Of showpreview)(
            Sub(preview)
                Dim p = preview.Controls.OfType(Of VB2008Print).Single()
                pages = p.GetPages()
                report = Text.Encoding.UTF8.GetString(Convert.FromBase64String(p.SaveReportAsString()))
                preview.Close()
            End Sub)
        driver.Run(Sub() Call New DGVprint With {.MainTitle = "组件标题"}.Print(ModalDriver.PayGrid(), False, ModalDriver.DataFile("pay.fa")))
        Assert.True(pages > 0)
        For Each s In {"方案标题", "方案副标题", "工资额", "财务部", "技术部", "300", "400", "500"}
            Assert.Contains(s, report)
        Next
        Assert.DoesNotContain("组件标题", report)
        Assert.DoesNotContain("张三", report)
    End Sub

    ' The preview's 打印设置 button brings the same dialog back (no longer first shown) usable, also when the print began
    ' without it; its OK rebuilds the same preview with the changed setting.
    <Fact>
    Public Sub GoesFromThePreviewToTheDialogAndBack()
        Dim first, second As showpreview, firsttime As Boolean = True, usable As Boolean, watermark = ""
        Dim driver = New ModalDriver().Step(Of showpreview)(
            Sub(preview)
                first = preview
                preview.Controls.OfType(Of VB2008Print).Single().Controls.OfType(Of ToolStrip).Single().Items.Cast(Of ToolStripItem).Single(Function(b) b.Text = "打印设置").PerformClick()
            End Sub).Step(Of DataGridViewPrintSet)(
            Sub(d)
                firsttime = d.isfirsttimeshow
                usable = d.Enabled
                CType(GetType(DataGridViewPrintSet).GetProperty("sytext", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(d), TextBox).Text = "改过"
                d.start()
            End Sub).Step(Of showpreview)(
            Sub(preview)
                second = preview
                watermark = preview.Controls.OfType(Of VB2008Print).Single().WaterMarkText
                preview.Close()
            End Sub)
        driver.Run(Sub() Call New DGVprint().Print(ModalDriver.PayGrid(), False))
        Assert.False(firsttime)
        Assert.True(usable)
        Assert.Same(first, second)
        Assert.Equal("改过", watermark)
    End Sub

    ' Mono leaves the windows a modal dialog disabled as they are when the dialog ends by hiding, as the settings dialog
    ' does on OK: the program's window is usable again once the job is over.
    <Fact>
    Public Sub LeavesTheCallersWindowUsable()
        Using main As New Form
            main.Show()
            Dim driver = New ModalDriver().Step(Of DataGridViewPrintSet)(Sub(d) d.start()).Step(Of showpreview)(Sub(p) p.Close())
            driver.Run(Sub() Call New DGVprint().Print(ModalDriver.PayGrid(), True))
            Assert.True(main.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub RefusesAnEmptyGrid()
        Dim empty = ModalDriver.PayGrid()
        empty.Rows.Clear()
        Dim driver As New ModalDriver
        driver.Run(Sub()
                       Call New DGVprint().Print(Nothing)
                       Call New DGVprint().Print(empty)
                   End Sub)
        Assert.Equal({"不能打印，您没有提供合法的打印表格", "要打印的表格没有数据，因此不能打印"}, driver.Messages)
    End Sub
End Class
