<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class showpreview
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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
        Me.DataGridViewPrint1 = New VB2008Print()
        Me.SuspendLayout()
        '
        'DataGridViewPrint1
        '
        Me.DataGridViewPrint1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewPrint1.IsShowPrintStatusDialog = True
        Me.DataGridViewPrint1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridViewPrint1.Name = "DataGridViewPrint1"
        Me.DataGridViewPrint1.Size = New System.Drawing.Size(1000, 720)
        Me.DataGridViewPrint1.TabIndex = 0
        Me.DataGridViewPrint1.ZDYButtonText = "打印设置"
        Me.DataGridViewPrint1.ZDYButtonVisible = True
        '
        'showpreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 720)
        Me.Controls.Add(Me.DataGridViewPrint1)
        Me.Name = "showpreview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DataGridView打印预览窗口"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridViewPrint1 As VBprinter.VB2008Print
End Class
