' Stands in for System.Windows.Forms.Clipboard in its one use by VBprinter, ChartGraph's Clipboard.GetImage: Mono's
' clipboard here gives back Nothing for an image set in the same process (text works). Compiled into the library
' (src/VBprinter.vbproj), in namespace VBprinter, so ChartGraph's unqualified call reaches it.
Public Class Clipboard
    ''' <summary>A copy of the picture the Excel stand-in's ChartArea.Copy left in the application domain's data slot
    ''' "Clipboard.Image"; Nothing when there is none.</summary>
    Public Shared Function GetImage() As Image
        Return CType(TryCast(AppDomain.CurrentDomain.GetData("Clipboard.Image"), Image)?.Clone(), Image)
    End Function
End Class
