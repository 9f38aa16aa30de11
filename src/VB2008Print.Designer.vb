<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VB2008Print
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnPageSetup = New System.Windows.Forms.ToolStripButton()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnOpen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFirst = New System.Windows.Forms.ToolStripButton()
        Me.btnPrev = New System.Windows.Forms.ToolStripButton()
        Me.lblPage = New System.Windows.Forms.ToolStripLabel()
        Me.btnNext = New System.Windows.Forms.ToolStripButton()
        Me.btnLast = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cboZoom = New System.Windows.Forms.ToolStripComboBox()
        Me.btnZDY = New System.Windows.Forms.ToolStripButton()
        Me.PanelPages = New System.Windows.Forms.Panel()
        Me.PicPage = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFirst = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrev = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLast = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZDY = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1.SuspendLayout()
        Me.PanelPages.SuspendLayout()
        CType(Me.PicPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPrint, Me.btnPageSetup, Me.btnSave, Me.btnOpen, Me.ToolStripSeparator1, Me.btnFirst, Me.btnPrev, Me.lblPage, Me.btnNext, Me.btnLast, Me.ToolStripSeparator2, Me.cboZoom, Me.btnZDY})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(667, 25)
        Me.ToolStrip1.TabIndex = 0
        '
        'btnPrint
        '
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Text = "打印"
        Me.btnPrint.ToolTipText = "选择打印机并打印"
        '
        'btnPageSetup
        '
        Me.btnPageSetup.Name = "btnPageSetup"
        Me.btnPageSetup.Text = "页面设置"
        Me.btnPageSetup.ToolTipText = "设置纸张、方向和边距后重新生成文档"
        '
        'btnSave
        '
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Text = "保存报表"
        '
        'btnOpen
        '
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Text = "打开报表"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'btnFirst
        '
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.Text = "首页"
        '
        'btnPrev
        '
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Text = "上一页"
        '
        'lblPage
        '
        Me.lblPage.Name = "lblPage"
        Me.lblPage.Text = "第 0 页 / 共 0 页"
        '
        'btnNext
        '
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Text = "下一页"
        '
        'btnLast
        '
        Me.btnLast.Name = "btnLast"
        Me.btnLast.Text = "末页"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'cboZoom
        '
        Me.cboZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZoom.Items.AddRange(New Object() {"整页", "页宽", "50%", "75%", "100%", "150%", "200%"})
        Me.cboZoom.Name = "cboZoom"
        Me.cboZoom.Size = New System.Drawing.Size(75, 25)
        '
        'btnZDY
        '
        Me.btnZDY.Name = "btnZDY"
        '
        'PanelPages
        '
        Me.PanelPages.AutoScroll = True
        Me.PanelPages.BackColor = System.Drawing.Color.Gray
        Me.PanelPages.Controls.Add(Me.PicPage)
        Me.PanelPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelPages.Location = New System.Drawing.Point(0, 25)
        Me.PanelPages.Name = "PanelPages"
        Me.PanelPages.Size = New System.Drawing.Size(667, 298)
        Me.PanelPages.TabIndex = 1
        '
        'PicPage
        '
        Me.PicPage.BackColor = System.Drawing.Color.White
        Me.PicPage.Location = New System.Drawing.Point(10, 10)
        Me.PicPage.Name = "PicPage"
        Me.PicPage.Size = New System.Drawing.Size(100, 100)
        Me.PicPage.TabIndex = 0
        Me.PicPage.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPrint, Me.mnuPageSetup, Me.mnuSave, Me.mnuOpen, Me.ToolStripSeparator3, Me.mnuFirst, Me.mnuPrev, Me.mnuNext, Me.mnuLast, Me.mnuZDY})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'mnuPrint
        '
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Text = "打印"
        '
        'mnuPageSetup
        '
        Me.mnuPageSetup.Name = "mnuPageSetup"
        Me.mnuPageSetup.Text = "页面设置"
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Text = "保存报表"
        '
        'mnuOpen
        '
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.Text = "打开报表"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'mnuFirst
        '
        Me.mnuFirst.Name = "mnuFirst"
        Me.mnuFirst.Text = "首页"
        '
        'mnuPrev
        '
        Me.mnuPrev.Name = "mnuPrev"
        Me.mnuPrev.Text = "上一页"
        '
        'mnuNext
        '
        Me.mnuNext.Name = "mnuNext"
        Me.mnuNext.Text = "下一页"
        '
        'mnuLast
        '
        Me.mnuLast.Name = "mnuLast"
        Me.mnuLast.Text = "末页"
        '
        'mnuZDY
        '
        Me.mnuZDY.Name = "mnuZDY"
        '
        'VB2008Print
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelPages)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "VB2008Print"
        Me.Size = New System.Drawing.Size(667, 323)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.PanelPages.ResumeLayout(False)
        CType(Me.PicPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPageSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPrev As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblPage As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cboZoom As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnZDY As System.Windows.Forms.ToolStripButton
    Friend WithEvents PanelPages As System.Windows.Forms.Panel
    Friend WithEvents PicPage As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFirst As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrev As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNext As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZDY As System.Windows.Forms.ToolStripMenuItem
End Class
