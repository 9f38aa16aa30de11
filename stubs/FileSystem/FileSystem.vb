' Stands in for My.Computer.FileSystem (Microsoft.VisualBasic's FileSystemProxy) in VBprinter: Mono's
' FileSystemProxy.DeleteFile(file, showUI, recycle) deletes through FileSystem.DeleteDirectory and throws
' DirectoryNotFoundException for a file (WebGVPrint deletes its downloaded scheme so). Compiled into the library
' (src/VBprinter.vbproj), in its My namespace, where it shadows My.Computer.FileSystem; the members VBprinter calls
' go to Microsoft.VisualBasic.FileIO.FileSystem, as FileSystemProxy's do.
Namespace My
    Partial Friend Class MyComputer
        Private ReadOnly files As New FileSystemStandIn

        Public Shadows ReadOnly Property FileSystem() As FileSystemStandIn
            Get
                Return files
            End Get
        End Property
    End Class

    Friend Class FileSystemStandIn
        Public Function FileExists(ByVal file As String) As Boolean
            Return Global.Microsoft.VisualBasic.FileIO.FileSystem.FileExists(file)
        End Function

        Public Function GetTempFileName() As String
            Return Global.Microsoft.VisualBasic.FileIO.FileSystem.GetTempFileName()
        End Function

        Public Function ReadAllBytes(ByVal file As String) As Byte()
            Return Global.Microsoft.VisualBasic.FileIO.FileSystem.ReadAllBytes(file)
        End Function

        Public Sub WriteAllBytes(ByVal file As String, ByVal data As Byte(), ByVal append As Boolean)
            Global.Microsoft.VisualBasic.FileIO.FileSystem.WriteAllBytes(file, data, append)
        End Sub

        Public Sub DeleteFile(ByVal file As String, Optional ByVal showUI As FileIO.UIOption = FileIO.UIOption.OnlyErrorDialogs,
                              Optional ByVal recycle As FileIO.RecycleOption = FileIO.RecycleOption.DeletePermanently)
            Global.Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(file, showUI, recycle)
        End Sub
    End Class
End Namespace
