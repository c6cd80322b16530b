Imports System.Reflection
Imports DoorsStandIn
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports VisualStudioStandIn

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The hosts' part for a test: fresh sample data, a document service, registered controls.</summary>
Public Class Host
    Public ReadOnly Store As WorkItemStore
    Public ReadOnly Service As DocumentService
    Public ReadOnly Doors As DoorsState

    ''' <summary>Closes the windows still open when the test domain unloads, before Mono finalizes them.</summary>
    Shared Sub New()
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub(s, e)
                                                             For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                                                 f.Close()
                                                             Next
                                                         End Sub
    End Sub

    Public Sub New()
        Dim data As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")
        Store = WorkItemStore.Load(IO.Path.Combine(data, "tfs.xml"))
        Doors = DoorsState.Load(IO.Path.Combine(data, "doors.xml"))
        Service = New DocumentService(Store)
        For Each w In WorkItemWindow.OpenWindows.ToList
            w.Close()
        Next
        WorkItemWindow.RegisteredControls.Clear()
        WorkItemWindow.RegisteredControls.Add(New KeyValuePair(Of String, Type)("", GetType(TFS_DOORS_WitHeaderControl.tfsdrs_WitHeaderControl)))
        WorkItemWindow.RegisteredControls.Add(New KeyValuePair(Of String, Type)("DOORS Links", GetType(TFS_DOORS_WitTabControl.tfsdrs_WitTabControl)))
        WorkItemWindow.RegisteredLinkDialogs("DoorsLinkType") = GetType(TFS_DOORS_LinkControl.tfsDrs_LinkControl)
    End Sub

    ''' <summary>Opens a work item in the work item window, as the host shows it.</summary>
    Public Function Show(ByVal id As Integer) As WorkItemWindow
        Dim doc As IWorkItemDocument = Service.GetWorkItem(Store.TeamFoundationServer, id, Me)
        Service.ShowWorkItem(doc)
        doc.Release(Me)
        Return WorkItemWindow.OpenWindows.Find(Function(w) w.Document Is doc)
    End Function

    Public Function Url(ByVal n As Integer) As String
        Return Doors.Objects(n - 1).Url
    End Function
End Class

''' <summary>
''' Answers the modal message boxes a test causes: a timer on the test's thread finds the open box,
''' records its text and presses the next chosen button (OK when none is left).
''' </summary>
Public Class MessageBoxes
    Implements IDisposable
    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly _answers As New Queue(Of String)
    Private ReadOnly _timer As New Timer With {.Interval = 30}

    Public Sub New(ByVal ParamArray answers As String())
        For Each a In answers
            _answers.Enqueue(a)
        Next
        AddHandler _timer.Tick, AddressOf Tick
        _timer.Start()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name <> "MessageBoxForm" OrElse Not f.Visible Then Continue For
            Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
            Dim text As String = CStr(f.GetType.GetField("msgbox_text", flags).GetValue(f))
            Dim buttons = CType(f.GetType.GetField("buttons", flags).GetValue(f), Button())
            Dim answer As String = If(_answers.Count > 0, _answers.Dequeue, "OK")
            Texts.Add(text)
            buttons.First(Function(b) b IsNot Nothing AndAlso b.Text = answer).PerformClick()
        Next
    End Sub

    Public Function Last() As String
        Return Texts.LastOrDefault
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        _timer.Dispose()
    End Sub
End Class

Public Module Reflect
    ''' <summary>Raises a control's protected On... event method, as the window system would.</summary>
    Public Sub Raise(ByVal target As Object, ByVal methodName As String, ByVal args As EventArgs)
        target.GetType.GetMethod(methodName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {args})
    End Sub

    ''' <summary>Calls a private handler of a control.</summary>
    Public Sub CallHandler(ByVal target As Object, ByVal name As String, ByVal sender As Object, ByVal args As EventArgs)
        target.GetType.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {sender, args})
    End Sub

    ''' <summary>The open report windows' text.</summary>
    Public Function ReportText() As String
        Return String.Join(vbLf, Application.OpenForms.OfType(Of TFS_DOORS_WitTabControl.tfsdrs_ReportDialog).Select(Function(r) r.tfsdrs_ReportDialogTextBox.Text))
    End Function

    ''' <summary>The text a tooltip shows.</summary>
    Public Function ToolTipText(ByVal tip As ToolTip) As String
        Dim window = CType(GetType(ToolTip).GetField("tooltip_window", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(tip), Control)
        Return window.Text
    End Function

    Public Sub CloseReports()
        For Each r In Application.OpenForms.OfType(Of TFS_DOORS_WitTabControl.tfsdrs_ReportDialog).ToList
            r.Close()
        Next
    End Sub
End Module

''' <summary>
''' Stands in for the window system's drag and drop in a test: DoDragDrop drops the dragged text on
''' a DOORS object of the DOORS stand-in, and answers its effect.
''' </summary>
Public Class DropOnDoors
    Private ReadOnly _target As DoorsObject
    Public Dragged As String
    Public Sub New(ByVal target As DoorsObject)
        _target = target
    End Sub
    Public Drags As Integer
    Public Function DoDragDrop(ByVal data As Object, ByVal allowed As DragDropEffects) As DragDropEffects
        Drags += 1
        Dragged = CStr(data)
        Return DoorsState.Current.DropOn(_target, Dragged)
    End Function
End Class
