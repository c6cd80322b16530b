' Stand-in for Team Explorer's work item tracking documents in Visual Studio
' (Microsoft.VisualStudio.TeamFoundation.WorkItemTracking), which cannot be had here: the document
' service over the in-memory store, single work item documents and query results documents.
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client

Namespace Microsoft.VisualStudio.TeamFoundation.WorkItemTracking

    Public Interface IWorkItemTrackingDocument
        ReadOnly Property CanonicalId As String
        ReadOnly Property TeamFoundationServer As TeamFoundationServer
        ReadOnly Property IsLoaded As Boolean
        ReadOnly Property IsDirty As Boolean
        Sub Load()
        Sub Save()
        Sub Reload()
        Sub Release(ByVal holder As Object)
        Event Saved As EventHandler
        Event Reloaded As EventHandler
        Event SelectionChanged As EventHandler
    End Interface

    Public Interface IWorkItemDocument
        Inherits IWorkItemTrackingDocument
        ReadOnly Property Item As WorkItem
    End Interface

    Public Interface IQueryDocument
        ReadOnly Property Name As String
    End Interface

    Public Interface IResultsDocument
        Inherits IWorkItemTrackingDocument
        ReadOnly Property WorkItems As List(Of WorkItem)
        ReadOnly Property SelectedItemIds As Integer()
        ReadOnly Property QueryDocument As IQueryDocument
    End Interface

    Public Class WorkItemUIHierarchy
    End Class

    ''' <summary>Base of the stand-in's documents: the holders that keep a document open.</summary>
    Public MustInherit Class TrackingDocument
        Implements IWorkItemTrackingDocument
        Protected ReadOnly Service As DocumentService
        Friend ReadOnly Holders As New List(Of Object)
        Private _loaded As Boolean

        Protected Sub New(ByVal service As DocumentService)
            Me.Service = service
        End Sub

        Public MustOverride ReadOnly Property CanonicalId As String Implements IWorkItemTrackingDocument.CanonicalId
        Public MustOverride ReadOnly Property IsDirty As Boolean Implements IWorkItemTrackingDocument.IsDirty
        Public MustOverride Sub Save() Implements IWorkItemTrackingDocument.Save
        Public MustOverride Sub Reload() Implements IWorkItemTrackingDocument.Reload

        Public ReadOnly Property TeamFoundationServer As TeamFoundationServer Implements IWorkItemTrackingDocument.TeamFoundationServer
            Get
                Return Service.Store.TeamFoundationServer
            End Get
        End Property
        Public ReadOnly Property IsLoaded As Boolean Implements IWorkItemTrackingDocument.IsLoaded
            Get
                Return _loaded
            End Get
        End Property
        ''' <summary>
        ''' In this stub Load only sets the loaded flag, because the work item is already taken from
        ''' the store when the document is made; in Team Explorer, Load is what fetches a document's
        ''' data.
        ''' </summary>
        Public Sub Load() Implements IWorkItemTrackingDocument.Load
            _loaded = True
        End Sub
        Public Sub Release(ByVal holder As Object) Implements IWorkItemTrackingDocument.Release
            Service.Release(Me, holder)
        End Sub

        Public Event Saved As EventHandler Implements IWorkItemTrackingDocument.Saved
        Public Event Reloaded As EventHandler Implements IWorkItemTrackingDocument.Reloaded
        Public Event SelectionChanged As EventHandler Implements IWorkItemTrackingDocument.SelectionChanged
        Protected Friend Sub OnSaved()
            RaiseEvent Saved(Me, EventArgs.Empty)
        End Sub
        Protected Sub OnReloaded()
            RaiseEvent Reloaded(Me, EventArgs.Empty)
        End Sub
        Protected Sub OnSelectionChanged()
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class WorkItemDocument
        Inherits TrackingDocument
        Implements IWorkItemDocument
        Private Shared _newCount As Integer
        Private ReadOnly _newId As String

        Friend Sub New(ByVal service As DocumentService, ByVal item As WorkItem)
            MyBase.New(service)
            Me.Item = item
            _newCount += 1
            _newId = "New:" & _newCount.ToString
        End Sub
        Public ReadOnly Property Item As WorkItem Implements IWorkItemDocument.Item
        Public Overrides ReadOnly Property CanonicalId As String
            Get
                Return If(Item.Id = 0, _newId, Item.Uri.AbsoluteUri)
            End Get
        End Property
        Public Overrides ReadOnly Property IsDirty As Boolean
            Get
                Return Item.IsDirty
            End Get
        End Property
        ''' <summary>Saves the item; the service raises Saved once the store has it.</summary>
        Public Overrides Sub Save()
            Item.Save()
        End Sub
        Public Overrides Sub Reload()
            Item.SyncToLatest()
            OnReloaded()
        End Sub
    End Class

    Public Class QueryDocument
        Implements IQueryDocument
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
        Public ReadOnly Property Name As String Implements IQueryDocument.Name
    End Class

    ''' <summary>The results of a query: copies of its work items and the ids the user selected.</summary>
    Public Class ResultsDocument
        Inherits TrackingDocument
        Implements IResultsDocument
        Private ReadOnly _ids As Integer()
        Private _selected As Integer() = {}

        Friend Sub New(ByVal service As DocumentService, ByVal name As String, ByVal ids As Integer())
            MyBase.New(service)
            QueryDocument = New QueryDocument(name)
            _ids = ids
            Load()
            Fetch()
        End Sub
        Private Sub Fetch()
            WorkItems = _ids.Select(Function(i) Service.Store.GetWorkItem(i)).ToList
        End Sub
        Public ReadOnly Property QueryDocument As IQueryDocument Implements IResultsDocument.QueryDocument
        Public Property WorkItems As List(Of WorkItem) Implements IResultsDocument.WorkItems
        Public Property SelectedItemIds As Integer() Implements IResultsDocument.SelectedItemIds
            Get
                Return _selected
            End Get
            Set(ByVal value As Integer())
                _selected = value
                OnSelectionChanged()
            End Set
        End Property
        Public Overrides ReadOnly Property CanonicalId As String
            Get
                Return "Results: " & QueryDocument.Name
            End Get
        End Property
        Public Overrides ReadOnly Property IsDirty As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overrides Sub Save()
            OnSaved()
        End Sub
        ''' <summary>Runs the query again: fresh copies of its work items.</summary>
        Public Overrides Sub Reload()
            Fetch()
            OnReloaded()
        End Sub
    End Class

    Public Delegate Sub DocumentServiceEventHandler(ByVal sender As Object, ByVal e As DocumentService.DocumentServiceEventArgs)

    ''' <summary>Opens, finds and shows the work item tracking documents of the IDE.</summary>
    Public Class DocumentService
        Public Class DocumentServiceEventArgs
            Inherits EventArgs
            Public Sub New(ByVal document As IWorkItemTrackingDocument)
                Me.Document = document
            End Sub
            Public ReadOnly Property Document As IWorkItemTrackingDocument
        End Class

        Private ReadOnly _docs As New List(Of TrackingDocument)
        Public ReadOnly Property Store As WorkItemStore
        Public Event DocumentAdded As DocumentServiceEventHandler
        Public Event DocumentRemoved As DocumentServiceEventHandler

        Public Sub New(ByVal store As WorkItemStore)
            Me.Store = store
            AddHandler store.WorkItemSaved, AddressOf ItemSaved
        End Sub

        Private Sub ItemSaved(ByVal item As WorkItem)
            For Each d In _docs.OfType(Of WorkItemDocument).Where(Function(x) x.Item Is item).ToList
                d.OnSaved()
            Next
        End Sub

        Private Function Open(ByVal doc As TrackingDocument, ByVal holder As Object) As TrackingDocument
            If Not _docs.Contains(doc) Then
                _docs.Add(doc)
                RaiseEvent DocumentAdded(Me, New DocumentServiceEventArgs(doc))
            End If
            If holder IsNot Nothing Then doc.Holders.Add(holder)
            Return doc
        End Function

        ''' <summary>
        ''' The server argument is ignored in this stub, which always reads its one in-memory store,
        ''' unlike Team Explorer, where it names the server the work item comes from.
        ''' </summary>
        Public Function GetWorkItem(ByVal server As TeamFoundationServer, ByVal id As Integer, ByVal holder As Object) As IWorkItemDocument
            Dim doc As WorkItemDocument = _docs.OfType(Of WorkItemDocument).FirstOrDefault(Function(d) d.Item.Id = id)
            If doc Is Nothing Then doc = New WorkItemDocument(Me, Store.GetWorkItem(id))
            Return Open(doc, holder)
        End Function

        ''' <summary>
        ''' As in GetWorkItem, the server argument is ignored here, unlike Team Explorer; the
        ''' project and type are looked up in the one in-memory store.
        ''' </summary>
        Public Function CreateWorkItem(ByVal server As TeamFoundationServer, ByVal projectName As String, ByVal typeName As String, ByVal holder As Object) As IWorkItemDocument
            Dim project As Project = Store.GetProject(projectName)
            If project Is Nothing Then Throw New ArgumentException("TF26027: Team project " & projectName & " does not exist")
            If Not project.Types.ContainsKey(typeName) Then Throw New ArgumentException("TF26026: Work item type " & typeName & " does not exist in " & projectName)
            Return Open(New WorkItemDocument(Me, New WorkItem(project.Types(typeName))), holder)
        End Function

        Public Function FindDocument(ByVal canonicalId As String, ByVal holder As Object) As IWorkItemTrackingDocument
            Dim doc As TrackingDocument = _docs.FirstOrDefault(Function(d) d.CanonicalId = canonicalId)
            If doc Is Nothing Then Return Nothing
            Return Open(doc, holder)
        End Function

        Public Function GetDocuments() As IWorkItemTrackingDocument()
            Return _docs.ToArray
        End Function

        ''' <summary>Opens a query's results (the host's part); they stay open.</summary>
        Public Function OpenResults(ByVal queryName As String, ByVal ids As Integer(), ByVal holder As Object) As IResultsDocument
            Return Open(New ResultsDocument(Me, queryName, ids), holder)
        End Function

        Public Sub ShowWorkItem(ByVal document As IWorkItemDocument)
            If Not document.IsLoaded Then document.Load()
            Global.VisualStudioStandIn.WorkItemWindow.Open(document, Me)
        End Sub

        Friend Sub Release(ByVal doc As TrackingDocument, ByVal holder As Object)
            doc.Holders.Remove(holder)
            If doc.Holders.Count = 0 AndAlso TypeOf doc Is WorkItemDocument AndAlso _docs.Remove(doc) Then
                RaiseEvent DocumentRemoved(Me, New DocumentServiceEventArgs(doc))
            End If
        End Sub

        ''' <summary>Adds a holder to a document, as a window that shows it does.</summary>
        Public Sub Hold(ByVal document As IWorkItemTrackingDocument, ByVal holder As Object)
            Open(CType(document, TrackingDocument), holder)
        End Sub
    End Class

End Namespace
