' Stands in for the work of a browser engine of Mono's WinForms WebBrowser (the IWebBrowser members that
' WinForms reaches; WebBrowser.vb says how calls come here). It parses pages with HtmlAgilityPack and
' draws, runs and fetches nothing: it serves WebBrowser.DocumentText, ReadyState, IsBusy and Document.
Public Class Engine
    Private ReadOnly page As New Document

    ' Called from the WinForms control's constructor, before it listens to the load events: the blank
    ' page is there at once (DocumentText writes into it), and its load events come later through the
    ' control's own message queue, as a browser's do. The last of them makes ReadyState Complete and
    ' IsBusy False.
    Public Function Load(ByVal handle As IntPtr, ByVal width As Integer, ByVal height As Integer) As Boolean
        page.Load("")
        Windows.Forms.Control.FromHandle(handle).BeginInvoke(New Action(Of String)(AddressOf Loaded), "about:blank")
        Return True
    End Function

    Private Sub Loaded(ByVal uri As String)
        RaiseEvent LoadStarted(Me, New LoadStartedEventArgs(uri, ""))
        RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(uri))
        RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(uri))
    End Sub

    Public ReadOnly Property Document As IDocument
        Get
            Return page
        End Get
    End Property

    ' Nothing is drawn, so showing, sizing, focusing and closing the control change nothing here.
    Public Sub Activate()
    End Sub

    Public Sub Deactivate()
    End Sub

    Public Sub Resize(ByVal width As Integer, ByVal height As Integer)
    End Sub

    Public Sub FocusOut()
    End Sub

    Public Sub Shutdown()
    End Sub

    Public Event LoadStarted As LoadStartedEventHandler
    Public Event LoadCommited As LoadCommitedEventHandler
    Public Event LoadFinished As LoadFinishedEventHandler

    ' WinForms listens to these too; a page without script, links or a window of its own raises none.
    Public Event ProgressChanged As ProgressChangedEventHandler
    Public Event StatusChanged As StatusChangedEventHandler
    Public Event SecurityChanged As SecurityChangedEventHandler
    Public Event ContextMenuShown As ContextMenuEventHandler
    Public Event Alert As AlertEventHandler
    Public Event Focus As EventHandler
    Public Event MouseClick As NodeEventHandler

    ' IWebBrowser.CreateNewWindow, an event VB cannot declare (see WebBrowser.vb); no window is ever opened.
    Public Sub add_CreateNewWindow(ByVal handler As CreateNewWindowEventHandler)
    End Sub

    Public Sub remove_CreateNewWindow(ByVal handler As CreateNewWindowEventHandler)
    End Sub
End Class
