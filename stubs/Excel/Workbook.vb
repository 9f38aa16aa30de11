' Part of the Excel stand-in (see Application.vb): a workbook of one sheet.
Public Class Workbook
    Private ReadOnly owner As Workbooks
    Public ReadOnly Property ActiveSheet As New Worksheet

    Friend Sub New(owner As Workbooks)
        Me.owner = owner
    End Sub

    ''' <summary>Writes the sheet as an HTML table (UTF-8), whatever the file's extension.</summary>
    Public Sub SaveAs(Filename As Object)
        IO.File.WriteAllText(CStr(Filename), ActiveSheet.ToHtml(), Text.Encoding.UTF8)
    End Sub

    Public Sub Close()
        owner.Items.Remove(Me)
    End Sub
End Class
