''' <summary>
''' 长时间操作(导出、分析表格、下载)时显示进度文字(Label1)的小窗口
''' </summary>
Public Class progress2
    Inherits System.Windows.Forms.Form
    Friend Label1 As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

    Public Sub New()
        Text = "请稍侯"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ' Without the control box the fixed tool window has no close button, so it closes only
        ' from code.
        ControlBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(460, 60)
        Controls.Add(Label1)
    End Sub
End Class
