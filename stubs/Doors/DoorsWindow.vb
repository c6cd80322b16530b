' Stand-in for the DOORS module window: lists the objects of the DOORS stand-in's database with
' their attributes and TFS links. Selecting objects makes them DOORS's current and selected ones,
' an object can be dragged out (its URL as text), and a work item URI dragged over an object makes
' that object the pending result from the moment it answers Copy; so does dragging it out.
Imports System.Windows.Forms

Namespace DoorsStandIn

    Public Class DoorsWindow
        Inherits Form
        Private ReadOnly _state As DoorsState
        Public ReadOnly ObjectList As New ListView With {.View = View.Details, .Dock = DockStyle.Fill, .FullRowSelect = True,
                                                         .HideSelection = False, .AllowDrop = True}
        Private ReadOnly _names As List(Of String)
        Private _displaying As Boolean

        Public Sub New(ByVal state As DoorsState)
            _state = state
            Text = "DOORS - " & String.Join(", ", state.Objects.Select(Function(o) o.ModuleName).Distinct)
            Size = New Drawing.Size(900, 360)
            _names = state.Objects.SelectMany(Function(o) o.Attributes.Select(Function(kv) kv.Key)).Distinct.ToList
            For Each n In _names
                ObjectList.Columns.Add(n, 130)
            Next
            ObjectList.Columns.Add("State", 80)
            ObjectList.Columns.Add("TFS Links", 200)
            Controls.Add(ObjectList)
            AddHandler ObjectList.SelectedIndexChanged, Sub() If Not _displaying Then _state.SelectObjects(ObjectList.SelectedItems.Cast(Of ListViewItem).Select(Function(i) CType(i.Tag, DoorsObject)))
            AddHandler ObjectList.ItemDrag, AddressOf DragObjectOut
            AddHandler ObjectList.DragOver, AddressOf DragOverObject
            AddHandler ObjectList.DragDrop, AddressOf DropOnObject
            AddHandler state.Changed, Sub() If Not IsDisposed Then Display()
            Display()
        End Sub

        ''' <summary>An object dragged out: its URL as text, and it becomes the pending result.</summary>
        Private Sub DragObjectOut(ByVal sender As Object, ByVal e As ItemDragEventArgs)
            Dim obj As DoorsObject = CType(CType(e.Item, ListViewItem).Tag, DoorsObject)
            _state.PendingResult = obj
            ObjectList.DoDragDrop(obj.Url, DragDropEffects.Copy)
        End Sub

        Private Function ObjectAt(ByVal e As DragEventArgs) As DoorsObject
            Dim p As Drawing.Point = ObjectList.PointToClient(New Drawing.Point(e.X, e.Y))
            Dim item As ListViewItem = ObjectList.GetItemAt(p.X, p.Y)
            Return If(item Is Nothing, Nothing, CType(item.Tag, DoorsObject))
        End Function

        ''' <summary>Copy over an object for a work item URI; the object is then the pending result.</summary>
        Private Sub DragOverObject(ByVal sender As Object, ByVal e As DragEventArgs)
            e.Effect = _state.DropOn(ObjectAt(e), CStr(e.Data.GetData(DataFormats.Text)))
        End Sub

        ''' <summary>The drop itself only selects the object that took it.</summary>
        Private Sub DropOnObject(ByVal sender As Object, ByVal e As DragEventArgs)
            Dim target As DoorsObject = ObjectAt(e)
            e.Effect = _state.DropOn(target, CStr(e.Data.GetData(DataFormats.Text)))
            If e.Effect = DragDropEffects.Copy Then _state.SelectObjects({target})
        End Sub

        ''' <summary>One row an object: its attributes, whether it is deleted or read-only, its links.</summary>
        Public Sub Display()
            _displaying = True
            ObjectList.BeginUpdate()
            ObjectList.Items.Clear()
            For Each o As DoorsObject In _state.Objects
                Dim cells As New List(Of String)(_names.Select(Function(n) If(o.Attribute(n), "")))
                cells.Add(If(o.IsDeleted, "Deleted", If(o.CanWrite, "", "Read-only")))
                cells.Add(String.Join(", ", o.Links.Select(Function(l) l.WitId.ToString & " " & l.WitTitle)))
                ObjectList.Items.Add(New ListViewItem(cells.ToArray) With {.Tag = o, .Selected = _state.SelectedObjects.Contains(o)})
            Next
            ObjectList.EndUpdate()
            _displaying = False
        End Sub
    End Class

End Namespace
