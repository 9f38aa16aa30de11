<Global.System.Runtime.InteropServices.Guid("EAABA7C0-8EAD-4cb9-80C3-08D5C571120F"), _
 Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), _
 Global.System.ComponentModel.Description("适合网页中打印，与WebPrintServer组件配套使用的网页客户端打印实现组件,该组件由控件内部自动调用，您不要使用该组件。"), _
 Global.System.Drawing.ToolboxBitmapAttribute("H:\自编程序\VB2008\VB2008打印控件\VB打印控件\print2.ico")> _
Partial Public Class WebPrintClient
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(151, 82)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "WebPrintClient组件，该组件由WebPrintServer组件自动调用，用于实现网页客户端的打印，您不需要也不应该使用该组件。"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'WebPrintClient
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Name = "WebPrintClient"
        Me.Size = New System.Drawing.Size(151, 82)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
