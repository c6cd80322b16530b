' Stand-in for the TFS client object model (Microsoft.TeamFoundation.Client and
' Microsoft.TeamFoundation.WorkItemTracking.Client), which is not served as a package: an in-memory
' work item store loaded from an XML file (stubs/data/tfs.xml). Only the members the project calls.
Imports System.Xml

Namespace Microsoft.TeamFoundation.Client

    Public Class TeamFoundationServer
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
        Public ReadOnly Property Name As String
    End Class

End Namespace

Namespace Microsoft.TeamFoundation.WorkItemTracking.Client

    Public Enum BaseLinkType
        RelatedLink
        ExternalLink
        Hyperlink
    End Enum

    Public Class RegisteredLinkType
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
        Public ReadOnly Property Name As String
    End Class

    Public Class RegisteredLinkTypeCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, RegisteredLinkType)
        Protected Overrides Function GetKeyForItem(ByVal item As RegisteredLinkType) As String
            Return item.Name
        End Function
    End Class

    Public MustInherit Class Link
        Public Property Comment As String = ""
        Public MustOverride ReadOnly Property ArtifactLinkType As RegisteredLinkType
        Public MustOverride ReadOnly Property BaseType As BaseLinkType
        Friend MustOverride ReadOnly Property Target As String
        Friend Function Copy() As Link
            Dim c As Link = CType(MemberwiseClone(), Link)
            Return c
        End Function
    End Class

    Public Class ExternalLink
        Inherits Link
        Private ReadOnly _type As RegisteredLinkType
        Public Sub New(ByVal linkType As RegisteredLinkType, ByVal artifactUri As String)
            If linkType Is Nothing Then Throw New ArgumentNullException("linkType")
            _type = linkType
            LinkedArtifactUri = artifactUri
        End Sub
        Public ReadOnly Property LinkedArtifactUri As String
        Public Overrides ReadOnly Property ArtifactLinkType As RegisteredLinkType
            Get
                Return _type
            End Get
        End Property
        Public Overrides ReadOnly Property BaseType As BaseLinkType
            Get
                Return BaseLinkType.ExternalLink
            End Get
        End Property
        Friend Overrides ReadOnly Property Target As String
            Get
                Return LinkedArtifactUri
            End Get
        End Property
    End Class

    Public Class Hyperlink
        Inherits Link
        Private Shared ReadOnly _type As New RegisteredLinkType("Workitem Hyperlink")
        Public Sub New(ByVal location As String)
            Me.Location = location
        End Sub
        Public ReadOnly Property Location As String
        Public Overrides ReadOnly Property ArtifactLinkType As RegisteredLinkType
            Get
                Return _type
            End Get
        End Property
        Public Overrides ReadOnly Property BaseType As BaseLinkType
            Get
                Return BaseLinkType.Hyperlink
            End Get
        End Property
        Friend Overrides ReadOnly Property Target As String
            Get
                Return Location
            End Get
        End Property
    End Class

    Public Class RelatedLink
        Inherits Link
        Private Shared ReadOnly _type As New RegisteredLinkType("Related")
        Public Sub New(ByVal relatedWorkItemId As Integer)
            Me.RelatedWorkItemId = relatedWorkItemId
        End Sub
        Public ReadOnly Property RelatedWorkItemId As Integer
        Public Overrides ReadOnly Property ArtifactLinkType As RegisteredLinkType
            Get
                Return _type
            End Get
        End Property
        Public Overrides ReadOnly Property BaseType As BaseLinkType
            Get
                Return BaseLinkType.RelatedLink
            End Get
        End Property
        Friend Overrides ReadOnly Property Target As String
            Get
                Return RelatedWorkItemId.ToString
            End Get
        End Property
    End Class

    ''' <summary>The links of one work item; a change marks the work item dirty.</summary>
    Public Class LinkCollection
        Inherits System.Collections.ObjectModel.Collection(Of Link)
        Private ReadOnly _owner As WorkItem
        Friend Sub New(ByVal owner As WorkItem)
            _owner = owner
        End Sub
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Link)
            MyBase.InsertItem(index, item)
            _owner.MarkDirty()
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            _owner.MarkDirty()
        End Sub
    End Class

    Public Class Field
        Private ReadOnly _owner As WorkItem
        Private _value As Object
        Friend Sub New(ByVal owner As WorkItem, ByVal name As String, ByVal value As Object)
            _owner = owner
            Me.Name = name
            _value = value
        End Sub
        Public ReadOnly Property Name As String
        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(ByVal v As Object)
                If Not Object.Equals(_value, v) Then
                    _value = v
                    _owner.MarkDirty()
                End If
            End Set
        End Property
    End Class

    Public Class FieldCollection
        Implements IEnumerable
        Private ReadOnly _fields As New List(Of Field)
        Friend Sub Add(ByVal f As Field)
            _fields.Add(f)
        End Sub
        Public Function Contains(ByVal name As String) As Boolean
            Return Find(name) IsNot Nothing
        End Function
        Private Function Find(ByVal name As String) As Field
            ' Matches only the names the work item was given, such as "Title", ignoring case; the
            ' TFS client also finds a field by its reference name, such as "System.Title", which
            ' gives no match in this stub.
            Return _fields.Find(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function
        Default Public ReadOnly Property Item(ByVal name As String) As Field
            Get
                Dim f As Field = Find(name)
                If f Is Nothing Then Throw New ArgumentException("Field " & name & " does not exist")
                Return f
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _fields.GetEnumerator()
        End Function
    End Class

    Public Class WorkItemType
        Friend Sub New(ByVal project As Project, ByVal name As String)
            Me.Project = project
            Me.Name = name
        End Sub
        Public ReadOnly Property Name As String
        Public ReadOnly Property Project As Project
        Friend ReadOnly FieldNames As New List(Of String)
    End Class

    Public Class Node
        Public Enum TreeType
            Area
            Iteration
        End Enum
        Friend Sub New(ByVal path As String)
            Me.Path = path
        End Sub
        Public ReadOnly Property Path As String
    End Class

    Public Class Project
        Friend ReadOnly Areas As New List(Of String)
        Friend ReadOnly Types As New Dictionary(Of String, WorkItemType)(StringComparer.OrdinalIgnoreCase)
        Friend Sub New(ByVal store As WorkItemStore, ByVal name As String)
            Me.Store = store
            Me.Name = name
        End Sub
        Public ReadOnly Property Name As String
        Public ReadOnly Property Store As WorkItemStore
        ''' <summary>A path such as "\Doors\Deleted" below the project; Nothing when there is none.</summary>
        Public Function FindNodeInSubTree(ByVal path As String, ByVal type As Node.TreeType) As Node
            Dim p As String = path.Trim("\"c)
            ' Only the area tree is searched, so TreeType.Iteration always gives Nothing here,
            ' unlike the TFS client, which looks the path up in the project's iteration tree.
            If type = Node.TreeType.Area AndAlso Areas.Exists(Function(a) String.Equals(a, p, StringComparison.OrdinalIgnoreCase)) Then
                Return New Node(Name & "\" & p)
            End If
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' One copy of a work item. Changes stay in the copy until Save writes them to the store, which
    ''' gives a new item the next id and raises the revision.
    ''' </summary>
    Public Class WorkItem
        Private _fields As FieldCollection
        Private _links As LinkCollection
        Private _dirty As Boolean
        Private _loading As Boolean

        Public Sub New(ByVal type As WorkItemType)
            Me.Type = type
            Store = type.Project.Store
            Load(Nothing)
        End Sub

        Friend Sub Load(ByVal record As WorkItemStore.Record)
            _loading = True
            _fields = New FieldCollection
            _links = New LinkCollection(Me)
            For Each name As String In WorkItemStore.SystemFields.Concat(Type.FieldNames)
                _fields.Add(New Field(Me, name, ""))
            Next
            If record Is Nothing Then
                Id = 0
                Rev = 0
                Fields("State").Value = "New"
                Fields("Area Path").Value = Type.Project.Name
            Else
                Id = record.Id
                Rev = record.Rev
                For Each kv In record.Values
                    If Fields.Contains(kv.Key) Then Fields(kv.Key).Value = kv.Value
                Next
                For Each l As Link In record.Links
                    _links.Add(l.Copy())
                Next
            End If
            Fields("Id").Value = Id.ToString
            Fields("Rev").Value = Rev.ToString
            Fields("Work Item Type").Value = Type.Name
            Fields("Team Project").Value = Type.Project.Name
            _loading = False
            _dirty = False
        End Sub

        Friend Sub MarkDirty()
            If Not _loading Then _dirty = True
        End Sub

        Public Property Id As Integer
        Public Property Rev As Integer
        Public ReadOnly Property Type As WorkItemType
        Public ReadOnly Property Store As WorkItemStore
        Public ReadOnly Property Project As Project
            Get
                Return Type.Project
            End Get
        End Property
        Public ReadOnly Property Fields As FieldCollection
            Get
                Return _fields
            End Get
        End Property
        Public ReadOnly Property Links As LinkCollection
            Get
                Return _links
            End Get
        End Property
        Public ReadOnly Property IsDirty As Boolean
            Get
                Return _dirty
            End Get
        End Property
        ''' <summary>
        ''' Always True in this stub, unlike the TFS client, where a work item fetched from the
        ''' store reports open only after Open, PartialOpen or an edit.
        ''' </summary>
        Public ReadOnly Property IsOpen As Boolean
            Get
                Return True
            End Get
        End Property
        ''' <summary>
        ''' Always False, even after PartialOpen, which the TFS client's IsPartialOpen would report
        ''' as True.
        ''' </summary>
        Public ReadOnly Property IsPartialOpen As Boolean
            Get
                Return False
            End Get
        End Property
        Public ReadOnly Property Uri As Uri
            Get
                Return New Uri("vstfs:///WorkItemTracking/WorkItem/" & Id.ToString)
            End Get
        End Property
        Public Property Title As String
            Get
                Return CStr(Fields("Title").Value)
            End Get
            Set(ByVal value As String)
                Fields("Title").Value = value
            End Set
        End Property
        Public Property Description As String
            Get
                Return CStr(Fields("Description").Value)
            End Get
            Set(ByVal value As String)
                Fields("Description").Value = value
            End Set
        End Property
        Public Property State As String
            Get
                Return CStr(Fields("State").Value)
            End Get
            Set(ByVal value As String)
                Fields("State").Value = value
            End Set
        End Property
        Public Property AreaPath As String
            Get
                Return CStr(Fields("Area Path").Value)
            End Get
            Set(ByVal value As String)
                Dim p As String = value.Trim("\"c)
                Dim sub_ As String = If(p.Length > Project.Name.Length, p.Substring(Project.Name.Length).Trim("\"c), "")
                If Not p.StartsWith(Project.Name, StringComparison.OrdinalIgnoreCase) OrElse
                   (sub_.Length > 0 AndAlso Project.FindNodeInSubTree(sub_, Node.TreeType.Area) Is Nothing) Then
                    Throw New ArgumentException("TF26201: Area Path " & value & " does not exist")
                End If
                Fields("Area Path").Value = p
            End Set
        End Property

        Public Sub Save()
            Store.Save(Me)
            _dirty = False
        End Sub

        Public Sub SyncToLatest()
            If Id > 0 Then Load(Store.GetRecord(Id))
        End Sub

        ''' <summary>
        ''' An empty body: every work item here already holds all of its fields and links, whereas
        ''' the TFS client opens the item for editing without fetching all of its data.
        ''' </summary>
        Public Sub PartialOpen()
        End Sub
    End Class

    ''' <summary>The work item store, loaded from the XML file named in Load.</summary>
    Public Class WorkItemStore
        Friend Shared ReadOnly SystemFields As String() = {"Id", "Rev", "Title", "Description", "State", "Area Path", "Work Item Type", "Team Project"}

        Friend Class Record
            Public Id As Integer
            Public Rev As Integer
            Public TypeName As String
            Public Project As Project
            Public Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            Public Links As New List(Of Link)
        End Class

        Private ReadOnly _records As New SortedDictionary(Of Integer, Record)
        Public ReadOnly Projects As New List(Of Project)
        ''' <summary>The saved queries: their names and the ids of the work items they find.</summary>
        Public ReadOnly Queries As New Dictionary(Of String, Integer())
        Public ReadOnly Property RegisteredLinkTypes As New RegisteredLinkTypeCollection
        Public ReadOnly Property TeamFoundationServer As Microsoft.TeamFoundation.Client.TeamFoundationServer

        ''' <summary>Saves of a work item: Saved(item) after the store holds the new revision.</summary>
        Public Event WorkItemSaved(ByVal item As WorkItem)

        Public Shared Function Load(ByVal path As String) As WorkItemStore
            Dim doc As New XmlDocument
            doc.Load(path)
            Return New WorkItemStore(doc.DocumentElement)
        End Function

        Private Sub New(ByVal root As XmlElement)
            TeamFoundationServer = New Microsoft.TeamFoundation.Client.TeamFoundationServer(root.GetAttribute("server"))
            For Each lt As XmlElement In root.SelectNodes("linkType")
                RegisteredLinkTypes.Add(New RegisteredLinkType(lt.GetAttribute("name")))
            Next
            For Each p As XmlElement In root.SelectNodes("project")
                Dim proj As New Project(Me, p.GetAttribute("name"))
                Projects.Add(proj)
                For Each a As XmlElement In p.SelectNodes("area")
                    proj.Areas.Add(a.GetAttribute("path"))
                Next
                For Each t As XmlElement In p.SelectNodes("type")
                    Dim wt As New WorkItemType(proj, t.GetAttribute("name"))
                    For Each f As XmlElement In t.SelectNodes("field")
                        wt.FieldNames.Add(f.GetAttribute("name"))
                    Next
                    proj.Types(wt.Name) = wt
                Next
                For Each w As XmlElement In p.SelectNodes("workItem")
                    Dim r As New Record With {.Id = CInt(w.GetAttribute("id")), .Rev = 1, .TypeName = w.GetAttribute("type"), .Project = proj}
                    r.Values("Area Path") = proj.Name
                    r.Values("State") = "Active"
                    For Each f As XmlElement In w.SelectNodes("field")
                        r.Values(f.GetAttribute("name")) = f.GetAttribute("value")
                    Next
                    For Each l As XmlElement In w.SelectNodes("link")
                        Dim lnk As Link = If(l.GetAttribute("type") = "Workitem Hyperlink", New Hyperlink(l.GetAttribute("uri")),
                                             CType(New ExternalLink(RegisteredLinkTypes(l.GetAttribute("type")), l.GetAttribute("uri")), Link))
                        lnk.Comment = l.GetAttribute("comment")
                        r.Links.Add(lnk)
                    Next
                    _records(r.Id) = r
                Next
            Next
            For Each q As XmlElement In root.SelectNodes("query")
                Queries(q.GetAttribute("name")) = q.GetAttribute("ids").Split(" "c).Select(Function(i) CInt(i)).ToArray
            Next
        End Sub

        Public Function GetProject(ByVal name As String) As Project
            Return Projects.Find(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Friend Function GetRecord(ByVal id As Integer) As Record
            If Not _records.ContainsKey(id) Then Throw New ArgumentException("TF26198: Work item " & id & " does not exist")
            Return _records(id)
        End Function

        Public ReadOnly Property Ids As IEnumerable(Of Integer)
            Get
                Return _records.Keys
            End Get
        End Property

        Public Function GetWorkItem(ByVal id As Integer) As WorkItem
            Dim r As Record = GetRecord(id)
            Dim w As New WorkItem(r.Project.Types(r.TypeName))
            w.Load(r)
            Return w
        End Function

        ''' <summary>The store keeps only the latest revision; an older one cannot be had.</summary>
        Public Function GetWorkItem(ByVal id As Integer, ByVal rev As Integer) As WorkItem
            ' The TFS client returns the work item as it stood at the requested revision; this
            ' stub gives the current state only when rev equals its latest Rev and throws for any
            ' other revision.
            Dim w As WorkItem = GetWorkItem(id)
            If w.Rev <> rev Then Throw New ArgumentException("TF26198: revision " & rev & " of work item " & id & " is not available")
            Return w
        End Function

        Friend Sub Save(ByVal item As WorkItem)
            ' No field or rule validation runs before writing, unlike the TFS client, whose Save
            ' throws a ValidationException when a field is invalid.
            If item.Id > 0 AndAlso Not item.IsDirty Then Return
            Dim r As Record
            If item.Id = 0 Then
                r = New Record With {.Id = If(_records.Count = 0, 1, _records.Keys.Max + 1), .TypeName = item.Type.Name, .Project = item.Project}
                _records(r.Id) = r
            Else
                r = GetRecord(item.Id)
                If r.Rev <> item.Rev Then Throw New InvalidOperationException("TF26212: work item " & item.Id & " was changed by someone else")
            End If
            r.Rev += 1
            item.Id = r.Id
            item.Rev = r.Rev
            item.Fields("Id").Value = r.Id.ToString
            item.Fields("Rev").Value = r.Rev.ToString
            r.Values.Clear()
            For Each f As Field In item.Fields
                r.Values(f.Name) = f.Value
            Next
            r.Links = item.Links.Select(Function(l) l.Copy()).ToList
            RaiseEvent WorkItemSaved(item)
        End Sub
    End Class

End Namespace
