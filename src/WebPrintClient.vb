Partial Public Class WebPrintClient
    Implements objsafe.IObjectSafety

    ''' <summary>
    ''' Answers the same for any riid: flags 1 and 2 (combined 3) are always reported as supported,
    ''' and the enabled set is whatever SetInterfaceSafetyOptions last stored.
    ''' </summary>
    Public Sub GetInterfaceSafetyOptions(ByRef riid As Guid, ByRef supportedOptions As Integer, ByRef enabledOptions As Integer) Implements objsafe.IObjectSafety.GetInterfaceSafetyOptions
        Dim INTERFACESAFE_FOR_UNTRUSTED_CALLER As Integer = &H1
        Dim INTERFACESAFE_FOR_UNTRUSTED_DATA As Integer = &H2
        supportedOptions = INTERFACESAFE_FOR_UNTRUSTED_CALLER Or INTERFACESAFE_FOR_UNTRUSTED_DATA
        enabledOptions = mysafetyoptions
    End Sub
    Private mysafetyoptions As Integer = 0 '宿主(浏览器)设置了的安全选项

    Public Sub SetInterfaceSafetyOptions(ByRef riid As Guid, ByVal optionSetMask As Integer, ByVal enabledOptions As Integer) Implements objsafe.IObjectSafety.SetInterfaceSafetyOptions
        ' Bits outside the mask are kept, masked bits take the requested value, and And 3 drops
        ' any higher bit; e.g. stored 1, mask 2, enabled 2 gives 1 Or 2 = 3.
        mysafetyoptions = (mysafetyoptions And Not optionSetMask) Or (enabledOptions And optionSetMask And 3)
    End Sub

    Public Sub Print(ByVal ss As String, ByVal pp As String)
        Dim frm As New WebPrintClientShow
        frm.mycontent = ss
        frm.pp = pp
        frm.IsOpenReport = False
        ' ShowDialog blocks until the form closes, so Dispose runs only after printing or preview
        ' has ended.
        frm.ShowDialog()
        frm.Dispose()

    End Sub

    Public Sub OpenReport(ByVal ss As String, ByVal pp As String)
        Dim frm As New WebPrintClientShow
        frm.reportcontent = ss
        frm.pp = pp
        frm.IsOpenReport = True
        frm.ShowDialog()
        frm.Dispose()
    End Sub


End Class
