Imports System.Runtime.InteropServices

Namespace Global.objsafe
    ''' <summary>
    ''' IE的安全设置接口：网页中的脚本创建本组件时，浏览器通过它询问组件对不可信调用者和数据是否安全。
    ''' </summary>
    <ComImport(), Guid("CB5BDC81-93C1-11CF-8F20-00805F2CD064"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface IObjectSafety
        ''' <summary>
        ''' Returns, through the ByRef integers, the safety option bits supported and those
        ''' currently enabled for interface riid.
        ''' </summary>
        Sub GetInterfaceSafetyOptions(ByRef riid As Guid, ByRef supportedOptions As Integer, ByRef enabledOptions As Integer)
        ''' <summary>
        ''' Asks the component to enable the bits in enabledOptions, limited to those in
        ''' optionSetMask.
        ''' </summary>
        Sub SetInterfaceSafetyOptions(ByRef riid As Guid, ByVal optionSetMask As Integer, ByVal enabledOptions As Integer)
    End Interface
End Namespace
