' Draws multi-row column headers for a DataGridView from a TreeView. Each leaf node, taken in
' depth-first order, stands for the grid column at the same index, and each branch node becomes a
' band spanning the widths of its leaves. When a header cell is painted, OnCellPainting measures
' the tree once (its depth and its leaf list). PaintUnitHeader then draws the leaf's band and
' climbs to the parent while the current node is the leftmost visible or on-screen child, so each
' parent band is drawn from its first column. The depth and band height are shared state,
' recomputed when the tree or the header height changes. A width change or a leftward scroll
' forces a full repaint.
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
<Description("多表头(复杂表头)的DataGridView控件") _
, ToolboxBitmap("H:\自编程序\VB2008\VB2008打印控件\VB打印控件\TABLE.ICO")> _
Public Class MulHeaderDataGridView
    Inherits DataGridView
#Region "公共属性"
    ''' <summary>
    ''' Tree whose leaves map to columns by index; while it is Nothing the grid paints ordinary
    ''' headers.
    ''' </summary>
    Private _ColHeaderTreeView As TreeView
    <Description("用于设置多维列标题的树结构")> _
    Public Property ColHeaderTreeView() As TreeView
        Get
            Return _ColHeaderTreeView
        End Get
        Set(ByVal value As TreeView)
            _ColHeaderTreeView = value
            ' A new tree is measured again on the next header paint.
            iNodeLevels = 0
            ' EnableResizing keeps the header height under user or code control instead of
            ' auto-sizing, since that height is split evenly among the tree levels.
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
        End Set
    End Property


    ''' <summary>
    ''' Depth of the tree (deepest Level + 1); zero means not yet measured, and 1 makes
    ''' OnCellPainting fall back to default headers.
    ''' </summary>
    Private iNodeLevels As Integer = 0
    ''' <summary>
    ''' Height of one header band: ColumnHeadersHeight divided by the depth, e.g. 60 / 3 = 20.
    ''' </summary>
    Private iCellHeight As Integer
    ''' <summary>
    ''' Leaf nodes in depth-first order; entry i is drawn for Columns(i), so the count must equal
    ''' the column count.
    ''' </summary>
    Private ColLists As IList(Of TreeNode) = New List(Of TreeNode)
  
#End Region

#Region "计算树的层次"

    ''' <summary>
    ''' Walks the tree recursively, raising iNodeLevels to the deepest Level + 1 seen and appending
    ''' each leaf to ColLists in visiting order. Results of the recursive calls are dropped because
    ''' the field already holds the maximum. It returns the field's current value, so an empty
    ''' collection yields whatever the field held before, which is zero after myNodeLevels resets
    ''' it.
    ''' </summary>
    Private Function myGetNodeLevels(ByVal tnc As TreeNodeCollection) As Integer
        If tnc Is Nothing Then
            Return 0
        End If
        For Each ttt As TreeNode In tnc
            If (ttt.Level + 1) > iNodeLevels Then
                iNodeLevels = ttt.Level + 1
            End If
            If ttt.Nodes.Count > 0 Then
                myGetNodeLevels(ttt.Nodes)
            Else
                ColLists.Add(ttt)
            End If
        Next
        Return iNodeLevels
    End Function
    ''' <summary>
    ''' Re-measures from scratch: clears the leaf list and depth, re-arms the one-time error
    ''' message, then derives the band height. It reads _ColHeaderTreeView.Nodes directly, so the
    ''' tree must be set; the callers here check that first.
    ''' </summary>
    Public Sub myNodeLevels()
        hasshowerror = False
        iNodeLevels = 0
        ColLists.Clear()
        Dim levels As Integer = 0
        levels = myGetNodeLevels(_ColHeaderTreeView.Nodes)


        ' With an empty tree iCellHeight is left unchanged and iNodeLevels stays 0, so the next
        ' header paint measures again.
        If levels = 0 Then
            Exit Sub
        End If
        ' The division yields a Double that is converted back to Integer by rounding: 50 / 3 gives
        ' 17, so three bands take 51 px of a 50 px header.
        iCellHeight = ColumnHeadersHeight / levels
    End Sub
#End Region

#Region "获取单元格头部宽度"

    ''' <summary>
    ''' Zero offset used as the loop start and subtracted from band sizes; at zero it changes
    ''' nothing.
    ''' </summary>
    Private Const HH As Integer = 0

    ''' <summary>
    ''' Width of a band: for a leaf, its column's width when Visible, else 0; for a branch, the
    ''' recursive sum over its children. Example: a branch over a leaf of width 80 and a hidden leaf
    ''' of width 50 gives 80. A leaf missing from ColLists yields index -1, and Columns(-1) throws,
    ''' which OnCellPainting catches.
    ''' </summary>
    Private Function GetUnitHeaderWidth(ByVal node As TreeNode) As Integer
        Dim uw As Integer = 0
        If node.Nodes Is Nothing Then
            If Me.Columns(GetColumnListNodeIndex(node)).Visible Then
                Return Me.Columns(GetColumnListNodeIndex(node)).Width
            Else
                Return 0
            End If
        End If
        If node.Nodes.Count = 0 Then
            If Me.Columns(GetColumnListNodeIndex(node)).Visible Then
                Return Me.Columns(GetColumnListNodeIndex(node)).Width
            Else
                Return 0
            End If
        End If
        For i As Integer = HH To node.Nodes.Count - 1
            uw += GetUnitHeaderWidth(node.Nodes(i))
        Next
        Return uw
    End Function

    ''' <summary>
    ''' Same sum, but it counts only columns whose Displayed is true, so a band drawn after
    ''' horizontal scrolling spans just the on-screen part of its leaves.
    ''' </summary>
    Private Function GetUnitHeaderWidth2(ByVal node As TreeNode) As Integer
        Dim uw As Integer = 0
        If node.Nodes Is Nothing Then
            If Me.Columns(GetColumnListNodeIndex(node)).Displayed Then
                Return Me.Columns(GetColumnListNodeIndex(node)).Width
            Else
                Return 0
            End If
        End If
        If node.Nodes.Count = 0 Then
            If Me.Columns(GetColumnListNodeIndex(node)).Displayed Then
                Return Me.Columns(GetColumnListNodeIndex(node)).Width
            Else
                Return 0
            End If
        End If
        For i As Integer = HH To node.Nodes.Count - 1
            uw += GetUnitHeaderWidth2(node.Nodes(i))
        Next
        Return uw
    End Function

    ''' <summary>
    ''' Linear search by Equals; the position doubles as the column index. Returns -1 for Nothing
    ''' and for any branch node, which callers use to tell branches from leaves.
    ''' </summary>
    Private Function GetColumnListNodeIndex(ByVal node As TreeNode) As Integer
        If node Is Nothing Then Return -1
        For i As Integer = HH To ColLists.Count - 1
            If (ColLists(i).Equals(node)) Then Return i
        Next
        Return -1
    End Function
#End Region

#Region "绘制方法"

#Region "绘制单元格头部"
    ''' <summary>
    ''' Draws one band for node starting at the current cell's left edge, then recurses to the
    ''' parent. level counts the remaining steps and ends the climb at 0. isusedisplayed picks the
    ''' Displayed-based width, and once a climb switches to it, every higher band uses it too.
    ''' </summary>
    Public Sub PaintUnitHeader(ByVal node As TreeNode, ByVal e As DataGridViewCellPaintingEventArgs, ByVal level As Integer, Optional ByVal isusedisplayed As Boolean = False)
        If level = 0 Then Exit Sub
        Dim nodeBrush, backC As SolidBrush
        nodeBrush = New SolidBrush(Me.GridColor)
        backC = New SolidBrush(e.CellStyle.BackColor)
        Dim gridPen As Pen = New Pen(nodeBrush)
        Dim sr As StringFormat = New StringFormat(StringFormat.GenericTypographic)
        sr.Alignment = StringAlignment.Center
        ' Clearing NoWrap lets long captions wrap inside the band.
        sr.FormatFlags = sr.FormatFlags And Not StringFormatFlags.NoWrap
        sr.LineAlignment = StringAlignment.Center
        Dim scRect As RectangleF
        Dim width As Integer
        If isusedisplayed Then
            width = GetUnitHeaderWidth2(node)
        Else
            width = GetUnitHeaderWidth(node)
        End If

        ' A leaf reaches from its own row down to the header bottom. For example, a Level 1 leaf
        ' in a 3-level tree with iCellHeight 20 starts 20 px down and is 40 px tall. A branch
        ' takes one band.
        If node.Nodes.Count = 0 Then
            scRect = New Rectangle(e.CellBounds.Left, e.CellBounds.Top + node.Level * iCellHeight, width - HH, iCellHeight * (iNodeLevels - node.Level) - HH)
        Else
            scRect = New Rectangle(e.CellBounds.Left, e.CellBounds.Top + node.Level * iCellHeight, width - HH, iCellHeight - HH)
        End If
        e.Graphics.FillRectangle(backC, scRect)
        ' Leaf borders are drawn one pixel shorter so the bottom line stays inside the header
        ' height.
        If node.Nodes.Count <= 0 Then
            e.Graphics.DrawRectangle(gridPen, CInt(scRect.X), CInt(scRect.Y), CInt(scRect.Width), CInt(scRect.Height - 1))
        Else
            e.Graphics.DrawRectangle(gridPen, CInt(scRect.X), CInt(scRect.Y), CInt(scRect.Width), CInt(scRect.Height))
        End If
        Using foreBrush As New SolidBrush(e.CellStyle.ForeColor)
            e.Graphics.DrawString(node.Text, e.CellStyle.Font, foreBrush, scRect, sr)
        End Using
        ' The GDI objects are disposed before the recursive call, so each level releases its own.
        nodeBrush.Dispose()
        backC.Dispose()
        gridPen.Dispose()
        sr.Dispose()
        ' Only the sibling whose leftmost visible leaf comes first in DisplayIndex order paints
        ' the parent band, so a parent spanning several columns is drawn from its leftmost column.
        ' For a top-level node GetFirstNode returns Nothing and the climb ends.
        Dim firstnode As TreeNode = GetFirstNode(node)

        If firstnode Is Nothing Then Exit Sub
        If firstnode.Equals(node) Then
            PaintUnitHeader(node.Parent, e, level - 1, isusedisplayed)
        Else
            ' If an earlier sibling is visible but scrolled off screen, the first on-screen
            ' sibling paints the parent instead, with widths limited to displayed columns.
            firstnode = GetFirstDisplayNode(node)
            If firstnode Is Nothing Then Exit Sub
            If firstnode.Equals(node) Then
                PaintUnitHeader(node.Parent, e, level - 1, True)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns the sibling of tt (tt included) whose first visible leaf has the smallest
    ''' DisplayIndex. It returns Nothing for a top-level node, when no sibling has a visible leaf,
    ''' or on any exception. Example: siblings A1 (DisplayIndex 0) and A2 (DisplayIndex 1) give A1
    ''' for either.
    ''' </summary>
    Private Function GetFirstNode(ByVal tt As TreeNode) As TreeNode
        If tt Is Nothing Then Return Nothing
        If tt.Parent Is Nothing Then Return Nothing
        Dim ind As Integer
        Dim firstNode As TreeNode
     
        ' Walks PrevNode back to the first sibling so the scan covers the whole sibling list.
        Dim myprev As TreeNode = tt.PrevNode
        If myprev Is Nothing Then
            firstNode = tt
        Else
            Do While Not (myprev Is Nothing)
                firstNode = myprev
                myprev = myprev.PrevNode
            Loop
        End If
        If firstNode Is Nothing Then Return Nothing
        ' Large starting value so the first visible column found always sets the minimum.
        Dim mindisplayindex As Integer = 100000

        ' When the first sibling is a branch, each sibling is represented by its leftmost visible
        ' leaf, or by itself if it is a leaf.
        If (firstNode.Nodes.Count > 0) Then
            Dim tempnode As TreeNode = Nothing
            Dim firstNodeCurrent As TreeNode = Nothing
            While Not (firstNode Is Nothing)
                If firstNode.Nodes.Count > 0 Then
                    tempnode = GetFirstNodeLast(firstNode.FirstNode)
                Else
                    tempnode = firstNode
                End If
                ind = GetColumnListNodeIndex(tempnode)
                If ind >= 0 Then
                    If Me.Columns(ind).Visible AndAlso Me.Columns(ind).DisplayIndex < mindisplayindex Then
                        mindisplayindex = Me.Columns(ind).DisplayIndex
                        firstNodeCurrent = firstNode
                    End If
                End If
                firstNode = firstNode.NextNode
            End While
            Return firstNodeCurrent
        End If
        ' When the first sibling is a leaf, leaves are looked up directly and branches fall back
        ' to their leftmost visible leaf. The sibling itself, not the leaf, is returned.
        tt = firstNode
        mindisplayindex = 100000
        Dim currentnode As TreeNode = Nothing
        Dim leafNode As TreeNode = Nothing
        Try
            While Not (tt Is Nothing)
                ind = GetColumnListNodeIndex(tt)
                If ind < 0 Then
                    leafNode = GetFirstNodeLast(tt.FirstNode)
                    ind = GetColumnListNodeIndex(leafNode)
                End If
                If ind >= 0 Then
                    If Me.Columns(ind).Visible AndAlso Me.Columns(ind).DisplayIndex < mindisplayindex Then
                        mindisplayindex = Me.Columns(ind).DisplayIndex
                        currentnode = tt
                    End If
                End If
                tt = tt.NextNode
            End While
        Catch ex As Exception
            Return Nothing
        End Try
        Return currentnode
    End Function

    ''' <summary>
    ''' Same selection as GetFirstNode but judged by Displayed, so after horizontal scrolling it
    ''' names the first sibling actually on screen. tt is used without a null check; PaintUnitHeader
    ''' always passes a real node.
    ''' </summary>
    Private Function GetFirstDisplayNode(ByVal tt As TreeNode) As TreeNode
        If tt.Parent Is Nothing Then Return Nothing
        Dim ind As Integer
        Dim firstNode As TreeNode
        Dim myprev As TreeNode = tt.PrevNode
        If myprev Is Nothing Then
            firstNode = tt
        Else
            Do While Not (myprev Is Nothing)
                firstNode = myprev
                myprev = myprev.PrevNode
            Loop
        End If
        If firstNode Is Nothing Then Return Nothing
        Dim mindisplayindex As Integer = 100000

        If (firstNode.Nodes.Count > 0) Then
            Dim tempnode As TreeNode = Nothing
            Dim firstNodeCurrent As TreeNode = Nothing
            While Not (firstNode Is Nothing)
                If firstNode.Nodes.Count > 0 Then
                    tempnode = GetFirstDisplayNodeLast(firstNode.FirstNode)
                Else
                    tempnode = firstNode
                End If
                ind = GetColumnListNodeIndex(tempnode)
                If ind >= 0 Then
                    If Me.Columns(ind).Displayed AndAlso Me.Columns(ind).DisplayIndex < mindisplayindex Then
                        mindisplayindex = Me.Columns(ind).DisplayIndex
                        firstNodeCurrent = firstNode
                    End If
                End If
                firstNode = firstNode.NextNode
            End While
            Return firstNodeCurrent
        End If
        tt = firstNode
        mindisplayindex = 100000
        Dim currentnode As TreeNode = Nothing
        Dim leafNode As TreeNode = Nothing
        Try
            While Not (tt Is Nothing)
                ind = GetColumnListNodeIndex(tt)
                If ind < 0 Then
                    leafNode = GetFirstDisplayNodeLast(tt.FirstNode)
                    ind = GetColumnListNodeIndex(leafNode)
                End If
                If ind >= 0 Then
                    If Me.Columns(ind).Displayed AndAlso Me.Columns(ind).DisplayIndex < mindisplayindex Then
                        mindisplayindex = Me.Columns(ind).DisplayIndex
                        currentnode = tt
                    End If
                End If
                tt = tt.NextNode
            End While
        Catch ex As Exception
            Return Nothing
        End Try
        Return currentnode
    End Function
#End Region

    ''' <summary>
    ''' Limits the warning box to one showing until myNodeLevels re-arms it, since painting repeats
    ''' for every header cell.
    ''' </summary>
    Private hasshowerror As Boolean = False

    ''' <summary>
    ''' Takes over painting only for column header cells when a multi-level tree is set. Row header
    ''' cells, single-level trees and top-level leaves use default painting. Setting e.Handled keeps
    ''' the base drawing from covering the custom bands.
    ''' </summary>
    Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
        Try
            If (e.ColumnIndex < 0) Then
                MyBase.OnCellPainting(e)
                Return
            End If
            ' A depth of 1 means every leaf is a top-level node, so nothing spans columns.
            If Me.iNodeLevels = 1 Then
                MyBase.OnCellPainting(e)
                Return
            End If
            If e.RowIndex = -1 Then

                If Not Me._ColHeaderTreeView Is Nothing Then
                    ' Measures lazily on the first header paint after the tree or its measurements
                    ' were reset.
                    If Me.iNodeLevels = 0 Then
                        Me.myNodeLevels()
                    End If
                    ' Leaves are matched to columns by index, so the counts must agree. Otherwise
                    ' a one-time message is shown and default headers are painted.
                    If Me.ColLists.Count <> Me.Columns.Count Then
                        If Not hasshowerror Then
                            hasshowerror = True
                            MsgBox("无法正确绘制 " & Me.Name & " 由TreeView表示的自定义表头，原因是您提供的用于绘制自定义表头的TreeView的叶节点个数[" & ColLists.Count & "]与表格的列数[" & ColumnCount & "]不相等" & vbCrLf & vbCrLf & "说明：程序在绘制自定义表头时，TreeView的每个叶子节点对应到具体的表格的列，因此用于绘制自定义表头的TreeView的叶子节点个数必须与表格的列数相等，否则无法正确绘制", MsgBoxStyle.OkOnly, "提示信息")
                        End If
                        MyBase.OnCellPainting(e)
                        Return
                    End If
                    ' The column index selects the leaf; reordering columns by DisplayIndex does
                    ' not change this mapping.
                    Dim node As TreeNode = ColLists(e.ColumnIndex)
                    ' A top-level leaf covers the full header height on its own, which the default
                    ' header already does.
                    If node.Level = 0 Then
                        If node.Nodes.Count <= 0 Then
                            MyBase.OnCellPainting(e)
                            Exit Sub
                        End If
                        Me.PaintUnitHeader(node, e, Me.iNodeLevels)
                        e.Handled = True
                    Else
                        Me.PaintUnitHeader(node, e, Me.iNodeLevels)
                        e.Handled = True
                    End If
                Else
                    MyBase.OnCellPainting(e)
                End If


            End If
        Catch ex As Exception
            ' Any painting error shows a single message; a leaf-count mismatch gets the specific
            ' explanation.
            If Not hasshowerror Then
                If Not Me._ColHeaderTreeView Is Nothing Then
                    hasshowerror = True

                    If Me.ColLists.Count <> Me.Columns.Count Then
                        MsgBox("绘制表头时出错，原因是您提供的用于绘制自定义表头的TreeView的叶节点个数[" & ColLists.Count & "]与表格的列数[" & ColumnCount & "]不相等" & vbCrLf & vbCrLf & "说明：程序在绘制自定义表头时，TreeView的每个叶子节点对应到具体的表格的列，因此用于绘制自定义表头的TreeView的叶子节点个数必须与表格的列数相等，否则无法正确绘制", MsgBoxStyle.OkOnly, "错误")
                    Else
                        MsgBox("绘制表头时出错，错误信息为：" & ex.Message, MsgBoxStyle.OkOnly, "错误")
                    End If
                Else
                    MsgBox("绘制表头时出错，错误信息为：" & ex.Message, MsgBoxStyle.OkOnly, "错误")
                End If

            End If
        End Try
    End Sub
#End Region

 
    ''' <summary>
    ''' Recomputes depth and band height whenever the header height changes; failures are swallowed
    ''' so the base handler still runs.
    ''' </summary>
    Protected Overrides Sub OnColumnHeadersHeightChanged(ByVal e As System.EventArgs)
        If _ColHeaderTreeView Is Nothing Then
            MyBase.OnColumnHeadersHeightChanged(e)
            Exit Sub
        End If

        Try
            Me.myNodeLevels()

        Catch ex As Exception

        End Try
        MyBase.OnColumnHeadersHeightChanged(e)
    End Sub


    ''' <summary>
    ''' Changing one column's width shifts every band to its right, so the whole control is
    ''' repainted.
    ''' </summary>
    Protected Overrides Sub OnColumnWidthChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        If _ColHeaderTreeView Is Nothing Then
            MyBase.OnColumnWidthChanged(e)
            Exit Sub
        End If
        MyBase.OnColumnWidthChanged(e)
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Only a leftward horizontal scroll forces a full repaint; rightward and vertical scrolling
    ''' keep the default invalidation.
    ''' </summary>
    Protected Overrides Sub OnScroll(ByVal e As ScrollEventArgs)
        If _ColHeaderTreeView Is Nothing Then
            MyBase.OnScroll(e)
            Exit Sub
        End If
        MyBase.OnScroll(e)
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
            If (e.NewValue < e.OldValue) Then
                Me.Refresh()
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the leaf, among the subtrees of tt and its siblings, whose column is Displayed and
    ''' has the smallest DisplayIndex. Unlike GetFirstDisplayNode it yields the leaf itself, which
    ''' callers pass to GetColumnListNodeIndex. A top-level node is returned unchanged, and Nothing
    ''' comes back when no leaf is displayed or on error.
    ''' </summary>
    Private Function GetFirstDisplayNodeLast(ByVal tt As TreeNode) As TreeNode
        If tt Is Nothing Then Return Nothing
        If tt.Parent Is Nothing Then Return tt
        Dim ind As Integer
        Dim firstNode As TreeNode
        Dim myprev As TreeNode = tt.PrevNode
        If myprev Is Nothing Then
            firstNode = tt
        Else
            Do While Not (myprev Is Nothing)
                firstNode = myprev
                myprev = myprev.PrevNode
            Loop
        End If
        If firstNode Is Nothing Then Return Nothing
        Dim mindisplayindex As Integer = 100000

        ' Recurses into each branch sibling's children to find its best leaf, then keeps the leaf
        ' with the lowest DisplayIndex.
        If (firstNode.Nodes.Count > 0) Then
            Dim tempnode As TreeNode = Nothing
            Dim firstNodeCurrentinloop As TreeNode = Nothing
            While Not (firstNode Is Nothing)
                If firstNode.Nodes.Count > 0 Then
                    tempnode = GetFirstDisplayNodeLast(firstNode.FirstNode)
                Else
                    tempnode = firstNode
                End If
                ind = GetColumnListNodeIndex(tempnode)
                If ind >= 0 Then
                    If Me.Columns(ind).Displayed AndAlso Me.Columns(ind).DisplayIndex < mindisplayindex Then
                        mindisplayindex = Me.Columns(ind).DisplayIndex
                        firstNodeCurrentinloop = tempnode
                    End If
                End If
                firstNode = firstNode.NextNode
            End While
            Return firstNodeCurrentinloop
        End If
        tt = firstNode
        mindisplayindex = 100000
        Dim currentnode As TreeNode = Nothing
        Dim leafNode As TreeNode = Nothing
        ' c tracks the leaf behind the current sibling so that the leaf, not the branch, is stored
        ' as the result.
        Dim c As TreeNode = Nothing
        Try
            While Not (tt Is Nothing)
                c = tt
                ind = GetColumnListNodeIndex(tt)
                If ind < 0 Then
                    leafNode = GetFirstDisplayNodeLast(tt.FirstNode)
                    ind = GetColumnListNodeIndex(leafNode)
                    c = leafNode
                End If
                If ind >= 0 Then
                    If Me.Columns(ind).Displayed AndAlso Me.Columns(ind).DisplayIndex < mindisplayindex Then
                        mindisplayindex = Me.Columns(ind).DisplayIndex
                        currentnode = c
                    End If
                End If
                tt = tt.NextNode
            End While
        Catch ex As Exception
            Return Nothing
        End Try
        Return currentnode
    End Function

    ''' <summary>
    ''' Visible-based counterpart of GetFirstDisplayNodeLast, used by GetFirstNode. Example:
    ''' children X on a column with DisplayIndex 5 and Y on one with DisplayIndex 2 give Y, so
    ''' reordered columns still pick the leftmost leaf.
    ''' </summary>
    Private Function GetFirstNodeLast(ByVal tt As TreeNode) As TreeNode
        If tt Is Nothing Then Return Nothing
        If tt.Parent Is Nothing Then Return tt
        Dim ind As Integer
        Dim firstNode As TreeNode
        Dim myprev As TreeNode = tt.PrevNode
        If myprev Is Nothing Then
            firstNode = tt
        Else
            Do While Not (myprev Is Nothing)
                firstNode = myprev
                myprev = myprev.PrevNode
            Loop
        End If
        If firstNode Is Nothing Then Return Nothing
        Dim mindisplayindex As Integer = 100000
        If (firstNode.Nodes.Count > 0) Then
            Dim tempnode As TreeNode = Nothing
            Dim firstNodeCurrentinloop As TreeNode = Nothing
            While Not (firstNode Is Nothing)
                If firstNode.Nodes.Count > 0 Then
                    tempnode = GetFirstNodeLast(firstNode.FirstNode)
                Else
                    tempnode = firstNode
                End If
                ind = GetColumnListNodeIndex(tempnode)
                If ind >= 0 Then
                    If Me.Columns(ind).Visible AndAlso Me.Columns(ind).DisplayIndex < mindisplayindex Then
                        mindisplayindex = Me.Columns(ind).DisplayIndex
                        firstNodeCurrentinloop = tempnode
                    End If
                End If
                firstNode = firstNode.NextNode
            End While
            Return firstNodeCurrentinloop
        End If
        tt = firstNode
        mindisplayindex = 100000
        Dim currentnode As TreeNode = Nothing
        Dim leafNode As TreeNode = Nothing
        Dim c As TreeNode = Nothing
        Try
            While Not (tt Is Nothing)
                c = tt
                ind = GetColumnListNodeIndex(tt)
                If ind < 0 Then
                    leafNode = GetFirstNodeLast(tt.FirstNode)
                    ind = GetColumnListNodeIndex(leafNode)
                    c = leafNode
                End If
                If ind >= 0 Then
                    If Me.Columns(ind).Visible AndAlso Me.Columns(ind).DisplayIndex < mindisplayindex Then
                        mindisplayindex = Me.Columns(ind).DisplayIndex
                        currentnode = c
                    End If
                End If
                tt = tt.NextNode
            End While
        Catch ex As Exception
            Return Nothing
        End Try
        Return currentnode
    End Function
   
 
End Class
