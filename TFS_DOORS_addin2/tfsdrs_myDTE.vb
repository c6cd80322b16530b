Imports EnvDTE
Imports EnvDTE80

''' <summary>
''' The log's late-bound sink (tfsdrs_Log calls outLog): writes each message to the IDE's Output
''' window, in a pane of its own.
''' </summary>
Public Class tfsdrs_myDTE
    Private Const PANE_NAME As String = "DOORS TFS v2"
    Private _pane As OutputWindowPane = Nothing

    Public Sub New(ByVal applicationObject As DTE2)
        Dim panes As OutputWindowPanes = applicationObject.ToolWindows.OutputWindow.OutputWindowPanes
        ' A later run of the command writes on in the pane an earlier run made.
        For Each p As OutputWindowPane In panes
            If p.Name = PANE_NAME Then _pane = p
        Next
        If _pane Is Nothing Then _pane = panes.Add(PANE_NAME)
    End Sub

    Public Sub outLog(ByVal msg As String)
        _pane.OutputString(msg)
    End Sub
End Class
