' Stand-in for the DOORS database and session behind the automation server: modules of objects
' with their attributes, write access, soft deletion and TFS links, the current and selected
' objects and the pending result of a drop. Loaded from an XML file (stubs/data/doors.xml) and
' shared by every DoorsApplication.
Imports System.Windows.Forms
Imports System.Xml.Linq

Namespace DoorsStandIn

    Public Class DoorsLink
        Public Property WitId As Integer
        Public Property WitUri As String
        Public Property WitTitle As String
    End Class

    Public Class DoorsObject
        Public Property Url As String
        Public Property ModuleName As String
        Public Property CanWrite As Boolean = True
        Public Property IsDeleted As Boolean
        ''' <summary>Attribute names and values in module order.</summary>
        Public ReadOnly Attributes As New List(Of KeyValuePair(Of String, String))
        Public ReadOnly Links As New List(Of DoorsLink)
        Friend State As DoorsState

        Public Function Attribute(ByVal name As String) As String
            Return Attributes.FirstOrDefault(Function(kv) kv.Key = name).Value
        End Function

        ''' <summary>The object as the DXL library reports it: its URL as the attribute URL, then every attribute or the imported ones.</summary>
        Public Function ToXml(ByVal allAttributes As Boolean) As XElement
            Dim x As New XElement("Object", New XAttribute("URL", Url), New XAttribute("LinkType", "DoorsLinkType"),
                                  New XAttribute("CanWrite", CanWrite.ToString), New XAttribute("IsDeleted", IsDeleted.ToString),
                                  New XAttribute("Errors", ""))
            x.Add(New XElement("Attribute", New XAttribute("Name", "URL"), New XAttribute("Value", Url)))
            For Each kv In Attributes
                If allAttributes OrElse State.StaticList.Contains(kv.Key) Then
                    x.Add(New XElement("Attribute", New XAttribute("Name", kv.Key), New XAttribute("Value", kv.Value)))
                End If
            Next
            Return x
        End Function

        Public Sub AddLink(ByVal witId As Integer, ByVal witUri As String, ByVal witTitle As String)
            If Not CanWrite Then Throw New UnauthorizedAccessException("No write access to object " & Attribute("Object Id"))
            Dim l As DoorsLink = Links.Find(Function(x) x.WitUri = witUri)
            If l Is Nothing Then
                l = New DoorsLink With {.WitUri = witUri}
                Links.Add(l)
            End If
            l.WitId = witId
            l.WitTitle = witTitle
            State.OnChanged()
        End Sub

        Public Sub RemoveLink(ByVal witUri As String)
            If Not CanWrite Then Throw New UnauthorizedAccessException("No write access to object " & Attribute("Object Id"))
            Links.RemoveAll(Function(x) x.WitUri = witUri)
            State.OnChanged()
        End Sub
    End Class

    Public Class DoorsState
        Public Shared Property Current As New DoorsState
        Public ReadOnly StaticList As New List(Of String)
        Public ReadOnly Objects As New List(Of DoorsObject)
        Public Property CurrentObject As DoorsObject
        Public ReadOnly SelectedObjects As New List(Of DoorsObject)
        Public Property PendingResult As DoorsObject
        Public Event Changed As EventHandler

        ''' <summary>Loads the database from XML and makes it the one every DoorsApplication uses.</summary>
        Public Shared Function Load(ByVal path As String) As DoorsState
            Dim root As XElement = XElement.Load(path)
            Dim s As New DoorsState
            s.StaticList.AddRange(root.Attribute("staticList").Value.Split("|"c))
            For Each m As XElement In root.Elements("module")
                For Each o As XElement In m.Elements("object")
                    Dim obj As New DoorsObject With {.Url = o.Attribute("url").Value, .ModuleName = m.Attribute("name").Value, .State = s,
                        .CanWrite = CStr(o.Attribute("canWrite")) <> "False", .IsDeleted = CStr(o.Attribute("isDeleted")) = "True"}
                    For Each a As XElement In o.Elements("attribute")
                        obj.Attributes.Add(New KeyValuePair(Of String, String)(a.Attribute("name").Value, a.Attribute("value").Value))
                    Next
                    For Each l As XElement In o.Elements("link")
                        obj.Links.Add(New DoorsLink With {.WitId = CInt(l.Attribute("witId").Value), .WitUri = l.Attribute("witUri").Value, .WitTitle = l.Attribute("witTitle").Value})
                    Next
                    s.Objects.Add(obj)
                Next
            Next
            Current = s
            Return s
        End Function

        Public Function Find(ByVal url As String) As DoorsObject
            Dim o As DoorsObject = Objects.Find(Function(x) x.Url = url)
            If o Is Nothing Then Throw New ArgumentException("Unable to locate object " & url)
            Return o
        End Function

        ''' <summary>1: the current object, 2: the selected ones (an error when there is none), 3: all objects of the current module.</summary>
        Public Function Selection(ByVal which As Integer) As List(Of DoorsObject)
            Select Case which
                Case 1
                    If CurrentObject Is Nothing Then Throw New InvalidOperationException("No current DOORS object")
                    Return New List(Of DoorsObject) From {CurrentObject}
                Case 2
                    If SelectedObjects.Count = 0 Then Throw New InvalidOperationException("No DOORS objects selected")
                    Return SelectedObjects.ToList
                Case Else
                    Dim moduleName As String = If(CurrentObject Is Nothing, Objects(0).ModuleName, CurrentObject.ModuleName)
                    Return Objects.FindAll(Function(x) x.ModuleName = moduleName)
            End Select
        End Function

        ''' <summary>Makes objects DOORS's current and selected ones, as a click in a module does.</summary>
        Public Sub SelectObjects(ByVal objs As IEnumerable(Of DoorsObject))
            SelectedObjects.Clear()
            SelectedObjects.AddRange(objs)
            CurrentObject = SelectedObjects.FirstOrDefault
        End Sub

        ''' <summary>
        ''' Text dragged over an object: a work item URI is accepted (Copy) and the object is the pending
        ''' result from that moment, as the dragging side reads it as soon as its drag ends.
        ''' </summary>
        Public Function DropOn(ByVal target As DoorsObject, ByVal data As String) As DragDropEffects
            If target Is Nothing OrElse data Is Nothing OrElse Not data.StartsWith("vstfs:", StringComparison.OrdinalIgnoreCase) Then Return DragDropEffects.None
            PendingResult = target
            Return DragDropEffects.Copy
        End Function

        Friend Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace
