''' <summary>
''' 网页控件共用的函数
''' </summary>
Public Module webModule
    ''' <summary>按字体名、字号(磅)和样式(FontStyle的整数值)创建字体，无法创建时返回Nothing</summary>
    Public Function SetFont(ByVal fontname As String, ByVal fontsize As Single, ByVal fontstyle As Integer) As Font
        Try
            Return New Font(fontname, fontsize, CType(fontstyle, FontStyle))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Module
