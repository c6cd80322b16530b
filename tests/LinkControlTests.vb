Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports TFS_DOORS_LinkControl
Imports VisualStudioStandIn

''' <summary>The link dialog control of a DOORS link (TFS_DOORS_LinkControl), opened by the work item window.</summary>
Public Class LinkControlTests

    ''' <summary>Opens a work item's link (by default work item 1's link to BR-1) in its dialog, as the link dialog does.</summary>
    Private Shared Function OpenLink(ByVal h As Host, Optional ByVal id As Integer = 1, Optional ByVal index As Integer = 0) As tfsDrs_LinkControl
        ' Opens the work item, then has its window open the link at the given index in the dialog
        ' registered for its link type, which Host maps DoorsLinkType to.
        Dim w = h.Show(id)
        Dim dlg = w.OpenLink(w.Document.Item.Links(index), Nothing)
        ' Single fails the test unless the dialog hosts exactly one link control.
        Return dlg.Controls.OfType(Of tfsDrs_LinkControl).Single
    End Function

    ''' <summary>
    ''' Returns one column of a list view in row order, where column 0 holds the attribute names and
    ''' column 1 holds their values.
    ''' </summary>
    Private Shared Function Cells(ByVal lv As ListView, ByVal column As Integer) As String()
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(column).Text).ToArray
    End Function

    <Fact>
    Public Sub Open_ListsUrlAndImportedAttributesFromTheProxy_OkKeepsTheLink_AddModeRefuses()
        Dim h As New Host
        Dim ctl = OpenLink(h)
        ' The URL comes first, followed by the imported attributes, and BR-1's Object Heading is
        ' empty.
        Assert.Equal({"URL", "Object Id", "Module", "Object Heading", "Object Text", "Priority"}, Cells(ctl.tfsdrs_lcListView, 0))
        Assert.Equal({h.Url(1), "BR-1", "/Automotive/Braking Requirements", "", "The vehicle shall stop within 45 m from 100 km/h.", "Medium"}, Cells(ctl.tfsdrs_lcListView, 1))
        Assert.Equal("DoorsLinkType", ctl.GetDisplayName("anything"))
        ' The window is fetched again so that the link object and the link list can be compared
        ' after OK is pressed.
        Dim w = h.Show(1)
        Dim lnk = w.Document.Item.Links(0)
        ' After OK, the very same link object is still the work item's first link and the first
        ' list row's Tag, so pressing OK does not replace the link.
        ctl.FindForm.AcceptButton.PerformClick()
        Assert.Same(lnk, w.Document.Item.Links(0))
        Assert.Same(lnk, w.LinkList.Items(0).Tag)
        Using boxes As New MessageBoxes
            ' Passing no link with the type name asks for Add mode, which the window refuses by
            ' returning Nothing and showing a box.
            Assert.Null(h.Show(1).OpenLink(Nothing, "DoorsLinkType"))
            Assert.Equal("Please Use the DOORS Links Tab or DOORS Anchor Icon to Add New Links to This WorkItem...", boxes.Last)
            ' The control in Add mode holds no link: its pictures and buttons do nothing.
            Dim addCtl As New tfsDrs_LinkControl
            addCtl.Initialize(w, Microsoft.TeamFoundation.WorkItemTracking.Controls.DisplayMode.Add, Nothing)
            Raise(addCtl.NavigateButtonPicture, "OnClick", EventArgs.Empty)
            Raise(addCtl.PlusButton, "OnClick", EventArgs.Empty)
            Raise(addCtl.tfsdrs_SynchBtn, "OnClick", EventArgs.Empty)
            ' Exactly two boxes are counted over the whole block, and the refusal is the first of
            ' them.
            Assert.Equal(2, boxes.Texts.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ExpandAndSynchronize_MarksDifferencesThenTakesDoorsValues()
        Dim h As New Host
        Dim ctl = OpenLink(h)
        ' The collapsed height is kept so the test can check that Minus shrinks the control back
        ' to it.
        Dim collapsed = ctl.Height
        Raise(ctl.PlusButton, "OnClick", EventArgs.Empty)
        ' The rows run URL, Object Id, Module, Object Heading, Object Text, Priority, so Skip(5)
        ' leaves only Priority, which DOORS holds as High while the work item holds Medium.
        Assert.Equal({"High"}, Cells(ctl.tfsdrs_ListView1, 1).Skip(5).ToArray)
        ' The query is lazy, so the later check re-evaluates it against the rows as they are after
        ' synchronizing.
        Dim red = ctl.tfsdrs_lcListView.Items.Cast(Of ListViewItem).Where(Function(i) i.BackColor = Drawing.Color.Red).Select(Function(i) i.Text)
        Assert.Equal({"Object Text", "Priority"}, red.ToArray)
        Assert.True(ctl.tfsdrs_SynchBtn.Enabled)
        Using boxes As New MessageBoxes
            ' Synchronizing writes the DOORS values into work item 4, whose fields hold this
            ' link's imported attributes, and then opens a report.
            ctl.tfsdrs_SynchBtn.PerformClick()
            Assert.StartsWith("Synchronize Completed Successfully...", boxes.Last)
        End Using
        Assert.Contains("Updated Field: Object Text", ReportText())
        ' The report dialog is closed so that it does not stay open for later tests.
        CloseReports()
        Assert.Empty(red)
        Assert.Equal("High", ctl.tfsdrs_lcListView.Items("Priority").SubItems(1).Text)
        Assert.Equal("High", h.Store.GetWorkItem(4).Fields("Priority").Value)
        Raise(ctl.MinusButton, "OnClick", EventArgs.Empty)
        Assert.Equal(collapsed, ctl.Height)
    End Sub

    <Fact>
    Public Sub Synchronize_ReadOnlyObjectSaysWhyAndKeepsTheRows()
        Dim h As New Host
        ' The second link (index 1) of work item 3 points at a DOORS object without write access.
        Dim ctl = OpenLink(h, 3, 1)
        Raise(ctl.PlusButton, "OnClick", EventArgs.Empty)
        Using boxes As New MessageBoxes
            ctl.tfsdrs_SynchBtn.PerformClick()
            Assert.Equal("Unable to synch link - No Write access to DOORS object...", boxes.Last)
        End Using
        CloseReports()
        ' After the refusal, the row keeps its old text and its red mark, and work item 7 is left
        ' unchanged.
        Assert.Equal("The braking system shall meet the regulation.", ctl.tfsdrs_lcListView.Items("Object Text").SubItems(1).Text)
        Assert.Equal(Drawing.Color.Red, ctl.tfsdrs_lcListView.Items("Object Text").BackColor)
        Assert.Equal("The braking system shall meet the regulation.", h.Store.GetWorkItem(7).Fields("Object Text").Value)
    End Sub

    <Fact>
    Public Sub RealTimeView_ListsEveryAttribute_KeepsRowsOnDoorsError()
        Dim h As New Host
        Dim ctl = OpenLink(h)
        Raise(ctl.PlusButton, "OnClick", EventArgs.Empty)
        ' Selecting the second tab lists every DOORS attribute of the object, 8 rows in all,
        ' including Created By.
        ctl.TabControl1.SelectedTab = ctl.TabPage2
        Assert.Contains("Created By", Cells(ctl.tfsdrs_lcListView2, 0))
        Assert.Equal(8, ctl.tfsdrs_lcListView2.Items.Count)
        ' Going back to the first tab makes the next selection of TabPage2 a real tab change.
        ctl.TabControl1.SelectedTab = ctl.TabPage1
        Dim url = h.Url(1)
        ' Url(1) is Objects(0), so this removes the object the link points at, and the box names
        ' its URL while the 8 rows stay.
        h.Doors.Objects.RemoveAt(0)
        Using boxes As New MessageBoxes
            ctl.TabControl1.SelectedTab = ctl.TabPage2
            Assert.Equal("Unable to locate object " & url & " In the current DOORS Database...", boxes.Last)
        End Using
        Assert.Equal(8, ctl.tfsdrs_lcListView2.Items.Count)
    End Sub

    <Fact>
    Public Sub ViewValue_OpensTheViewerForTheSelectedRowOnly()
        Dim h As New Host
        Dim ctl = OpenLink(h)
        ' The view button stays disabled until a row is selected.
        Assert.False(ctl.tfsdrs_lcviewbtn.Enabled)
        ctl.tfsdrs_lcListView.Items("Object Id").Selected = True
        Assert.True(ctl.tfsdrs_lcviewbtn.Enabled)
        ctl.tfsdrs_lcviewbtn.PerformClick()
        ' The most recently opened viewer is the one this click just opened.
        Dim viewer = Application.OpenForms.OfType(Of tfsdrsViewer).Last
        Assert.Equal({"Object Id", "BR-1"}, {viewer.tfsdrs_atrName.Text, viewer.tfsdrs_atrValue.Text})
        viewer.Close()
    End Sub
End Class
