Imports EnvDTE
Imports EnvDTE80
Imports Extensibility
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.VisualStudio.CommandBars
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports TFS_DOORS_addin2
Imports TFS_DOORS_WitTabControl
Imports VisualStudioStandIn

''' <summary>
''' Visual Studio's part for a test: the IDE over fresh sample data, a query's results open and
''' active (unless told otherwise), and the add-in connected in UI setup as the IDE does it.
''' </summary>
Public Class Ide
    Implements IDisposable
    ''' <summary>
    ''' The name is the add-in's ProgID, which is also given to the AddIn below, followed by the
    ''' command's own name. The load test asserts the Tools entry's command under this name, and
    ''' QueryStatus is asked about it.
    ''' </summary>
    Public Const CommandName As String = "TFS_DOORS_addin2.Connect.TFS_DOORS_addin2"
    Public ReadOnly Host As New Host
    Public ReadOnly Dte As DTE2
    Public ReadOnly Connect As New Connect
    Public ReadOnly Results As ResultsDocument

    ''' <summary>
    ''' When withService is False, Nothing reaches DTE2 as the service, which the run test uses to
    ''' get the "Team Service is Not Running" message. When withResults is False, Results stays
    ''' Nothing, so SelectResults can't be used in that case.
    ''' </summary>
    Public Sub New(Optional ByVal withService As Boolean = True, Optional ByVal withResults As Boolean = True)
        Dte = New DTE2(If(withService, Host.Service, Nothing), "Braking")
        If withResults Then
            ' The query holds four items (ids 1 to 4), which is why the menu reports a total of
            ' "4". The results are opened in the document list before OnConnection runs, so the
            ' add-in finds them when it connects.
            Results = CType(Host.Service.OpenResults("Braking Work Items", {1, 2, 3, 4}, Me), ResultsDocument)
            Dte.Documents.Open(Results.CanonicalId)
        End If
        ' The AddIn's Object is this same Connect, and the mode is UI setup. The load test relies
        ' on this call to put the add-in's entry into the Tools menu.
        Connect.OnConnection(Dte, ext_ConnectMode.ext_cm_UISetup, New AddIn(Dte, "TFS_DOORS_addin2.Connect") With {.Object = Connect}, Nothing)
    End Sub

    Public Function ToolsMenu() As CommandBar
        ' The path goes from the MenuBar bar to its Tools popup, and from there to the command bar
        ' that holds the popup's entries.
        Return CType(CType(Dte.CommandBars, CommandBars)("MenuBar").Controls("Tools"), CommandBarPopup).CommandBar
    End Function

    ''' <summary>Clicks the add-in's entry in the Tools menu; the menu window it opened, if any.</summary>
    Public Function Run() As tfsdrs_MenuForm
        ' Execute runs the entry's command. LastOrDefault gives Nothing when no menu window
        ' opened, which is what the tests expect when the results or the service are missing. If
        ' several menu windows are open, it gives the newest.
        CType(ToolsMenu.Controls("TFS DOORS v2"), CommandBarButton).Execute()
        Return Application.OpenForms.OfType(Of tfsdrs_MenuForm).LastOrDefault
    End Function

    ''' <summary>Clicks the menu window's Show Interface Dialog.</summary>
    Public Function ShowInterface(ByVal menu As tfsdrs_MenuForm) As tfsdrs_mainFrm
        menu.tfsdrs_ShowMain.PerformClick()
        ' Single fails unless exactly one interface window is open. Because of this, a second
        ' ShowInterface in the tests also proves that the window was reused rather than created
        ' again.
        Return Application.OpenForms.OfType(Of tfsdrs_mainFrm).Single
    End Function

    Public Sub SelectResults(ByVal ParamArray ids As Integer())
        ' This replaces the whole selection of the results document. The tests call it before Run
        ' to set the counts the menu shows, and after Run to check that the menu follows later
        ' selection changes.
        Results.SelectedItemIds = ids
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies the matching forms first, because disposing a form removes it from
        ' Application.OpenForms, and changing that collection while it is being enumerated would
        ' throw. Only the add-in's menu, interface and report windows are disposed here.
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) TypeOf x Is tfsdrs_MenuForm OrElse TypeOf x Is tfsdrs_mainFrm OrElse TypeOf x Is tfsdrs_ReportDialog).ToList
            f.Dispose()
        Next
    End Sub
End Class

''' <summary>The add-in (TFS_DOORS_addin2), its menu window and its interface window, driven as Visual Studio drives them.</summary>
Public Class AddinTests

    Private Shared Function Rows(ByVal list As ListView) As List(Of String())
        ' Each row becomes an array of its subitem texts. SubItems starts with the item's own
        ' text, so column 0 is the first element of each array.
        Return list.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray).ToList
    End Function

    Private Shared Function DoorsLinks(ByVal wit As WorkItem) As List(Of ExternalLink)
        ' Only external links whose type is named "DoorsLinkType" are kept, in the order the item
        ' lists them.
        Return wit.Links.OfType(Of ExternalLink).Where(Function(l) l.ArtifactLinkType.Name = "DoorsLinkType").ToList
    End Function

    ''' <summary>The DoorsProxy work item a link's comment names.</summary>
    Private Shared Function ProxyOf(ByVal h As Host, ByVal l As Link) As WorkItem
        ' The last "/" segment of the comment is read as the proxy item's id. For example, a
        ' comment ending in "/4" gives item 4. CInt throws if that segment isn't a number.
        Return h.Store.GetWorkItem(CInt(l.Comment.Split("/"c).Last))
    End Function

    Private Shared Sub Start(ByVal menu As tfsdrs_MenuForm, ByVal tab As Integer)
        ' The tab has to be chosen before Start is clicked, because the one Start button acts on
        ' the selected tab. The tests use tab 0 for synchronizing, 1 for creating tasks and 2 for
        ' linking.
        menu.tfsdrs_TabControl1.SelectedIndex = tab
        menu.tfsdrsTab_StartBtn.PerformClick()
    End Sub

    <Fact>
    Public Sub Load_AddsToolsEntryAndStatusAndAnswersQueryStatus()
        Using ide As New Ide
            ' Single fails unless the Tools menu holds exactly one control after connecting.
            Dim entry = CType(ide.ToolsMenu.Controls.Cast(Of CommandBarControl).Single, CommandBarButton)
            Assert.Equal("TFS DOORS v2", entry.Caption)
            Assert.Equal(Ide.CommandName, entry.Command.Name)
            Assert.Equal("DOORS TFS v2 loaded....", ide.Dte.StatusBar.Text)
            Dim status As vsCommandStatus
            ' status is passed ByRef and is set by QueryStatus. The add-in's own command comes
            ' back Supported and Enabled, while a command it doesn't own comes back Unsupported.
            ide.Connect.QueryStatus(Ide.CommandName, vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, Nothing)
            Assert.Equal(vsCommandStatus.vsCommandStatusSupported Or vsCommandStatus.vsCommandStatusEnabled, status)
            ide.Connect.QueryStatus("Tools.Options", vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, Nothing)
            Assert.Equal(vsCommandStatus.vsCommandStatusUnsupported, status)
        End Using
    End Sub

    <Fact>
    Public Sub RunCommand_OpensMenuOnTheResultsOrSaysWhatIsMissing()
        Using ide As New Ide
            ide.SelectResults(2, 3)
            Dim menu = ide.Run()
            Assert.True(menu.Visible)
            ' Two of the query's four items are selected, so the menu shows a total of "4" and a
            ' selection of "2".
            Assert.Equal({"Braking Work Items", "4", "2"}, {menu.tfsdrs_ActiveDocName.Text, menu.tfsdrs_TotalWorkItems.Text, menu.tfsdrs_SelectedWorkitems.Text})
            Assert.True(menu.tfsdrsTab_StartBtn.Enabled)
        End Using
        ' In both cases Run returns Nothing. The service message is checked as the first box
        ' shown, and the missing-results message as the last one.
        Using ide As New Ide(withResults:=False), boxes As New MessageBoxes
            Assert.Null(ide.Run())
            Assert.Contains("Unable to Locate Any Displayed TFS WorkItems", boxes.Last)
        End Using
        Using ide As New Ide(withService:=False), boxes As New MessageBoxes
            Assert.Null(ide.Run())
            Assert.Contains("Team Service is Not Running...", boxes.Texts(0))
        End Using
    End Sub

    <Fact>
    Public Sub MenuTfsStart_SynchronizesTheChosenWorkItems()
        Using ide As New Ide, boxes As New MessageBoxes("OK")
            Dim h = ide.Host
            ide.SelectResults(1, 3)
            Dim menu = ide.Run()
            Dim progress As New List(Of String)
            ' The progress label is recorded each time the DOORS side raises Changed. The test
            ' expects three changes, and each label must end in " of 2", the number of chosen
            ' items.
            AddHandler h.Doors.Changed, Sub() progress.Add(menu.tfsdrs_ProgressLabel1.Text)
            ' The sync tab is told to use the selection, which gives items 1 and 3, hence
            ' "Synchronizing 2".
            menu.tfsTab_RadioSelected.Checked = True
            Start(menu, 0)
            Assert.Contains("Synchronizing 2 ", boxes.Texts(0))
            Assert.Equal("Synchronizaton Complete....", boxes.Last)
            Assert.Equal(3, progress.Count)
            Assert.All(progress, Sub(p) Assert.EndsWith(" of 2", p))
            Dim report = ReportText()
            Assert.Contains("Processing WorkItem... Stopping distance", report)
            Assert.Contains("Processing WorkItem... Write the braking test plan", report)
            Assert.Contains("Updated Field: Object Text", report)
            ' Item 4 is the proxy of the first link on item 1. Its Object Text shows 45 m in the
            ' interface window's link list, and after syncing it must read 40 m.
            Assert.Equal("The vehicle shall stop within 40 m from 100 km/h.", h.Store.GetWorkItem(4).Fields("Object Text").Value)
            Assert.Equal("High", h.Store.GetWorkItem(4).Fields("Priority").Value)
            Assert.NotEqual("", h.Store.GetWorkItem(6).Fields("Last Synchronized On").Value)
        End Using
    End Sub

    <Fact>
    Public Sub MenuTfsStart_TakesTheSyncTabsOwnChoice()
        Using ide As New Ide, boxes As New MessageBoxes("Cancel")
            ide.SelectResults(1)
            Dim menu = ide.Run()
            ' This radio belongs to the linking tab. The count must still be 1, the single
            ' selected item, and not the query's four items.
            menu.drsLnkTab_RadioAllItems.Checked = True
            Start(menu, 0)
            Assert.Contains("Synchronizing 1 ", boxes.Texts(0))
        End Using
    End Sub

    <Fact>
    Public Sub MenuStart_WithNoWorkItemSelected_SynchronizesAndLinksNothing()
        Using ide As New Ide, boxes As New MessageBoxes
            Dim h = ide.Host
            Dim menu = ide.Run()
            Start(menu, 0)
            Assert.Contains("Synchronizing 0 ", boxes.Last)

            ' After a sync with nothing selected, linking with one DOORS object must create 0
            ' links. Neither item 2 nor BR-1 may gain a link.
            h.Doors.SelectObjects({h.Doors.Objects(0)})
            Start(menu, 2)
            Assert.Contains("0 Links are About to be Created", boxes.Last)
            Assert.Empty(DoorsLinks(h.Store.GetWorkItem(2)))
            Assert.DoesNotContain(h.Doors.Objects(0).Links, Function(l) l.WitId = 2)
        End Using
    End Sub

    <Fact>
    Public Sub MenuCreateTasks_MakesOneTaskPerObjectLinkedToIt()
        Using ide As New Ide, boxes As New MessageBoxes("OK")
            Dim h = ide.Host
            ide.SelectResults(1)
            Dim menu = ide.Run()
            ' Objects are indexed from 0 while Url and the BR numbers count from 1. So Objects(2)
            ' is BR-3 at Url(3), and Objects(3) is BR-4 at Url(4).
            h.Doors.SelectObjects({h.Doors.Objects(2), h.Doors.Objects(3)})
            menu.drsTskTab_RadioSelected.Checked = True
            Start(menu, 1)
            Assert.Contains("2 Tasks are About to be Created between TFS and DOORS", boxes.Texts(0))
            Assert.Equal("Created 2 New Tasks...", boxes.Last)
            ' Ids above 6 are the items made during this test. The type filter keeps only the
            ' tasks among them.
            Dim tasks = h.Store.Ids.Where(Function(i) i > 6).Select(Function(i) h.Store.GetWorkItem(i)).Where(Function(w) w.Type.Name = "Task").ToList
            ' The two tasks get different shapes. The first is titled "Braking Tests" and carries
            ' the object's ID line before its text in the description. The second is titled with
            ' the ID line and its description is the object text alone.
            Assert.Equal({"Braking Tests", " ID: BR-4 /Automotive/Braking Requirements"}, tasks.Select(Function(t) t.Title))
            Assert.Equal(" ID: BR-3 /Automotive/Braking Requirements" & vbCrLf & "Braking shall be tested on wet and dry asphalt.", tasks(0).Description)
            Assert.Equal("The parking brake shall hold the vehicle on a 20 % slope.", tasks(1).Description)
            ' For n = 0 the task must link to Url(3) with a proxy for BR-3, and Objects(2)'s
            ' newest link must point back to that task. For n = 1 the same holds for Url(4), BR-4
            ' and Objects(3).
            For n = 0 To 1
                Dim l = DoorsLinks(tasks(n)).Single
                Assert.Equal(h.Url(3 + n), l.LinkedArtifactUri)
                Assert.Equal("BR-" & (3 + n), ProxyOf(h, l).Fields("Object Id").Value)
                Assert.Equal(tasks(n).Id, h.Doors.Objects(2 + n).Links.Last.WitId)
            Next

            ' With no DOORS object selected, a second Start must only report that nothing is
            ' selected.
            h.Doors.SelectObjects({})
            Start(menu, 1)
            Assert.Contains("No DOORS objects selected", boxes.Last)
        End Using
    End Sub

    <Fact>
    Public Sub MenuLinking_LinksObjectsToCurrentItemOrCurrentObjectToItems()
        Using ide As New Ide, boxes As New MessageBoxes
            Dim h = ide.Host
            ide.SelectResults(2)
            Dim menu = ide.Run()
            h.Doors.SelectObjects({h.Doors.Objects(0), h.Doors.Objects(3)})
            Start(menu, 2)
            Assert.Contains("2 Links are About to be Created between TFS and DOORS", boxes.Texts(0))
            Assert.Contains("Created 2 New Links ...", boxes.Last)
            ' Item 2 gets one link per selected object, in selection order: BR-1 and then BR-4.
            ' Each object also records item 2 on its own side.
            Assert.Equal({h.Url(1), h.Url(4)}, DoorsLinks(h.Store.GetWorkItem(2)).Select(Function(l) l.LinkedArtifactUri))
            Assert.Equal("BR-4", ProxyOf(h, DoorsLinks(h.Store.GetWorkItem(2))(1)).Fields("Object Id").Value)
            Assert.Equal(2, h.Doors.Objects(0).Links.Last.WitId)

            ide.SelectResults(1, 3)
            h.Doors.SelectObjects({h.Doors.Objects(3)})
            ' The reverse direction links the current DOORS object, BR-4, to each selected TFS
            ' item. Its links then read 2 from the first round, followed by 1 and 3.
            menu.drsLnkTab_Radio2Drs.Checked = True
            Start(menu, 2)
            Assert.Contains("Created 2 New Links ...", boxes.Last)
            Assert.Equal({2, 1, 3}, h.Doors.Objects(3).Links.Select(Function(l) l.WitId))
            Assert.Contains(DoorsLinks(h.Store.GetWorkItem(3)), Function(l) l.LinkedArtifactUri = h.Url(4))

            ' With no current object, the last message box must carry both the specific message
            ' and the general failure.
            h.Doors.SelectObjects({})
            Start(menu, 2)
            Assert.Contains("No current DOORS object", boxes.Last)
            Assert.Contains("Unable to get Selected DOORS object...", boxes.Last)
        End Using
    End Sub

    <Fact>
    Public Sub MenuLinking_CancelSavesTheLinksMadeAndAnEarlierObjectsErrorIsShown()
        Using ide As New Ide, boxes As New MessageBoxes
            Dim h = ide.Host
            ide.SelectResults(2)
            Dim menu = ide.Run()
            h.Doors.SelectObjects({h.Doors.Objects(0), h.Doors.Objects(3)})
            ' The handler removes itself before clicking Cancel, so the cancel happens only once,
            ' on the first DOORS change, which comes after the first link. BR-1 must end up linked
            ' on both sides, while BR-4 gets no link on either side.
            Dim cancel As EventHandler = Sub()
                                             RemoveHandler h.Doors.Changed, cancel
                                             menu.tfsdrsTab_CancelBtn.PerformClick()
                                         End Sub
            AddHandler h.Doors.Changed, cancel
            Start(menu, 2)
            Assert.Equal({h.Url(1)}, DoorsLinks(h.Store.GetWorkItem(2)).Select(Function(l) l.LinkedArtifactUri))
            Assert.Equal(2, h.Doors.Objects(0).Links.Last.WitId)
            Assert.Empty(h.Doors.Objects(3).Links)

            ' BR-6 is read-only: DOORS refuses its side, and the object after it must not hide that.
            h.Doors.SelectObjects({h.Doors.Objects(5), h.Doors.Objects(1)})
            Start(menu, 2)
            Assert.Contains("No write access to object BR-6", boxes.Last)
        End Using
    End Sub

    <Fact>
    Public Sub MenuAndLinking_WorkWhileACodeFileIsTheActiveDocument()
        Using ide As New Ide, boxes As New MessageBoxes
            Dim h = ide.Host
            ' A code file becomes the active document. Run must still show no message box, and
            ' linking must still use the query's selection for item 2.
            ide.Dte.Documents.Open("Program.vb")
            Dim menu = ide.Run()
            Assert.Empty(boxes.Texts)
            ide.SelectResults(2)
            h.Doors.SelectObjects({h.Doors.Objects(3)})
            Start(menu, 2)
            Assert.Contains("Created 1 New Links ...", boxes.Last)
            Assert.Equal({h.Url(4)}, DoorsLinks(h.Store.GetWorkItem(2)).Select(Function(l) l.LinkedArtifactUri))
        End Using
    End Sub

    <Fact>
    Public Sub InterfaceWindow_ListsItemsAndLinks_RefreshSelectAllOnTopClose()
        Using ide As New Ide
            Dim frm = ide.ShowInterface(ide.Run())
            ' Only ids 1 to 3 get rows. Item 4, the first link's proxy, has none.
            Assert.Equal({"1", "2", "3"}, Rows(frm.tfsdrs_WitListView).Select(Function(r) r(0)))
            ' The columns are id, revision, title, link count and description. The link count is 3
            ' here, matching the three links listed for item 1 just after.
            Assert.Equal({"1", "1", "Stopping distance", "3", "Derived from the braking requirements module."}, Rows(frm.tfsdrs_WitListView)(0))
            frm.tfsdrs_WitListView.Items(0).Selected = True
            Dim links = Rows(frm.tfsdrs_LinkListView)
            Assert.Equal(3, links.Count)
            ' The link columns are index, type, the DOORS ID and module, the object text, and the
            ' proxy's artifact URI.
            Assert.Equal({"0", "DoorsLinkType", "ID: BR-1  Module: /Automotive/Braking Requirements",
                          "The vehicle shall stop within 45 m from 100 km/h.", "vstfs:///WorkItemTracking/WorkItem/4"}, links(0))
            Assert.Equal("http://localhost/braking/spec.html", links(2)(2))
            Assert.Contains("refreshTFSDRS_Form()", ide.Dte.ToolWindows.OutputWindow.OutputWindowPanes.Item("DOORS TFS v2").Text)

            ' The title is changed only in the results' copy of the item, so the refreshed list
            ' must be reading the results rather than its earlier rows.
            ide.Results.WorkItems(1).Title = "Brake controller, revised"
            frm.tfsdrs_RefreshBtn.PerformClick()
            Assert.Equal("Brake controller, revised", Rows(frm.tfsdrs_WitListView)(1)(2))
            frm.tfsdrs_SelectAll.Checked = True
            Assert.Equal(3, frm.tfsdrs_WitListView.SelectedItems.Count)
            ' The window starts out on top, and clearing the checkbox takes it off.
            Assert.True(frm.TopMost)
            frm.tfsdrsTopcheckBox.Checked = False
            Assert.False(frm.TopMost)

            ' Both the Close button and Close() only hide the window. The next ShowInterface
            ' brings back the same instance, undisposed.
            frm.tfsdrs_CloseBtn.PerformClick()
            Assert.False(frm.Visible)
            Dim again = ide.ShowInterface(Application.OpenForms.OfType(Of tfsdrs_MenuForm).Single)
            Assert.Same(frm, again)
            Assert.True(frm.Visible)
            frm.Close()
            Assert.False(frm.Visible)
            Assert.False(frm.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub InterfaceDeleteLink_RemovesItInTfsAndDoorsAndRetiresProxy()
        Using ide As New Ide
            Dim h = ide.Host
            Dim frm = ide.ShowInterface(ide.Run())
            ' The first link of item 1 is its BR-1 link, whose proxy is item 4.
            frm.tfsdrs_WitListView.Items(0).Selected = True
            frm.tfsdrs_LinkListView.Items(0).Selected = True
            frm.tfsdrs_deleteLnkBtn.PerformClick()
            Dim wit = h.Store.GetWorkItem(1)
            Assert.Equal(2, wit.Links.Count)
            Assert.DoesNotContain(wit.Links, Function(l) Utils.getLinkURL(l) = h.Url(1))
            Assert.Empty(h.Doors.Objects(0).Links)
            ' Deleting the link retires the proxy: item 4 is moved to the Deleted state and under
            ' the Deleted area, rather than being removed.
            Assert.Equal({"Deleted", "Braking\Doors\Deleted"}, {h.Store.GetWorkItem(4).State, h.Store.GetWorkItem(4).AreaPath})
            ' Row 0 goes from revision 1 and three links to revision 2 and two links.
            Assert.Equal({"2", "2"}, {Rows(frm.tfsdrs_WitListView)(0)(1), Rows(frm.tfsdrs_WitListView)(0)(3)})
            Assert.Equal(2, frm.tfsdrs_LinkListView.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub InterfaceSynchronize_ReportsTheSelectedItemsInOneReport()
        Using ide As New Ide
            Dim h = ide.Host
            Dim frm = ide.ShowInterface(ide.Run())
            ' Rows 0 and 2 are items 1 and 3. Single fails unless one report dialog covers both
            ' items.
            frm.tfsdrs_WitListView.Items(0).Selected = True
            frm.tfsdrs_WitListView.Items(2).Selected = True
            frm.tfsdrs_SynchBtn.PerformClick()
            Dim report = Application.OpenForms.OfType(Of tfsdrs_ReportDialog).Single.tfsdrs_ReportDialogTextBox.Text
            Assert.Contains("Processing WorkItem... Stopping distance", report)
            Assert.Contains("Processing WorkItem... Write the braking test plan", report)
            Assert.Contains("Updated Field: Priority", report)
            Assert.EndsWith("Syncrhonize Completed...", report)
            Assert.Equal("The vehicle shall stop within 40 m from 100 km/h.", h.Store.GetWorkItem(4).Fields("Object Text").Value)
            Assert.NotEqual("", h.Store.GetWorkItem(6).Fields("Last Synchronized On").Value)
            ' Re-selecting two rows after the sync must leave both selected, which shows that
            ' multi-select still holds.
            frm.tfsdrs_WitListView.Items(0).Selected = True
            frm.tfsdrs_WitListView.Items(1).Selected = True
            Assert.True(frm.tfsdrs_WitListView.Items(0).Selected, "several rows can be selected again")
        End Using
    End Sub

    <Fact>
    Public Sub InterfaceDrop_DoorsUrlOnARowLinksThatObject()
        Using ide As New Ide
            Dim h = ide.Host
            Dim frm = ide.ShowInterface(ide.Run())
            Dim list = frm.tfsdrs_WitListView
            ' DOORS's side of dragging BR-4's URL out: the object is its pending result (tfsdrsResult).
            h.Doors.PendingResult = h.Doors.Objects(3)
            Dim data As New DataObject(DataFormats.Text, h.Url(4))
            Dim row = list.Items(1).Bounds
            ' The point lies inside row 1 (item 2), four pixels from its left and at half its
            ' height. It is converted to screen coordinates because DragEventArgs carries screen
            ' coordinates, and the list turns them back into a row.
            Dim at = list.PointToScreen(New Drawing.Point(row.X + 4, row.Y + row.Height \ 2))
            ' The three events are raised in the order a real drag raises them. The first offers
            ' no effect yet, and the last two accept all effects.
            Raise(list, "OnDragEnter", New DragEventArgs(data, 0, at.X, at.Y, DragDropEffects.All, DragDropEffects.None))
            Raise(list, "OnDragOver", New DragEventArgs(data, 0, at.X, at.Y, DragDropEffects.All, DragDropEffects.All))
            Raise(list, "OnDragDrop", New DragEventArgs(data, 0, at.X, at.Y, DragDropEffects.All, DragDropEffects.All))
            Dim l = DoorsLinks(h.Store.GetWorkItem(2)).Single
            Assert.Equal(h.Url(4), l.LinkedArtifactUri)
            Assert.Equal("BR-4", ProxyOf(h, l).Fields("Object Id").Value)
            Assert.Equal(2, h.Doors.Objects(3).Links.Single.WitId)
            ' Row 1 (item 2) moves to revision 2 and shows one link.
            Assert.Equal({"2", "1"}, {Rows(list)(1)(1), Rows(list)(1)(3)})
            list.Items(0).Selected = True
            list.Items(2).Selected = True
            Assert.True(list.Items(0).Selected, "several rows can be selected again")
        End Using
    End Sub

    <Fact>
    Public Sub DocumentEvents_SaveReloadAndSelectionReachTheWindows()
        Using ide As New Ide
            Dim h = ide.Host
            Dim menu = ide.Run()
            Dim frm = ide.ShowInterface(menu)
            ' The edit goes through the document service and its Save. The results' copy of item 2
            ' must then show revision 2 and the new title without any reload.
            Dim doc = h.Service.GetWorkItem(h.Store.TeamFoundationServer, 2, Me)
            doc.Item.Title = "Brake controller firmware"
            doc.Save()
            Assert.Equal({"2", "Brake controller firmware"}, {ide.Results.WorkItems(1).Rev.ToString, ide.Results.WorkItems(1).Title})

            ' This save goes straight to the store, bypassing the document service. It reaches the
            ' interface window only through Results.Reload.
            Dim direct = h.Store.GetWorkItem(3)
            direct.Title = "Braking test plan"
            direct.Save()
            ide.Results.Reload()
            Assert.Equal({"2", "Braking test plan"}, {Rows(frm.tfsdrs_WitListView)(2)(1), Rows(frm.tfsdrs_WitListView)(2)(2)})

            ide.SelectResults(1, 2, 3)
            ' Changing the selection after Run must update the menu's count to "3".
            Assert.Equal("3", menu.tfsdrs_SelectedWorkitems.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AutomationCalls_CreateNavigateAndReadAttribute()
        Using ide As New Ide, boxes As New MessageBoxes
            Dim h = ide.Host
            ide.Connect.createWorkItem()
            Assert.Equal("created..8", boxes.Last)
            Assert.Equal({"DoorsProxy", "Braking"}, {h.Store.GetWorkItem(7).Type.Name, h.Store.GetWorkItem(7).Project.Name})

            Dim closed As New List(Of Integer)
            ' Every removed document's item id is recorded, so the test can tell whether
            ' navigating closed item 5's document.
            AddHandler h.Service.DocumentRemoved, Sub(s, e) closed.Add(CType(e.Document, IWorkItemDocument).Item.Id)
            ' doorsNavigate(5) must open a work item window on item 5 and keep its document open.
            ide.Connect.doorsNavigate(5)
            Assert.Contains(WorkItemWindow.OpenWindows, Function(w) w.Document.Item.Id = 5)
            Assert.DoesNotContain(5, closed)

            Dim frm = ide.ShowInterface(ide.Run())
            frm.tfsdrs_WitListView.Items(1).Selected = True
            ' Setting Selected doesn't raise Click, so OnClick is raised directly. This lets the
            ' add-in take row 1's item, item 2, as current before its title is read.
            Raise(frm.tfsdrs_WitListView, "OnClick", EventArgs.Empty)
            Assert.Equal("Implement the brake controller", ide.Connect.getWitAttribute("Title"))
        End Using
    End Sub

    <Fact>
    Public Sub CancelDialog_OkAndCancelCloseItWithTheirResult()
        Using boxes As New MessageBoxes
            Assert.Equal(DialogResult.OK, ShowAndClick(Function(d) d.OK_Button))
            Assert.Equal(DialogResult.Cancel, ShowAndClick(Function(d) d.Cancel_Button))
            ' Only the Cancel button produced a message box. The OK button showed none.
            Assert.Equal({"cancelled..."}, boxes.Texts)
        End Using
    End Sub

    ''' <summary>Shows a CancelDialog modally and clicks one of its buttons once it is up.</summary>
    Private Shared Function ShowAndClick(ByVal button As Func(Of CancelDialog, Button)) As DialogResult
        ' A Windows Forms timer ticks on the UI thread inside ShowDialog's modal loop, so the
        ' click happens once the dialog is up. Stop comes first so that the button is clicked only
        ' once. Using disposes both the dialog and the timer afterwards.
        Using dlg As New CancelDialog, t As New Timer With {.Interval = 30}
            AddHandler t.Tick, Sub()
                                   t.Stop()
                                   button(dlg).PerformClick()
                               End Sub
            t.Start()
            Return dlg.ShowDialog()
        End Using
    End Function
End Class
