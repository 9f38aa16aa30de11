' Part of the Excel stand-in (see Application.vb): a sheet's cells, their formats and its merged areas, in memory.
Public Class Worksheet
    Friend Const MaxRow As Integer = 1048576, MaxCol As Integer = 16384
    Friend ReadOnly CellTable As New Dictionary(Of (Row As Integer, Col As Integer), Cell)
    Friend ReadOnly Merges As New List(Of Range)

    ''' <summary>The whole sheet: Cells(row, column) is one cell, Rows("1:2") and Columns("A:C") are rows and columns.</summary>
    Public ReadOnly Property Cells As Range
        Get
            Return New Range(Me, 1, 1, MaxRow, MaxCol)
        End Get
    End Property

    Public ReadOnly Property Rows As Range
        Get
            Return Cells
        End Get
    End Property

    Public ReadOnly Property Columns As Range
        Get
            Return Cells
        End Get
    End Property

    ''' <summary>An A1-style address: "B3", "B3:D4", whole rows "1:2" or whole columns "A:C".</summary>
    Public ReadOnly Property Range(Cell1 As Object) As Range
        Get
            Dim parts = CStr(Cell1).ToUpper().Split(":"c)
            Dim first = ParseRef(parts(0), True), last = ParseRef(parts(parts.Length - 1), False)
            Return New Range(Me, first.Row, first.Col, last.Row, last.Col)
        End Get
    End Property

    Private Shared Function ParseRef(ref As String, isStart As Boolean) As (Row As Integer, Col As Integer)
        Dim col = 0, i = 0
        Do While i < ref.Length AndAlso Char.IsLetter(ref(i))
            col = col * 26 + AscW(ref(i)) - 64
            i += 1
        Loop
        Dim row = If(i = ref.Length, If(isStart, 1, MaxRow), CInt(ref.Substring(i)))
        Return (row, If(col = 0, If(isStart, 1, MaxCol), col))
    End Function

    Friend Function GetCell(row As Integer, col As Integer, Optional create As Boolean = True) As Cell
        Dim c As Cell = Nothing
        If Not CellTable.TryGetValue((row, col), c) Then
            c = New Cell
            If create Then CellTable((row, col)) = c
        End If
        Return c
    End Function

    Friend Function MergeAt(row As Integer, col As Integer) As Range
        Return Merges.Find(Function(m) m.Row1 <= row AndAlso row <= m.Row2 AndAlso m.Col1 <= col AndAlso col <= m.Col2)
    End Function

    ''' <summary>Moves the cells of columns col1 to col2 from row at on down by count rows; merges move or grow with them.</summary>
    Friend Sub InsertRows(at As Integer, count As Integer, col1 As Integer, col2 As Integer)
        For Each key In CellTable.Keys.Where(Function(k) k.Row >= at AndAlso k.Col >= col1 AndAlso k.Col <= col2).OrderByDescending(Function(k) k.Row).ToList()
            CellTable((key.Row + count, key.Col)) = CellTable(key)
            CellTable.Remove(key)
        Next
        For i = 0 To Merges.Count - 1
            Dim m = Merges(i)
            If m.Row2 >= at AndAlso m.Col1 >= col1 AndAlso m.Col2 <= col2 Then
                Merges(i) = New Range(Me, If(m.Row1 >= at, m.Row1 + count, m.Row1), m.Col1, m.Row2 + count, m.Col2)
            End If
        Next
    End Sub

    ''' <summary>The used part of the sheet as an HTML table: merges as rowspan/colspan, formats as CSS.</summary>
    Friend Function ToHtml() As String
        Dim rowcount = CellTable.Keys.Select(Function(k) k.Row).Concat(Merges.Select(Function(m) m.Row2)).DefaultIfEmpty(0).Max()
        Dim colcount = CellTable.Keys.Select(Function(k) k.Col).Concat(Merges.Select(Function(m) m.Col2)).DefaultIfEmpty(0).Max()
        Dim html As New Text.StringBuilder("<html><head><meta charset=""utf-8""></head><body>" & vbLf & "<table style=""border-collapse:collapse"">" & vbLf)
        For r = 1 To rowcount
            html.Append("<tr>")
            For c = 1 To colcount
                Dim area = If(MergeAt(r, c), New Range(Me, r, c, r, c))
                If area.Row1 <> r OrElse area.Col1 <> c Then Continue For
                html.Append("<td")
                If area.Row2 > r Then html.Append(" rowspan=""" & (area.Row2 - r + 1) & """")
                If area.Col2 > c Then html.Append(" colspan=""" & (area.Col2 - c + 1) & """")
                Dim cell = GetCell(r, c, False)
                ' The outer sides of a merged area are those of the cells along its edges.
                Dim css = cell.Css(GetCell(r, area.Col2, False), GetCell(area.Row2, c, False))
                If css <> "" Then html.Append(" style=""" & css & """")
                html.Append(">" & Convert.ToString(cell.Value).Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;") & "</td>")
            Next
            html.Append("</tr>" & vbLf)
        Next
        Return html.Append("</table>" & vbLf & "</body></html>" & vbLf).ToString()
    End Function
End Class

Friend Class Cell
    Public Value, NumberFormat, HorizontalAlignment, VerticalAlignment, FontName, FontSize, FontBold As Object
    ''' <summary>Line style and weight of the left, top, bottom and right sides (XlBordersIndex 7 to 10).</summary>
    Public ReadOnly LineStyle(3), Weight(3) As Object

    Friend Function Css(rightcell As Cell, bottomcell As Cell) As String
        Dim rules As New List(Of String)
        If HorizontalAlignment IsNot Nothing Then rules.Add("text-align:" & CssName(GetType(Constants), HorizontalAlignment))
        If VerticalAlignment IsNot Nothing Then rules.Add("vertical-align:" & If(CInt(VerticalAlignment) = Constants.xlCenter, "middle", CssName(GetType(Constants), VerticalAlignment)))
        If FontName IsNot Nothing Then rules.Add("font-family:" & CStr(FontName))
        If FontSize IsNot Nothing Then rules.Add("font-size:" & CDbl(FontSize).ToString(Globalization.CultureInfo.InvariantCulture) & "pt")
        If FontBold IsNot Nothing AndAlso CBool(FontBold) Then rules.Add("font-weight:bold")
        If NumberFormat IsNot Nothing Then rules.Add("mso-number-format:'" & CStr(NumberFormat).Replace("@", "\@") & "'")
        Dim owners = {Me, Me, bottomcell, rightcell}
        For side = 0 To 3
            Dim ls = owners(side).LineStyle(side), w = owners(side).Weight(side)
            If ls IsNot Nothing AndAlso CInt(ls) = XlLineStyle.xlContinuous Then
                rules.Add("border-" & {"left", "top", "bottom", "right"}(side) & ":" & If(w Is Nothing, "thin", CssName(GetType(XlBorderWeight), w)) & " solid black")
            End If
        Next
        Return Join(rules.ToArray(), ";")
    End Function

    ' Excel's names give the CSS values: xlCenter, xlLeft, xlRight are center, left, right; xlThin is thin.
    Private Shared Function CssName(enumtype As Type, value As Object) As String
        Return [Enum].GetName(enumtype, CInt(value)).Substring(2).ToLower()
    End Function
End Class
