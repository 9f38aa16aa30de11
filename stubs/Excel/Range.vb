' Part of the Excel stand-in (see Application.vb): a block of cells and the formats set through it.
Public Class Range
    Friend ReadOnly Sheet As Worksheet, Row1, Col1, Row2, Col2 As Integer

    Friend Sub New(sheet As Worksheet, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
        Me.Sheet = sheet : Me.Row1 = row1 : Me.Col1 = col1 : Me.Row2 = row2 : Me.Col2 = col2
    End Sub

    ''' <summary>Item(row, column) is the cell at that offset in the range; Item(address) is that part of the sheet.
    ''' Setting it sets the cells' value.</summary>
    Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
        Get
            If ColumnIndex Is Nothing Then Return Sheet.Range(RowIndex)
            Dim r = Row1 + CInt(RowIndex) - 1, c = Col1 + CInt(ColumnIndex) - 1
            Return New Range(Sheet, r, c, r, c)
        End Get
        Set(value As Object)
            CType(Item(RowIndex, ColumnIndex), Range).ForEachCell(Sub(cell) cell.Value = value)
        End Set
    End Property

    Public WriteOnly Property NumberFormat As Object
        Set(value As Object)
            ForEachCell(Sub(cell) cell.NumberFormat = value)
        End Set
    End Property

    Public WriteOnly Property HorizontalAlignment As Object
        Set(value As Object)
            ForEachCell(Sub(cell) cell.HorizontalAlignment = value)
        End Set
    End Property

    Public WriteOnly Property VerticalAlignment As Object
        Set(value As Object)
            ForEachCell(Sub(cell) cell.VerticalAlignment = value)
        End Set
    End Property

    Public ReadOnly Property Font As Font
        Get
            Return New Font(Me)
        End Get
    End Property

    Public ReadOnly Property Borders As Borders
        Get
            Return New Borders(Me)
        End Get
    End Property

    Public ReadOnly Property EntireRow As Range
        Get
            Return New Range(Sheet, Row1, 1, Row2, Worksheet.MaxCol)
        End Get
    End Property

    Public ReadOnly Property EntireColumn As Range
        Get
            Return New Range(Sheet, 1, Col1, Worksheet.MaxRow, Col2)
        End Get
    End Property

    ''' <summary>The block around the range up to the first empty rows and columns on each side, as Excel finds it.</summary>
    Public ReadOnly Property CurrentRegion As Range
        Get
            Dim filled = Sheet.CellTable.Where(Function(e) Convert.ToString(e.Value.Value) <> "").Select(Function(e) e.Key).OrderBy(Function(k) k.Row).ThenBy(Function(k) k.Col).ToList()
            Dim r1 = Row1, c1 = Col1, r2 = Row2, c2 = Col2, grown = True
            Do While grown
                grown = False
                For Each k In filled
                    If k.Row >= r1 - 1 AndAlso k.Row <= r2 + 1 AndAlso k.Col >= c1 - 1 AndAlso k.Col <= c2 + 1 AndAlso (k.Row < r1 OrElse k.Row > r2 OrElse k.Col < c1 OrElse k.Col > c2) Then
                        r1 = Math.Min(r1, k.Row) : r2 = Math.Max(r2, k.Row) : c1 = Math.Min(c1, k.Col) : c2 = Math.Max(c2, k.Col)
                        grown = True
                    End If
                Next
            Loop
            Return New Range(Sheet, r1, c1, r2, c2)
        End Get
    End Property

    ''' <summary>Merges the range into one cell that keeps the upper-left value, as Excel does.</summary>
    Public Sub Merge()
        Sheet.Merges.RemoveAll(Function(m) m.Row1 <= Row2 AndAlso Row1 <= m.Row2 AndAlso m.Col1 <= Col2 AndAlso Col1 <= m.Col2)
        Sheet.Merges.Add(Me)
        For Each key In Sheet.CellTable.Keys.Where(Function(k) k.Row >= Row1 AndAlso k.Row <= Row2 AndAlso k.Col >= Col1 AndAlso k.Col <= Col2 AndAlso Not (k.Row = Row1 AndAlso k.Col = Col1))
            Sheet.CellTable(key).Value = Nothing
        Next
    End Sub

    ''' <summary>Nothing to keep: the saved HTML table sizes its columns and rows to their contents.</summary>
    Public Sub AutoFit()
    End Sub

    ''' <summary>Inserts blank cells in place of the range, moving the cells below down (xlShiftDown, the only
    ''' direction VBprinter uses).</summary>
    Public Function Insert(Optional Shift As Object = Nothing) As Object
        If Shift IsNot Nothing AndAlso CInt(Shift) <> XlInsertShiftDirection.xlShiftDown Then Throw New NotSupportedException("Insert: only xlShiftDown")
        Sheet.InsertRows(Row1, Row2 - Row1 + 1, Col1, Col2)
        Return True
    End Function

    Friend Sub ForEachCell(action As Action(Of Cell))
        For r = Row1 To Row2
            For c = Col1 To Col2
                action(Sheet.GetCell(r, c))
            Next
        Next
    End Sub
End Class

''' <summary>A range's font sets its cells' fonts; a chart element's font (title, axis, legend ...) keeps what is set
''' for the drawing.</summary>
Public Class Font
    Private ReadOnly range As Range
    Friend FontName As String = "Arial", FontSize As Single = 10, FontBold, FontItalic, FontUnderline, FontStrikethrough As Boolean

    Friend Sub New(range As Range)
        Me.range = range
    End Sub

    Friend Sub New()
    End Sub

    Public WriteOnly Property Name As Object
        Set(value As Object)
            FontName = CStr(value)
            range?.ForEachCell(Sub(cell) cell.FontName = value)
        End Set
    End Property

    Public WriteOnly Property Size As Object
        Set(value As Object)
            FontSize = CSng(value)
            range?.ForEachCell(Sub(cell) cell.FontSize = value)
        End Set
    End Property

    Public WriteOnly Property Bold As Object
        Set(value As Object)
            FontBold = CBool(value)
            range?.ForEachCell(Sub(cell) cell.FontBold = value)
        End Set
    End Property

    Public WriteOnly Property Italic As Object
        Set(value As Object)
            FontItalic = CBool(value)
        End Set
    End Property

    Public WriteOnly Property Underline As Object
        Set(value As Object)
            FontUnderline = CBool(value)
        End Set
    End Property

    Public WriteOnly Property Strikethrough As Object
        Set(value As Object)
            FontStrikethrough = CBool(value)
        End Set
    End Property

    ''' <summary>Excel's style names, such as "Bold Italic", set bold and italic.</summary>
    Public WriteOnly Property FontStyle As Object
        Set(value As Object)
            FontBold = value.ToString().Contains("Bold")
            FontItalic = value.ToString().Contains("Italic")
        End Set
    End Property

    Friend Function ToDrawingFont() As Drawing.Font
        Return New Drawing.Font(FontName, FontSize, CType(If(FontBold, Drawing.FontStyle.Bold, 0) Or If(FontItalic, Drawing.FontStyle.Italic, 0) Or
                                If(FontUnderline, Drawing.FontStyle.Underline, 0) Or If(FontStrikethrough, Drawing.FontStyle.Strikeout, 0), Drawing.FontStyle))
    End Function
End Class

Public Class Borders
    Private ReadOnly range As Range

    Friend Sub New(range As Range)
        Me.range = range
    End Sub

    Default Public ReadOnly Property Item(Index As XlBordersIndex) As Border
        Get
            Return New Border(range, Index)
        End Get
    End Property
End Class

''' <summary>A side of a range's cells, or the border of a chart element (a legend), which keeps whether it is drawn.</summary>
Public Class Border
    Private ReadOnly range As Range, index As XlBordersIndex
    Friend Continuous As Boolean

    Friend Sub New(range As Range, index As XlBordersIndex)
        Me.range = range : Me.index = index
    End Sub

    Friend Sub New()
    End Sub

    Public WriteOnly Property LineStyle As Object
        Set(value As Object)
            Continuous = CInt(value) = XlLineStyle.xlContinuous
            If range IsNot Nothing Then ForEachSide(Sub(cell, side) cell.LineStyle(side) = value)
        End Set
    End Property

    Public WriteOnly Property Weight As Object
        Set(value As Object)
            ForEachSide(Sub(cell, side) cell.Weight(side) = value)
        End Set
    End Property

    ' The cell sides (0 left, 1 top, 2 bottom, 3 right) this border is drawn on: an edge of the range, or the
    ' lines between its cells.
    Private Sub ForEachSide(action As Action(Of Cell, Integer))
        With range
            For r = .Row1 To .Row2
                For c = .Col1 To .Col2
                    Dim side = -1
                    Select Case index
                        Case XlBordersIndex.xlEdgeLeft : If c = .Col1 Then side = 0
                        Case XlBordersIndex.xlEdgeTop : If r = .Row1 Then side = 1
                        Case XlBordersIndex.xlEdgeBottom : If r = .Row2 Then side = 2
                        Case XlBordersIndex.xlEdgeRight : If c = .Col2 Then side = 3
                        Case XlBordersIndex.xlInsideVertical : If c < .Col2 Then side = 3
                        Case XlBordersIndex.xlInsideHorizontal : If r < .Row2 Then side = 2
                    End Select
                    If side >= 0 Then action(.Sheet.GetCell(r, c), side)
                Next
            Next
        End With
    End Sub
End Class
