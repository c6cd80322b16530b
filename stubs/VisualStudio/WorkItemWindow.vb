' Stand-in for the work item form of Visual Studio's Team Explorer: shows a work item document's
' fields, hosts the registered work item controls, lists the links and opens a link in the dialog
' control registered for its link type; the dialog's OK takes the control's updated link.
Imports System.Windows.Forms
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking

Namespace VisualStudioStandIn

    Public Class WorkItemWindow
        Inherits Form
        Implements IServiceProvider, IDialogControlHost

        ''' <summary>Work item controls: a tab's name, or "" for the header above the tabs.</summary>
        Public Shared ReadOnly RegisteredControls As New List(Of KeyValuePair(Of String, Type))
        ''' <summary>Link dialog controls by link type name.</summary>
        Public Shared ReadOnly RegisteredLinkDialogs As New Dictionary(Of String, Type)
        Private Shared ReadOnly _open As New List(Of WorkItemWindow)
        Private Const DoorsLinkType As String = "DoorsLinkType"

        Private ReadOnly _service As DocumentService
        Public ReadOnly Property Document As IWorkItemDocument
        Public ReadOnly HostedControls As New List(Of IWorkItemControl)
        Public ReadOnly FieldList As New ListView With {.View = View.Details, .Dock = DockStyle.Fill, .FullRowSelect = True}
        Public ReadOnly LinkList As New ListView With {.View = View.Details, .Dock = DockStyle.Fill, .FullRowSelect = True}
        Public ReadOnly Tabs As New TabControl With {.Dock = DockStyle.Fill}

        Public Shared Function Open(ByVal document As IWorkItemDocument, ByVal service As DocumentService) As WorkItemWindow
            Dim w As WorkItemWindow = _open.Find(Function(x) x.Document Is document)
            If w Is Nothing Then
                w = New WorkItemWindow(document, service)
                _open.Add(w)
            End If
            w.Show()
            w.Activate()
            Return w
        End Function

        Public Shared ReadOnly Property OpenWindows As List(Of WorkItemWindow)
            Get
                Return _open
            End Get
        End Property

        Private Sub New(ByVal document As IWorkItemDocument, ByVal service As DocumentService)
            Me.Document = document
            _service = service
            service.Hold(document, Me)
            Size = New Drawing.Size(760, 560)
            Dim header As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
            Dim save As New Button With {.Text = "Save"}
            Dim addLink As New Button With {.Text = "Add DOORS Link...", .AutoSize = True}
            AddHandler save.Click, Sub() SaveItem()
            AddHandler addLink.Click, Sub() OpenLink(Nothing, DoorsLinkType)
            buttons.Controls.AddRange({save, addLink})
            FieldList.Columns.Add("Field", 160)
            FieldList.Columns.Add("Value", 520)
            LinkList.Columns.Add("Type", 120)
            LinkList.Columns.Add("Target", 380)
            LinkList.Columns.Add("Comment", 220)
            AddHandler LinkList.DoubleClick, Sub() If LinkList.SelectedItems.Count > 0 Then OpenLink(CType(LinkList.SelectedItems(0).Tag, Link), Nothing)
            Dim fieldsPage As New TabPage("Fields")
            fieldsPage.Controls.Add(FieldList)
            Tabs.TabPages.Add(fieldsPage)
            For Each reg In RegisteredControls
                Dim c As Control = CType(Activator.CreateInstance(reg.Value), Control)
                If reg.Key = "" Then
                    header.Controls.Add(c)
                Else
                    Dim page As New TabPage(reg.Key)
                    c.Dock = DockStyle.Fill
                    page.Controls.Add(c)
                    Tabs.TabPages.Add(page)
                End If
                HostedControls.Add(CType(c, IWorkItemControl))
            Next
            Dim linksPage As New TabPage("Links")
            linksPage.Controls.Add(LinkList)
            Tabs.TabPages.Add(linksPage)
            Controls.Add(Tabs)
            Controls.Add(header)
            Controls.Add(buttons)
            For Each c As IWorkItemControl In HostedControls
                c.SetSite(Me)
            Next
            AddHandler document.Saved, AddressOf DocumentSaved
            Display()
        End Sub

        Private Sub DocumentSaved(ByVal sender As Object, ByVal e As EventArgs)
            If Not IsDisposed Then Display()
        End Sub

        ''' <summary>Shows the item's fields and links and hands it to every hosted control.</summary>
        Public Sub Display()
            Dim wit As WorkItem = Document.Item
            Text = wit.Type.Name & " " & wit.Id.ToString & ": " & wit.Title
            FieldList.Items.Clear()
            For Each f As Field In wit.Fields
                FieldList.Items.Add(New ListViewItem({f.Name, Convert.ToString(f.Value)}))
            Next
            LinkList.Items.Clear()
            For Each l As Link In wit.Links
                LinkList.Items.Add(New ListViewItem({l.ArtifactLinkType.Name, l.Target, l.Comment}) With {.Tag = l})
            Next
            For Each c As IWorkItemControl In HostedControls
                c.WorkItemDatasource = wit
                c.InvalidateDatasource()
            Next
        End Sub

        Public Sub SaveItem()
            For Each c As IWorkItemControl In HostedControls
                c.FlushToDatasource()
            Next
            Document.Save()
            Display()
        End Sub

        ''' <summary>
        ''' Opens a link in the dialog control registered for its type, as the link dialog does;
        ''' with no link, the control opens in Add mode for linkTypeName.
        ''' </summary>
        Public Function OpenLink(ByVal lnk As Link, ByVal linkTypeName As String) As Form
            Dim typeName As String = If(lnk Is Nothing, linkTypeName, lnk.ArtifactLinkType.Name)
            If Not RegisteredLinkDialogs.ContainsKey(typeName) Then Return Nothing
            Dim ctl As Control = CType(Activator.CreateInstance(RegisteredLinkDialogs(typeName)), Control)
            Dim dlg As New Form With {.Text = "Link: " & typeName, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
            dlg.Controls.Add(ctl)
            CType(ctl, IDialogControl).Initialize(Me, If(lnk Is Nothing, DisplayMode.Add, DisplayMode.Edit), lnk)
            ' With no link the control is initialized in Add mode, and then the dialog is disposed
            ' without ever being shown, so Nothing comes back and nothing is added. Visual
            ' Studio's own add-link dialog stays open for the user to fill in and confirm.
            If lnk Is Nothing Then
                dlg.Dispose()
                Return Nothing
            End If
            dlg.Text = CType(ctl, IDialogControl).GetDisplayName(typeName)
            Dim buttons As New FlowLayoutPanel With {.AutoSize = True, .Top = ctl.Bottom}
            AddHandler ctl.SizeChanged, Sub() buttons.Top = ctl.Bottom
            Dim ok As New Button With {.Text = "OK"}
            Dim cancel As New Button With {.Text = "Cancel"}
            AddHandler ok.Click, Sub() CloseLinkDialog(dlg, lnk, CType(ctl, IDialogControl).GetUpdatedLink)
            AddHandler cancel.Click, Sub() dlg.Close()
            buttons.Controls.AddRange({ok, cancel})
            dlg.Controls.Add(buttons)
            dlg.AcceptButton = ok
            dlg.CancelButton = cancel
            dlg.Show(Me)
            Return dlg
        End Function

        ''' <summary>OK on the link dialog: the dialog control's updated link takes the opened one's place.</summary>
        Private Sub CloseLinkDialog(ByVal dlg As Form, ByVal opened As Link, ByVal updated As Link)
            If updated IsNot Nothing AndAlso updated IsNot opened Then
                Dim i As Integer = WorkItem.Links.IndexOf(opened)
                WorkItem.Links.RemoveAt(i)
                WorkItem.Links.Insert(i, updated)
            End If
            dlg.Close()
            Display()
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            _open.Remove(Me)
            RemoveHandler Document.Saved, AddressOf DocumentSaved
            Document.Release(Me)
            MyBase.OnFormClosed(e)
        End Sub

        Public Function GetServiceOf(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
            ' This provider answers only for DocumentService and gives Nothing for every other
            ' service type. A form hosted by Visual Studio reaches the IDE's wider set of services
            ' through its site.
            If serviceType Is GetType(DocumentService) Then Return _service
            Return Nothing
        End Function

        Public ReadOnly Property WorkItem As WorkItem Implements IDialogControlHost.WorkItem
            Get
                Return Document.Item
            End Get
        End Property

        Public ReadOnly Property ServiceProvider As IServiceProvider Implements IDialogControlHost.ServiceProvider
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property TeamFoundationServer As TeamFoundationServer Implements IDialogControlHost.TeamFoundationServer
            Get
                Return Document.TeamFoundationServer
            End Get
        End Property
    End Class

End Namespace
