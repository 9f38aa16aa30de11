' Part of the Excel stand-in (see Application.vb): a workbook of one sheet and its chart sheets.
Public Class Workbook
    Private ReadOnly owner As Workbooks
    Public ReadOnly Property ActiveSheet As New Worksheet
    Public ReadOnly Property Charts As New Charts
    Public Property Saved As Boolean

    Friend Sub New(owner As Workbooks)
        Me.owner = owner
    End Sub

    ''' <summary>Writes the sheet as an HTML table (UTF-8), whatever the file's extension.</summary>
    Public Sub SaveAs(Filename As Object)
        IO.File.WriteAllText(CStr(Filename), ActiveSheet.ToHtml(), Text.Encoding.UTF8)
    End Sub

    ''' <summary>Closes the book without saving it (it has no file of its own to save to).</summary>
    Public Sub Close(Optional SaveChanges As Object = Nothing)
        owner.Items.Remove(Me)
    End Sub
End Class
