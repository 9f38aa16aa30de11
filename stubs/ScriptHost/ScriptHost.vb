' Stands in for the browser's VBScript host, which runs a page's startup script against the client
' controls it creates with CreateObject. Given a page URL, it fetches the page and, for each
' <script language=vbscript> block, runs the only lines the server controls write:
'   set p = CreateObject("Vbprinter.WebPrintClient")
'   p.Method "…", "…"   or   p.Method("…")   (string literals with "" for a quote, joined by & Chr(n) &)
'   msgbox "…"           (printed on standard output, as the text the browser would show)
' CreateObject makes the class of VBprinter whose name fits, and the call goes to it by late binding.
' Any other line stops the run with an error. Nothing more of VBScript.
Public Module ScriptHost

    ' One line of a script: v = CreateObject(arg) is Variable v, Method "CreateObject"; msgbox has no Variable.
    Public Class ScriptLine
        Public Variable As String
        Public Method As String
        Public Arguments As Object()
    End Class

    <STAThread>
    Sub Main(ByVal args() As String)
        If args.Length <> 1 Then
            Console.Error.WriteLine("用法: ScriptHost.exe 网页地址")
            Environment.Exit(2)
        End If
        Run(Read(Fetch(args(0))))
    End Sub

    Public Function Fetch(ByVal url As String) As String
        Using web As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
            Return web.DownloadString(url)
        End Using
    End Function

    ' The lines of every vbscript block of the page, in page order.
    Public Function Read(ByVal html As String) As List(Of ScriptLine)
        Dim lines As New List(Of ScriptLine)
        For Each block As Match In Regex.Matches(html, "<script\s+language\s*=\s*""?vbscript""?\s*>(.*?)</script>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            For Each row In block.Groups(1).Value.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                If row.Trim <> "" Then lines.Add(ReadLine(row.Trim))
            Next
        Next
        Return lines
    End Function

    Private Function ReadLine(ByVal text As String) As ScriptLine
        Dim m = Regex.Match(text, "^set\s+(\w+)\s*=\s*CreateObject\s*(\(.*\))$", RegexOptions.IgnoreCase)
        If m.Success Then Return New ScriptLine With {.Variable = m.Groups(1).Value, .Method = "CreateObject", .Arguments = ReadArguments(m.Groups(2).Value)}
        m = Regex.Match(text, "^msgbox\s+(.*)$", RegexOptions.IgnoreCase)
        If m.Success Then Return New ScriptLine With {.Method = "msgbox", .Arguments = ReadArguments(m.Groups(1).Value)}
        m = Regex.Match(text, "^(\w+)\.(\w+)\s*(.*)$")
        If m.Success Then Return New ScriptLine With {.Variable = m.Groups(1).Value, .Method = m.Groups(2).Value, .Arguments = ReadArguments(m.Groups(3).Value)}
        Throw New NotSupportedException("ScriptHost 不支持这一行 VBScript: " & text)
    End Function

    ' "a""b" & Chr(60) & "c", "d"  or the same inside one pair of parentheses: the strings a"b<c and d.
    Private Function ReadArguments(ByVal text As String) As Object()
        Dim m = Regex.Match(text, "^\((.*)\)$")
        If m.Success Then text = m.Groups(1).Value
        Dim args As New List(Of Object)
        If text.Trim = "" Then Return args.ToArray
        Dim value = "", wantsvalue = True
        For Each t As Match In Regex.Matches(text, "\s*(?:""((?:[^""]|"""")*)""|Chr\((\d+)\)|(&)|(,)|(\S+))", RegexOptions.IgnoreCase)
            If t.Groups(5).Success OrElse wantsvalue <> (t.Groups(1).Success Or t.Groups(2).Success) Then
                Throw New NotSupportedException("ScriptHost 不支持这些参数: " & text)
            End If
            If t.Groups(1).Success Then value &= t.Groups(1).Value.Replace("""""", """")
            If t.Groups(2).Success Then value &= Chr(CInt(t.Groups(2).Value))
            If t.Groups(4).Success Then
                args.Add(value)
                value = ""
            End If
            wantsvalue = Not wantsvalue
        Next
        If wantsvalue Then Throw New NotSupportedException("ScriptHost 不支持这些参数: " & text)
        args.Add(value)
        Return args.ToArray
    End Function

    Public Sub Run(ByVal lines As List(Of ScriptLine))
        Dim objects As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For Each line In lines
            Select Case line.Method.ToLower
                Case "createobject"
                    objects(line.Variable) = CreateObject(line.Arguments(0))
                Case "msgbox"
                    Console.WriteLine(line.Arguments(0))
                Case Else
                    CallByName(objects(line.Variable), line.Method, CallType.Method, line.Arguments)
            End Select
        Next
    End Sub
End Module
