Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports TFS_DOORS_WitTabControl
Imports VisualStudioStandIn

''' <summary>The work item form's "DOORS Links" tab (TFS_DOORS_WitTabControl), sited by the work item window.</summary>
Public Class TabControlTests

    ''' <summary>The window's DOORS Links tab, brought to the front as a user does.</summary>
    Private Shared Function TabOf(ByVal w As WorkItemWindow) As tfsdrs_WitTabControl
        ' Single throws unless the window hosts exactly one such control, so a form with the tab
        ' missing or doubled fails here rather than later.
        Dim tab = w.HostedControls.OfType(Of tfsdrs_WitTabControl).Single
        ' The control's direct parent must be a TabPage or the cast throws; selecting that page
        ' brings the tab to the front.
        w.Tabs.SelectedTab = CType(tab.Parent, TabPage)
        Return tab
    End Function

    ''' <summary>
    ''' Each list row becomes an array of its sub-item texts in column order, the first being the
    ''' item's own text, e.g. {"0", "DoorsLinkType", "ID: BR-1  Module: ...", object text, proxy
    ''' URI}.
    ''' </summary>
    Private Shared Function LinkRows(ByVal tab As tfsdrs_WitTabControl) As List(Of String())
        Return tab.tfsdrs_LinkListView.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray).ToList
    End Function

    ''' <summary>
    ''' Wraps the text as plain-text data and calls the list view's OnDragDrop by name. Only the
    ''' drop handler's own checks run, with no DragEnter beforehand. The effect offered is Copy.
    ''' </summary>
    Private Shared Sub DropText(ByVal tab As tfsdrs_WitTabControl, ByVal text As String)
        Dim data As New DataObject(DataFormats.Text, text)
        Raise(tab.tfsdrs_LinkListView, "OnDragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy))
    End Sub

    <Fact>
    Public Sub ShowLinks_ListsEachDoorsLinkFromItsProxy()
        ' Work item 1 is shown with two DOORS links. Each row's first column is its zero-based
        ' position in the list.
        Dim h As New Host
        Dim rows = LinkRows(TabOf(h.Show(1)))
        Assert.Equal(2, rows.Count)
        Assert.Equal({"0", "DoorsLinkType", "ID: BR-1  Module: /Automotive/Braking Requirements",
                      "The vehicle shall stop within 45 m from 100 km/h.", "vstfs:///WorkItemTracking/WorkItem/4"}, rows(0))
        Assert.Equal("1", rows(1)(0))
        Assert.Equal("ID: BR-2  Module: /Automotive/Braking Requirements", rows(1)(2))
    End Sub

    <Fact>
    Public Sub DropDoorsUrl_MakesLinkProxyAndDoorsLink()
        Dim h As New Host
        Dim w = h.Show(2)
        Dim tab = TabOf(w)
        Using boxes As New MessageBoxes
            ' Url(n) pairs with Doors.Objects(n - 1): Url(4) is BR-4, which is Objects(3) below.
            DropText(tab, h.Url(4))
            Assert.Contains("DOORS Link to WIT: 2 Created Successfully....", boxes.Last)
        End Using
        Dim wit = h.Store.GetWorkItem(2)
        ' Rev 2 means the drop saved work item 2 once.
        Assert.Equal(2, wit.Rev)
        Dim lnk = CType(wit.Links.Single, ExternalLink)
        Assert.Equal("DoorsLinkType", lnk.ArtifactLinkType.Name)
        Assert.Equal(h.Url(4), lnk.LinkedArtifactUri)
        ' The proxy's id is the last "/"-separated part of the link comment, so a comment ending
        ' in "/7" points at work item 7.
        Dim proxy = h.Store.GetWorkItem(CInt(lnk.Comment.Split("/"c).Last))
        Assert.Equal("DoorsProxy", proxy.Type.Name)
        Assert.Equal("Braking\Doors", proxy.AreaPath)
        Assert.Equal("BR-4", proxy.Fields("Object Id").Value)
        Assert.Equal("The parking brake shall hold the vehicle on a 20 % slope.", proxy.Fields("Object Text").Value)
        ' The proxy points back at the work item that received the drop. DOORS object BR-4 gets
        ' its own link to work item 2 as well.
        Assert.Equal({"YES", "2", "vstfs:///WorkItemTracking/WorkItem/2"}, {proxy.Fields("Blocked").Value, proxy.Fields("WID").Value, proxy.Fields("WID URL").Value})
        Assert.Equal(2, h.Doors.Objects(3).Links.Single.WitId)
        Assert.Equal("ID: BR-4  Module: /Automotive/Braking Requirements", LinkRows(tab).Single()(2))
    End Sub

    <Fact>
    Public Sub Drop_RefusesTextThatIsNoUrlAndDeletedOrReadOnlyObjects()
        Dim h As New Host
        Dim tab = TabOf(h.Show(2))
        Using boxes As New MessageBoxes
            ' Each drop is checked and refused with its own message. None of the three changes the
            ' work item, the list or DOORS.
            DropText(tab, "http://localhost/x")
            Assert.Equal("URL: http://localhost/x is not a valid DOORS URL...", boxes.Last)
            DropText(tab, h.Url(5))
            Assert.Contains("Soft Deleted", boxes.Last)
            DropText(tab, h.Url(6))
            Assert.Contains("No Write access", boxes.Last)
        End Using
        Assert.Empty(h.Store.GetWorkItem(2).Links)
        Assert.Empty(LinkRows(tab))
        ' Objects(5), the one without write access, keeps its single earlier link to work item 3.
        Assert.Equal(3, h.Doors.Objects(5).Links.Single.WitId)
    End Sub

    <Fact>
    Public Sub DropUrlDoorsCannotDescribe_MakesTheLinkWithoutDataWhenTheUserContinues()
        Dim h As New Host
        Dim tab = TabOf(h.Show(2))
        ' An object that DOORS cannot find, so no data comes back for the link.
        Dim url = h.Url(4).Replace("-O-4-", "-O-9-")
        ' Boxes are answered "OK", so the user continues past the warning.
        Using boxes As New MessageBoxes("OK")
            DropText(tab, url)
            ' The first box warns that no attribute data came back. The last one carries the DOORS
            ' error for the missing object.
            Assert.Contains("Unable to Retrieve DOORS Attribute Data", boxes.Texts(0))
            Assert.Contains("Unable to locate object", boxes.Last)
        End Using
        Dim lnk = CType(h.Store.GetWorkItem(2).Links.Single, ExternalLink)
        Assert.Equal(url, lnk.LinkedArtifactUri)
        ' The link and its proxy are still made, even with no DOORS data behind them.
        Assert.Equal("DoorsProxy", h.Store.GetWorkItem(CInt(lnk.Comment.Split("/"c).Last)).Type.Name)
    End Sub

    <Fact>
    Public Sub DragHeaderLabelOntoDoorsObject_MakesTheLinksOrSaysWhyNot()
        Dim h As New Host
        Dim tab = TabOf(h.Show(2))
        ' The left button is held at (5, 5), so the move is made with the button down.
        Dim move As New MouseEventArgs(MouseButtons.Left, 0, 5, 5, 0)
        Dim drop As New DropOnDoors(h.Doors.Objects(3))
        Using boxes As New MessageBoxes
            ' The handlers are called by name. The sender is the DOORS object the drag lands on;
            ' here it is Objects(5), which has no write access.
            CallHandler(tab, "tfsWitTab_Lbl1_MouseMove", New DropOnDoors(h.Doors.Objects(5)), move)
            Assert.Equal("Unable to create link - No Write access to DOORS object...", boxes.Last)
            ' Each later attempt enters the label again before moving, as a user's pointer would.
            CallHandler(tab, "tfsWitTab_Lbl1_MouseEnter", tab.tfsWitTab_Lbl1, EventArgs.Empty)
            CallHandler(tab, "tfsWitTab_Lbl1_MouseMove", New DropOnDoors(h.Doors.Objects(4)), move)
            Assert.Equal("Unable to create link - DOORS Object is Soft Deleted...", boxes.Last)
            Assert.Empty(h.Store.GetWorkItem(2).Links)
            CallHandler(tab, "tfsWitTab_Lbl1_MouseEnter", tab.tfsWitTab_Lbl1, EventArgs.Empty)
            CallHandler(tab, "tfsWitTab_Lbl1_MouseMove", drop, move)
            ' The drag carries work item 2's URI to the DOORS object.
            Assert.Equal("vstfs:///WorkItemTracking/WorkItem/2", drop.Dragged)
            Assert.Contains("TFS Link Created Successfully....", boxes.Last)
            ' One final box reports both sides: the TFS link and the DOORS link.
            Assert.Contains("DOORS Link Created Successfully....", boxes.Last)
        End Using
        Assert.Equal(h.Url(4), CType(h.Store.GetWorkItem(2).Links.Single, ExternalLink).LinkedArtifactUri)
        Assert.Equal(2, h.Doors.Objects(3).Links.Single.WitId)
    End Sub

    <Fact>
    Public Sub Synchronize_UpdatesProxiesAndDoorsAndReports()
        Dim h As New Host
        ' BR-2's proxy holds no Object Text: TFS gives an empty field the value Nothing.
        Dim empty = h.Store.GetWorkItem(5)
        ' Synchronizing must then fill this field from DOORS, as checked below, so an empty value
        ' must not be skipped.
        empty.Fields("Object Text").Value = Nothing
        empty.Save()
        Dim tab = TabOf(h.Show(1))
        Using boxes As New MessageBoxes("OK")
            tab.tfsdrs_SynchBtn.PerformClick()
            Assert.Contains("Synchronizing 3 BiDirectional Links", boxes.Texts(0))
            Assert.Equal("Synchronize completed....", boxes.Last)
        End Using
        ' The report is read before the report windows are closed.
        Dim report = ReportText()
        CloseReports()
        Assert.Contains("Updated Field: Object Text", report)
        Assert.Contains("Updated Field: Priority", report)
        Dim proxy = h.Store.GetWorkItem(4)
        Assert.Equal("The vehicle shall stop within 40 m from 100 km/h.", proxy.Fields("Object Text").Value)
        ' Each updated proxy gets a non-empty synchronization stamp.
        Assert.NotEqual("", proxy.Fields("Last Synchronized On").Value)
        Assert.Equal("The brake pedal force shall not exceed 500 N.", h.Store.GetWorkItem(5).Fields("Object Text").Value)
        ' Synchronizing also writes the work item title into the DOORS side of the link.
        Assert.Equal("Stopping distance", h.Doors.Objects(1).Links.Single.WitTitle)
    End Sub

    <Fact>
    Public Sub Synchronize_WithoutLinksOrCancelled_SaysSo()
        Dim h As New Host
        Using boxes As New MessageBoxes
            TabOf(h.Show(2)).tfsdrs_SynchBtn.PerformClick()
            ' Work item 2 has no links, so synchronizing stops with this message before doing any
            ' work.
            Assert.Equal("There Are No Links To Be Syncrhronized...", boxes.Last)
        End Using
        Dim tab = TabOf(h.Show(1))
        ' Cancel is pressed on the first DOORS change, so proxy 5 (BR-2) keeps its Medium priority
        ' and gets no stamp.
        AddHandler h.Doors.Changed, Sub() tab.tfsdrs_CancelBtn.PerformClick()
        Using boxes As New MessageBoxes("OK")
            tab.tfsdrs_SynchBtn.PerformClick()
            Assert.Equal("Operation Cancelled...", boxes.Last)
        End Using
        CloseReports()
        Assert.Equal("Medium", h.Store.GetWorkItem(5).Fields("Priority").Value)
        Assert.Equal("", h.Store.GetWorkItem(5).Fields("Last Synchronized On").Value)
    End Sub

    <Fact>
    Public Sub DeleteOneLink_RemovesBothSidesAndRetiresProxy()
        Dim h As New Host
        Dim tab = TabOf(h.Show(1))
        ' Row 0 is BR-1, whose proxy is work item 4.
        tab.tfsdrs_LinkListView.Items(0).Selected = True
        Using boxes As New MessageBoxes("OK")
            tab.tfsdrs_deleteLnkBtn.PerformClick()
            Assert.Contains("Deleting Link To ID: BR-1", boxes.Texts(0))
        End Using
        Dim wit = h.Store.GetWorkItem(1)
        Assert.DoesNotContain(wit.Links, Function(l) Utils.getLinkURL(l) = h.Url(1))
        ' Work item 1 had three links, one of them not listed on the tab. Only the BR-1 link goes.
        Assert.Equal(2, wit.Links.Count)
        ' DOORS object BR-1 loses its back-link too.
        Assert.Empty(h.Doors.Objects(0).Links)
        Dim proxy = h.Store.GetWorkItem(4)
        Assert.Equal("Deleted", proxy.State)
        ' The proxy is retired rather than destroyed: its state becomes Deleted and it moves under
        ' the Deleted area.
        Assert.Equal("Braking\Doors\Deleted", proxy.AreaPath)
    End Sub

    <Fact>
    Public Sub DeleteLinkNotFoundAmongTheDoorsLinks_SaysSoAndKeepsTheProxy()
        Dim h As New Host
        ' Without DoorsLinkType the dropped link falls back to "Workitem Hyperlink", which the tab lists but cannot find to remove.
        h.Store.RegisteredLinkTypes.Remove("DoorsLinkType")
        Dim tab = TabOf(h.Show(2))
        Using boxes As New MessageBoxes("OK")
            DropText(tab, h.Url(4))
        End Using
        Dim lnk = h.Store.GetWorkItem(2).Links.Single
        Assert.Equal("Workitem Hyperlink", lnk.ArtifactLinkType.Name)
        tab.tfsdrs_LinkListView.Items(0).Selected = True
        Using boxes As New MessageBoxes("OK")
            tab.tfsdrs_deleteLnkBtn.PerformClick()
            ' The tab lists the hyperlink but finds no DOORS link to match it, so the delete ends
            ' with an "out of range" error.
            Assert.Contains("out of range", boxes.Last)
        End Using
        Assert.Single(h.Store.GetWorkItem(2).Links)
        ' Nothing is removed: the link stays and its proxy is not retired.
        Assert.NotEqual("Deleted", h.Store.GetWorkItem(CInt(lnk.Comment.Split("/"c).Last)).State)
    End Sub

    <Fact>
    Public Sub DeleteSeveralLinks_ReportsEachOutcomeAndCanBeCancelledAfterTheCurrentLink()
        Dim h As New Host
        Dim tab = TabOf(h.Show(1))
        tab.tfsdrs_LinkListView.Items(0).Selected = True
        tab.tfsdrs_LinkListView.Items(1).Selected = True
        Using boxes As New MessageBoxes("OK")
            tab.tfsdrs_deleteLnkBtn.PerformClick()
            Assert.Contains("Deleting 2 Links....", boxes.Texts(0))
            Assert.Equal("Delete Completed...", boxes.Last)
        End Using
        CloseReports()
        ' Two of the three links go, and Rev 2 shows both removals went into a single save.
        Assert.Equal(1, h.Store.GetWorkItem(1).Links.Count)
        Assert.Equal(2, h.Store.GetWorkItem(1).Rev)
        ' Both rows are gone from the list.
        Assert.Empty(LinkRows(tab))

        ' On work item 3, BR-3 is deleted but BR-6 (Objects(5), no write access) fails. The report
        ' lists each outcome.
        tab = TabOf(h.Show(3))
        tab.tfsdrs_LinkListView.Items(0).Selected = True
        tab.tfsdrs_LinkListView.Items(1).Selected = True
        Using boxes As New MessageBoxes("OK")
            tab.tfsdrs_deleteLnkBtn.PerformClick()
        End Using
        Dim report = ReportText()
        CloseReports()
        Assert.Contains("Link Deleted: ID: BR-3", report)
        Assert.Contains("Unable to Delete Link: ID: BR-6", report)
        ' BR-6's link to work item 3 survives in DOORS.
        Assert.Equal(3, h.Doors.Objects(5).Links.Single.WitId)

        ' A fresh host brings back the original links.
        h = New Host
        tab = TabOf(h.Show(1))
        tab.tfsdrs_LinkListView.Items(0).Selected = True
        tab.tfsdrs_LinkListView.Items(1).Selected = True
        ' Cancel is pressed on the report dialog at the first DOORS change. The current link
        ' finishes and the next one is not started.
        AddHandler h.Doors.Changed, Sub() Application.OpenForms.OfType(Of tfsdrs_ReportDialog).Single.CancelButton.PerformClick()
        Using boxes As New MessageBoxes("OK")
            tab.tfsdrs_deleteLnkBtn.PerformClick()
            Assert.Equal("Delete Cancelled...", boxes.Last)
        End Using
        CloseReports()
        ' BR-1 is removed on the DOORS side, BR-2 is kept, and work item 1 keeps two of its three
        ' links.
        Assert.Empty(h.Doors.Objects(0).Links)
        Assert.Single(h.Doors.Objects(1).Links)
        Assert.Equal(2, h.Store.GetWorkItem(1).Links.Count)
    End Sub

    <Fact>
    Public Sub Attributes_OpensTheProxyInTheWorkItemWindow()
        Dim h As New Host
        Dim tab = TabOf(h.Show(1))
        ' Row 1 is BR-2, whose proxy is work item 5.
        tab.tfsdrs_LinkListView.Items(1).Selected = True
        Dim closed As New List(Of Integer)
        AddHandler h.Service.DocumentRemoved, Sub(s, e) closed.Add(CType(e.Document, IWorkItemDocument).Item.Id)
        tab.tfsdrs_ShowProxyBtn.PerformClick()
        Assert.Contains(WorkItemWindow.OpenWindows, Function(w) w.Document.Item.Id = 5)
        ' Opening the proxy closes no document.
        Assert.Empty(closed)
    End Sub
End Class
