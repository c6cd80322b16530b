' Stand-in for Visual Studio's main window with Team Explorer: the menu bar (a click on an entry an
' add-in added asks its QueryStatus, then calls Exec), the status bar, the Output window and, as the
' active document, the results of the team project's saved query: a selection sets SelectedItemIds,
' a double-click opens the work item window.
Imports System.Windows.Forms
Imports EnvDTE80
Imports Microsoft.VisualStudio.CommandBars
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking

Namespace VisualStudioStandIn

    Public Class IdeWindow
        Inherits Form
        Public ReadOnly Dte As DTE2
        Public ReadOnly Results As ResultsDocument
        Public ReadOnly Menu As New MenuStrip
        Public ReadOnly Status As New ToolStripStatusLabel
        Public ReadOnly ResultList As New ListView With {.View = View.Details, .Dock = DockStyle.Fill, .FullRowSelect = True, .HideSelection = False}
        Public ReadOnly Output As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Both}
        Private ReadOnly _service As DocumentService

        ''' <summary>The IDE over a document service, with the results of a saved query open and active.</summary>
        Public Sub New(ByVal dte As DTE2, ByVal service As DocumentService, ByVal queryName As String, ByVal ids As Integer())
            Me.Dte = dte
            _service = service
            Results = CType(service.OpenResults(queryName, ids, Me), ResultsDocument)
            dte.Documents.Open(Results.CanonicalId)
            Text = "Visual Studio - " & queryName
            Size = New Drawing.Size(900, 520)
            For Each popup In CType(dte.CommandBars, CommandBars)("MenuBar").Controls.OfType(Of CommandBarPopup)
                Dim item As New ToolStripMenuItem(popup.Caption)
                item.DropDownItems.Add("(empty)")
                AddHandler item.DropDownOpening, Sub() FillMenu(item, popup.CommandBar)
                Menu.Items.Add(item)
            Next
            Dim statusStrip As New StatusStrip
            statusStrip.Items.Add(Status)
            AddHandler dte.StatusBar.TextChanged, Sub() Status.Text = dte.StatusBar.Text
            AddHandler dte.ToolWindows.OutputWindow.PaneChanged, Sub(p) Output.Text = p.Text.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
            For Each c In {"ID", "Type", "Title", "Rev"}
                ResultList.Columns.Add(c, If(c = "Title", 420, 90))
            Next
            AddHandler ResultList.SelectedIndexChanged, Sub() Results.SelectedItemIds = ResultList.SelectedItems.Cast(Of ListViewItem).Select(Function(i) CInt(i.Text)).ToArray
            AddHandler ResultList.DoubleClick, AddressOf OpenSelected
            AddHandler Results.Reloaded, Sub() Display()
            Dim split As New SplitContainer With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal, .SplitterDistance = 300}
            split.Panel1.Controls.Add(ResultList)
            split.Panel2.Controls.Add(Output)
            Controls.Add(split)
            Controls.Add(statusStrip)
            Controls.Add(Menu)
            MainMenuStrip = Menu
            Display()
        End Sub

        ''' <summary>A menu's entries are the controls of its command bar.</summary>
        Private Sub FillMenu(ByVal item As ToolStripMenuItem, ByVal bar As CommandBar)
            item.DropDownItems.Clear()
            For Each button In bar.Controls.OfType(Of CommandBarButton)
                AddHandler item.DropDownItems.Add(button.Caption).Click, Sub() Execute(button)
            Next
        End Sub

        Private Sub Execute(ByVal button As CommandBarButton)
            Try
                button.Execute()
            Catch ex As InvalidOperationException
                Dte.StatusBar.Text = ex.Message
            End Try
        End Sub

        ''' <summary>The results' work items, one row each.</summary>
        Public Sub Display()
            ResultList.Items.Clear()
            For Each w In Results.WorkItems
                ResultList.Items.Add(New ListViewItem({w.Id.ToString, w.Type.Name, w.Title, w.Rev.ToString}))
            Next
        End Sub

        Private Sub OpenSelected(ByVal sender As Object, ByVal e As EventArgs)
            If ResultList.SelectedItems.Count = 0 Then Return
            Dim doc As IWorkItemDocument = _service.GetWorkItem(Results.TeamFoundationServer, CInt(ResultList.SelectedItems(0).Text), Me)
            _service.ShowWorkItem(doc)
            doc.Release(Me)
        End Sub
    End Class

End Namespace
