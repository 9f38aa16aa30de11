' Mono's MsgBox and ShowDialog block a test under xvfb. A WinForms timer, ticking inside whatever modal loop runs,
' closes message boxes (noting their text) and hands each step in turn the first visible form of its type. A step may
' open a modal loop itself; the next step then runs inside that loop. After a failed step or 30 s every open form is
' closed, so that a broken job fails its test instead of hanging it.
Friend Class ModalDriver
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly steps As New Queue(Of KeyValuePair(Of Type, Action(Of Form)))
    Private WithEvents ticker As New Timer With {.Interval = 100}
    Private ticks As Integer
    Private failure As Exception

    Public Function [Step](Of T As Form)(ByVal action As Action(Of T)) As ModalDriver
        steps.Enqueue(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) action(CType(f, T))))
        Return Me
    End Function

    Public Sub Run(ByVal job As Action)
        ticker.Start()
        Try
            job()
        Finally
            ticker.Stop()
        End Try
        If failure IsNot Nothing Then Throw New Exception("the job failed", failure)
        Assert.Empty(steps)
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ticker.Tick
        ticks += 1
        For Each box In Application.OpenForms.OfType(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            Messages.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
            box.Close()
        Next
        If ticks > 300 AndAlso failure Is Nothing Then failure = New TimeoutException("the job did not end")
        If failure IsNot Nothing Then
            For Each f In Application.OpenForms.OfType(Of Form).Where(Function(x) x.Visible).ToList()
                f.Enabled = True
                f.Close()
            Next
            Return
        End If
        If steps.Count = 0 Then Return
        Dim form = Application.OpenForms.OfType(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso steps.Peek().Key.IsInstanceOfType(f))
        If form Is Nothing Then Return
        ' Run from a timer of its own, not inside this tick: Mono starts no tick of a timer while one runs, and a step
        ' may open a modal loop. (Control.BeginInvoke would run it in another call context, where My.Forms is new.)
        Dim action = steps.Dequeue().Value, once As New Timer With {.Interval = 1}
        AddHandler once.Tick, Sub()
                                  once.Stop()
                                  Try
                                      action(form)
                                  Catch ex As Exception
                                      failure = ex
                                  End Try
                              End Sub
        once.Start()
    End Sub

    ' A small pay grid: 姓名, 部门, 金额.
    Public Shared Function PayGrid(ParamArray names() As String) As DataGridView
        Dim grid As New DataGridView With {.AllowUserToAddRows = False}
        For Each n In If(names.Length > 0, names, {"姓名", "部门", "金额"})
            grid.Columns.Add(n, n)
        Next
        grid.Rows.Add("张三", "财务部", 300)
        grid.Rows.Add("李四", "技术部", 500)
        grid.Rows.Add("王五", "财务部", 400)
        Return grid
    End Function

    Public Shared Function DataFile(ByVal name As String) As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
    End Function
End Class
