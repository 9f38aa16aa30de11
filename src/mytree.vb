''' <summary>
''' 多层表头：TreeView的叶节点按树中的顺序对应DataGridView的各列，层从1开始数。表头单元格(col, level)是第col列的叶节点
''' 在第level层的祖先(或叶节点本身)，它合并的列数和层数由GetCellWidthCols、GetCellHeightLevels给出；合并只算可见列，
''' 按显示顺序从它的第一个可见列开始，被别的单元格合并掉的位置两者都为0。
''' </summary>
Public Class mytree
    Private mydgv As DataGridView
    ''' <summary>
    ''' Leaves in depth-first tree order; index i is taken as column i of mydgv.Columns, not as a
    ''' display position.
    ''' </summary>
    Private leaves As New List(Of TreeNode)
    ''' <summary>
    ''' One more than the largest TreeNode.Level seen, so a tree whose deepest node has Level 2
    ''' gives 3.
    ''' </summary>
    Private levels As Integer

    Public Sub New(ByVal columnheadertree As TreeView, ByVal dgv As DataGridView)
        mydgv = dgv
        ' Leaves and levels are collected only here, so later edits to the TreeView are not seen
        ' by this object.
        AddLeaves(columnheadertree.Nodes)
    End Sub

    Private Sub AddLeaves(ByVal nodes As TreeNodeCollection)
        For Each node As TreeNode In nodes
            levels = Math.Max(levels, node.Level + 1)
            If node.Nodes.Count = 0 Then leaves.Add(node) Else AddLeaves(node.Nodes)
        Next
    End Sub

    ''' <summary>树的层数</summary>
    Public Function GetLeves() As Integer
        Return levels
    End Function

    ''' <summary>叶节点数，即表头对应的列数</summary>
    Public Function GetColumns() As Integer
        Return leaves.Count
    End Function

    '第col列在第level层的节点，叶节点在更上层时为Nothing
    Private Function GetNode(ByVal col As Integer, ByVal level As Integer) As TreeNode
        ' The 1-based level is compared with the 0-based TreeNode.Level: a leaf at Level 2 asked
        ' for level 1 climbs twice to its root.
        Dim node As TreeNode = leaves(col)
        If node.Level < level - 1 Then Return Nothing
        Do While node.Level > level - 1
            node = node.Parent
        Loop
        Return node
    End Function

    '节点下的可见列，按显示顺序
    Private Function GetVisibleColumns(ByVal node As TreeNode) As List(Of Integer)
        ' Example: if leaves 2 and 3 share the node and column 3 has the smaller DisplayIndex, the
        ' result is {3, 2}; a hidden column is left out.
        Return Enumerable.Range(0, leaves.Count).Where(Function(i) mydgv.Columns(i).Visible AndAlso GetNode(i, node.Level + 1) Is node) _
            .OrderBy(Function(i) mydgv.Columns(i).DisplayIndex).ToList()
    End Function

    '从第col列开始的表头单元格在第level层的节点；col不是该节点的第一个可见列时为Nothing
    Private Function GetCellNode(ByVal col As Integer, ByVal level As Integer) As TreeNode
        Dim node As TreeNode = GetNode(col, level)
        If node Is Nothing Then Return Nothing
        Dim cols As List(Of Integer) = GetVisibleColumns(node)
        ' Only the first visible column in display order owns the cell; the node's other columns,
        ' and a node with no visible column, give Nothing and so 0 in the callers.
        If cols.Count = 0 OrElse cols(0) <> col Then Return Nothing
        Return node
    End Function

    Public Function GetNodeText(ByVal col As Integer, ByVal level As Integer) As String
        Dim node As TreeNode = GetNode(col, level)
        If node Is Nothing Then Return ""
        Return node.Text
    End Function

    ''' <summary>单元格合并的层数：父节点为1，叶节点合并到最底层</summary>
    Public Function GetCellHeightLevels(ByVal col As Integer, ByVal level As Integer) As Integer
        Dim node As TreeNode = GetCellNode(col, level)
        If node Is Nothing Then Return 0
        If node.Nodes.Count > 0 Then Return 1
        ' A leaf above the bottom stretches down: with 3 levels, a leaf at level 2 spans 3 - 2 + 1
        ' = 2 levels.
        Return levels - level + 1
    End Function

    ''' <summary>单元格合并的列数：节点下可见列的个数</summary>
    Public Function GetCellWidthCols(ByVal col As Integer, ByVal level As Integer) As Integer
        Dim node As TreeNode = GetCellNode(col, level)
        If node Is Nothing Then Return 0
        Return GetVisibleColumns(node).Count
    End Function

    ''' <summary>把各列的标题设为对应叶节点的文本</summary>
    Public Sub SetDVGHeaderText()
        ' Math.Min leaves surplus grid columns, or surplus leaves, untouched.
        For i As Integer = 0 To Math.Min(leaves.Count, mydgv.ColumnCount) - 1
            mydgv.Columns(i).HeaderText = leaves(i).Text
        Next
    End Sub
End Class
