Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports TFS_DOORS_WitHeaderControl

''' <summary>The DOORS badge on the work item form (TFS_DOORS_WitHeaderControl).</summary>
Public Class HeaderControlTests
    <Fact>
    Public Sub DragBadgeOntoDoorsObject_MakesTheLinksOncePerPress()
        Dim h As New Host
        Dim badge = h.Show(2).HostedControls.OfType(Of tfsdrs_WitHeaderControl).Single
        ' The target is the fourth DOORS object (index 3), the one Host.Url(4) names, so the link
        ' checked below must point at its URL.
        Dim drop As New DropOnDoors(h.Doors.Objects(3))
        Dim left As New MouseEventArgs(MouseButtons.Left, 0, 5, 5, 0)
        Using boxes As New MessageBoxes
            ' The handlers are invoked directly by reflection, with the DropOnDoors object as the
            ' sender of each move, and drop.Drags counts the drags that reach it.
            CallHandler(badge, "tfsdrs_TextBox1_MouseDown", badge.tfsdrs_TextBox1, left)
            CallHandler(badge, "tfsdrs_TextBox1_MouseMove", drop, left)
            ' A second move during the same press leaves Drags at 1, so each mouse-down starts at
            ' most one drag.
            CallHandler(badge, "tfsdrs_TextBox1_MouseMove", drop, left)
            Assert.Equal(1, drop.Drags)
            Assert.Equal("vstfs:///WorkItemTracking/WorkItem/2", drop.Dragged)
            Assert.Contains("TFS Link Created Successfully....", boxes.Last)
            Assert.Contains("DOORS Link Created Successfully....", boxes.Last)
            ' A fresh press on the control itself starts a second drag, but because the links
            ' already exist, the box reports the duplicate instead of creating a new link.
            CallHandler(badge, "tfsdrs_WitHeaderControl_MouseDown", badge, left)
            CallHandler(badge, "tfsdrs_WitHeaderControl_MouseMove", drop, left)
            Assert.Equal(2, drop.Drags)
            Assert.Contains("Already exists in TFS", boxes.Last)
        End Using
        ' Single requires that work item 2 still holds exactly one external link after both drops,
        ' and its Comment ends in the id of the work item whose Object Id is BR-4.
        Dim lnk = CType(h.Store.GetWorkItem(2).Links.Single, ExternalLink)
        Assert.Equal(h.Url(4), lnk.LinkedArtifactUri)
        Assert.Equal("BR-4", h.Store.GetWorkItem(CInt(lnk.Comment.Split("/"c).Last)).Fields("Object Id").Value)
        Assert.Equal(2, h.Doors.Objects(3).Links.Single.WitId)
    End Sub

    <Fact>
    Public Sub Hover_ShowsTheDragHint()
        Dim h As New Host
        Dim badge = h.Show(2).HostedControls.OfType(Of tfsdrs_WitHeaderControl).Single
        ' Hovering is raised by reflection, and the tooltip window's text is trimmed before it is
        ' compared.
        Raise(badge, "OnMouseHover", EventArgs.Empty)
        Assert.Equal("Use To Drag And Drop WorkItem To DOORS...", ToolTipText(badge.ToolTipDrsIcon).Trim)
    End Sub
End Class
