' Stands in for Microsoft Excel's automation model (assembly Microsoft.Office.Interop.Excel), which these machines
' lack. Workbooks live in memory; a workbook is saved as an HTML table (which Excel opens as a sheet), and showing
' Excel (Visible = True) saves each open workbook to a temporary file and prints its path on standard output.
Public Class Application
    Public ReadOnly Property Workbooks As New Workbooks
    Private myvisible As Boolean

    Public Property Visible As Boolean
        Get
            Return myvisible
        End Get
        Set(value As Boolean)
            myvisible = value
            If Not value Then Return
            For Each book In Workbooks.Items
                Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "Excel_" & Guid.NewGuid().ToString("N") & ".html")
                book.SaveAs(file)
                Console.WriteLine(file)
            Next
        End Set
    End Property

    Public Sub Quit()
        Workbooks.Items.Clear()
    End Sub
End Class

Public Class Workbooks
    Friend ReadOnly Items As New List(Of Workbook)

    Public Function Add() As Workbook
        Dim book As New Workbook(Me)
        Items.Add(book)
        Return book
    End Function
End Class
