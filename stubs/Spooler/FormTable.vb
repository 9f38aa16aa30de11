' Stands in for the Windows print spooler's form table (AddForm, SetForm, GetForm of winspool), which these machines
' lack: the custom paper forms of each printer, kept in a small text file under the user's application-data folder
' (one form a line: printer, name, width, height, tab-separated). Sizes are in thousandths of a millimetre, as the
' spooler's FORM_INFO_1 gives them; names are matched ignoring case, as the spooler does.
Public Class FormTable
    Private Shared ReadOnly Property DataFile As String
        Get
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Spooler", "forms.txt")
        End Get
    End Property

    Private Shared Function ReadForms() As List(Of String())
        If Not IO.File.Exists(DataFile) Then Return New List(Of String())
        Return IO.File.ReadAllLines(DataFile).Select(Function(line) line.Split(ControlChars.Tab)).Where(Function(f) f.Length = 4).ToList()
    End Function

    Private Shared Function IsForm(form As String(), printer As String, name As String) As Boolean
        Return String.Equals(form(0), printer, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(form(1), name, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>Looks up a printer's form; False when it has none of that name.</summary>
    Public Shared Function GetForm(printer As String, name As String, ByRef width As Integer, ByRef height As Integer) As Boolean
        Dim form = ReadForms().Find(Function(f) IsForm(f, printer, name))
        If form Is Nothing Then Return False
        width = CInt(form(2))
        height = CInt(form(3))
        Return True
    End Function

    ''' <summary>Adds the form to the printer, or changes its size when the printer has it already.</summary>
    Public Shared Sub SetForm(printer As String, name As String, width As Integer, height As Integer)
        Dim forms = ReadForms()
        forms.RemoveAll(Function(f) IsForm(f, printer, name))
        forms.Add({printer, name, CStr(width), CStr(height)})
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(DataFile))
        IO.File.WriteAllLines(DataFile, forms.Select(Function(f) Join(f, ControlChars.Tab)))
    End Sub
End Class
