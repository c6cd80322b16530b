' Shows TFS work items in one list view and the links of the selected item in a second, and routes
' link deletion, synchronization and drag-and-drop link creation through the tfsdrs_main object
' passed to the constructor. Each row's Tag holds its WorkItem or tfsdrs_Link, so handlers recover
' objects from the current selection rather than from separate state. Selecting a work item row
' rebuilds the link list from that item's Links. Private flags coordinate the event handlers: one
' marks a drag started here, one marks an external drag over the list, one marks a select-all in
' progress, and one carries a cancel request into the synchronize loop.
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Public Class tfsdrs_mainFrm
    ''' <summary>
    ''' Owner supplied by the constructor; dolog and the button handlers dereference it without a
    ''' null check.
    ''' </summary>
    Private _main As tfsdrs_main = Nothing
    ''' <summary>
    ''' Replaced by a new report on each synchronize click and handed to main.synchronizeWorkItem;
    ''' per-item exceptions and the completion message are appended to it.
    ''' </summary>
    Private _report As tfsdrs_Report = Nothing
    ''' <summary>
    ''' True from the start of an outbound drag until ItemDrag returns; DragOver and DragDrop return
    ''' early while it is set, so the list never acts as the drop target for its own drag, and
    ''' ItemDrag refuses to start a second drag.
    ''' </summary>
    Private _dragStart As Boolean = False
    ''' <summary>
    ''' Set by DragEnter and cleared by DragLeave or DragDrop; while set, SelectedIndexChanged skips
    ''' reloading links, so the rows DragOver selects under the cursor are not each loaded in turn.
    ''' </summary>
    Private _dragEnter As Boolean = False
    Private _dropApp As String = ""
    ''' <summary>
    ''' Raised only for the duration of a select-all so that the SelectedIndexChanged event fired
    ''' for every row does not reload the link list each time.
    ''' </summary>
    Private _doingSelectAll As Boolean = False
    Private _progLabel As String = ""
    ''' <summary>
    ''' Checked before and after each work item in the synchronize loop and cleared when synchronize
    ''' finishes; if it is set while no synchronize runs, the next synchronize stops before its
    ''' first item and then clears it.
    ''' </summary>
    Private _cancelPressed As Boolean = False

    ''' <summary>
    ''' Only raises the flag; the work item being synchronized at that moment still completes before
    ''' the loop notices it.
    ''' </summary>
    Public Sub doCancel()
        _cancelPressed = True

    End Sub

    Private Sub dolog(ByRef msg As String)
        _main.doLog(msg)
    End Sub
    Private ReadOnly Property main() As tfsdrs_main
        Get
            Return _main

        End Get

    End Property

    Public Sub New(ByVal main As tfsdrs_main)
        '' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        _main = main
    End Sub

    ''' <summary>
    ''' size becomes Maximum, increment becomes Step and startVal the current Value; the label text
    ''' set here stays until the first ProgressStep replaces it with a counter.
    ''' </summary>
    Public Sub ProgressInit(ByRef progMessage As String, ByVal startVal As Integer, ByVal size As Integer, ByVal increment As Integer)
        _progLabel = progMessage
        tfsdrs_ProgressLabel.Text = _progLabel
        tfsdrs_ProgressBar.Maximum = size
        tfsdrs_ProgressBar.Step = increment
        tfsdrs_ProgressBar.Value = startVal
        tfsdrs_ProgressBar.Show()

    End Sub

    ''' <summary>
    ''' Both numbers are derived from the bar itself: total is Maximum / Step and the current count
    ''' is Value / Step after advancing, each rounded by CInt. Example: Maximum 20, Step 5, Value 5
    ''' gives, after PerformStep raises Value to 10, the label "2 of 4".
    ''' </summary>
    Public Sub ProgressStep()
        Dim total As Integer = CInt(tfsdrs_ProgressBar.Maximum / tfsdrs_ProgressBar.Step)
        Dim [step] As Integer = 0
        tfsdrs_ProgressBar.PerformStep()
        [step] = CInt(tfsdrs_ProgressBar.Value / tfsdrs_ProgressBar.Step)
        tfsdrs_ProgressLabel.Text = [step].ToString & " of " & total.ToString
        tfsdrs_ProgressLabel.Refresh()
    End Sub

    ''' <summary>
    ''' Resetting Value to 0 leaves the bar ready for the next ProgressInit.
    ''' </summary>
    Public Sub ProgressClose()
        tfsdrs_ProgressLabel.Text = ""
        tfsdrs_ProgressBar.Value = 0
        tfsdrs_ProgressBar.Hide()
    End Sub

    Public Sub clearListview()
        tfsdrs_WitListView.Items.Clear()
        tfsdrs_LinkListView.Items.Clear()
    End Sub

    ''' <summary>
    ''' Locates the row by its key, the Id string that AddWitToForm stores in Name; SubItems 1 to 4
    ''' follow the Rev, Title, link count, Description order used there. A missing key yields no
    ''' item, and the resulting exception is swallowed, so an absent row is ignored.
    ''' </summary>
    Public Sub updateSingleListitem(ByRef wit As WorkItem)
        dolog("mainForm:updateSingleListitem:: " & wit.Id.ToString & "Rev. " & wit.Rev.ToString)
        If Me.Visible Then
            Dim item As ListViewItem

            Try
                item = tfsdrs_WitListView.Items(wit.Id.ToString)
                item.SubItems(1).Text = wit.Rev.ToString
                item.SubItems(2).Text = wit.Title
                item.SubItems(3).Text = wit.Links.Count.ToString
                item.SubItems(4).Text = wit.Description
                item.Tag = wit
                ' Setting Selected on a row that is already selected raises no
                ' SelectedIndexChanged, so links are redisplayed directly; otherwise selecting the
                ' row lets that handler display them.
                If item.Selected Then
                    displayWitLinks(wit)
                Else
                    item.Selected = True
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads the given revision from the store and refreshes the row only when the store returns an
    ''' item.
    ''' </summary>
    Public Sub updateSingleListitem(ByRef wstore As WorkItemStore, ByRef ID As Integer, ByRef Rev As Integer)
        Dim wit As WorkItem = Nothing
        wit = wstore.GetWorkItem(ID, Rev)
        If wit IsNot Nothing Then
            updateSingleListitem(wit)
        End If

    End Sub

    Public Sub AddWitToForm(ByRef wit As WorkItem)
        ' Work items of the proxy type are never listed.
        If wit.Type.Name.Equals(Utils.DRS_PROXY_TYPE) Then
            Return
        End If

        Dim item As ListViewItem = Nothing

        item = New ListViewItem()
        item.Text = wit.Id.ToString
        ' Name doubles as the lookup key used by updateSingleListitem.
        item.Name = wit.Id.ToString
        item.SubItems.Add(wit.Rev.ToString)
        item.SubItems.Add(wit.Title)
        item.SubItems.Add(wit.Links.Count.ToString)
        item.SubItems.Add(wit.Description)
        tfsdrs_WitListView.Items.Add(item)
        item.Tag = wit

    End Sub

    ''' <summary>
    ''' Wraps the link in a tfsdrs_Link, which supplies the displayed title, description and comment
    ''' and is kept in Tag for deletion and double-click navigation.
    ''' </summary>
    Public Sub AddLinkToForm(ByRef wit As WorkItem, ByRef lnk As Link)
        Dim tfsLnk As New tfsdrs_Link
        Dim item As ListViewItem
        Dim comment As String = ""
        Dim Ltitle As String = ""
        Dim Ldescription As String = ""
        tfsLnk.initialize(wit, lnk)

        Ltitle = tfsLnk.getTitle
        Ldescription = tfsLnk.getDescription
        comment = tfsLnk.getComment
        item = New ListViewItem
        ' The count is taken before the row is added, so the first column is a 0-based index: the
        ' first link shows 0, the third shows 2.
        item.Text = tfsdrs_LinkListView.Items.Count.ToString
        item.SubItems.Add(lnk.ArtifactLinkType.Name)
        item.SubItems.Add(Ltitle)
        item.SubItems.Add(Ldescription)
        item.SubItems.Add(comment)
        item.Tag = tfsLnk
        tfsdrs_LinkListView.Items.Add(item)
    End Sub

    Private Sub displayWitLinks(ByRef wit As WorkItem)
        Dim lnk As Link = Nothing
        dolog("mainForm:displayWitLinks:: " & wit.Id.ToString & "Rev. " & wit.Rev.ToString)
        'clear existing links
        tfsdrs_LinkListView.Items.Clear()

        'Set the cursor to an hourglass.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        For Each lnk In wit.Links
            AddLinkToForm(wit, lnk)
        Next

        '       Set the cursor to the default setting.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        tfsdrs_LinkListView.Refresh()
        ' The freshly filled list has no selection, so this disables the delete button.
        linkListActions()
    End Sub

    ''' <summary>
    ''' Returns the Tag of the first selected row, or Nothing when nothing is selected; count stays
    ''' 0 if reading the selection throws.
    ''' </summary>
    Private Function getSelectedListViewObject(ByRef listViewForm As ListView) As Object
        Dim count As Integer
        Dim item As ListViewItem = Nothing
        Dim selectedObj As Object = Nothing
        Try
            count = listViewForm.SelectedItems.Count
        Catch ex As Exception

        End Try

        If count > 0 Then
            item = listViewForm.SelectedItems(0)
            If item IsNot Nothing Then
                selectedObj = item.Tag
            End If
        End If

        Return selectedObj

    End Function

    Private Sub tfsdrs_WitListView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrs_WitListView.Click
        Dim wit As WorkItem = Nothing

        wit = getSelectedListViewObject(tfsdrs_WitListView)

        If wit IsNot Nothing Then
            ' main.currentWit is what the delete handler later refreshes, so it must follow the
            ' clicked row.
            _main.currentWit = wit
        End If

    End Sub

    Private Sub tfsdrs_WitListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrs_WitListView.SelectedIndexChanged
        Dim wit As WorkItem = Nothing
        If _dragEnter Then 'dragEnter pauses this handler if the mouse is moved over tfsdrs_WitListView
            Return
        End If

        ' Links are reloaded only for user-driven changes, not during select-all or an external
        ' drag.
        If _doingSelectAll = False Then
            Try

                wit = getSelectedListViewObject(tfsdrs_WitListView)
                If wit IsNot Nothing Then
                    displayWitLinks(wit)

                End If
            Catch ex As Exception
            End Try
        End If

    End Sub



    Private Sub tfsdrs_deleteLnkBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_deleteLnkBtn.Click
        Dim lnk As tfsdrs_Link = Nothing

        Try
            Dim wit As WorkItem = getSelectedListViewObject(tfsdrs_WitListView)
            lnk = getSelectedListViewObject(tfsdrs_LinkListView)

            ' Both a work item row and a link row must be selected before anything is deleted.
            If wit IsNot Nothing AndAlso lnk IsNot Nothing Then
                If main.deleteWorkItemLink(wit, lnk) Then
                    ' The row refreshed is main.currentWit, which the click handler set, not
                    ' necessarily the wit read from the selection above.
                    updateSingleListitem(main.currentWit)

                End If

            End If

        Catch ex As Exception
            ' Failures from lookup or deletion are shown to the user instead of being swallowed.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "TFS DOORS")
        End Try


    End Sub

    Private Sub tfsdrs_RefreshBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_RefreshBtn.Click
        main.refreshTFSDRS_Form()

    End Sub

    Private Sub tfsdrs_SynchBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_SynchBtn.Click
        Dim wit As WorkItem = Nothing
        Dim item As ListViewItem = Nothing
        Dim latestBaseline As String = ""
        Dim synchCount As Integer = 0
        Dim continues As Boolean = True
        Dim val As New Microsoft.VisualBasic.Collection

        Dim workItems As New Microsoft.VisualBasic.Collection
        _report = New tfsdrs_Report(Me, main.log)
        ' create a collection of the selected workitems
        '-Determine the number of selected links
        '-add the selected workitems to "WorkItems"

        Try
            synchCount = 0
            ' Every selected work item is queued, including ones without links; synchCount sums
            ' their link counts to size the progress bar. Example: items with 2, 0 and 3 links
            ' give synchCount 5, and all three are synchronized.
            For Each item In tfsdrs_WitListView.SelectedItems

                If item.Tag IsNot Nothing Then
                    wit = CType(item.Tag, WorkItem)
                    Try
                        synchCount += wit.Links.Count()
                        workItems.Add(wit)
                    Catch ex3 As Exception

                    End Try

                End If
            Next
            ' Multi-selection stays off for the run and is switched back on once it finishes.
            tfsdrs_WitListView.MultiSelect = False
        Catch ex As Exception

        End Try
        '-end create collection

        ' proceed with the status update if the collection contains links
        If synchCount > 0 Then
            Try
                Me.ProgressInit("Synchronizing Links..", 1, synchCount, 1)


                For Each wit In workItems
                    If _cancelPressed Then
                        Exit For
                    End If
                    ' continues is True only for the first work item; after a successful
                    ' synchronize the item is reloaded and its row refreshed.
                    If main.synchronizeWorkItem(wit, _report, continues, latestBaseline) Then
                        Try
                            wit.SyncToLatest()
                            updateSingleListitem(wit)
                        Catch ex2 As Exception
                            ' A failure on one item is reported and the loop moves on to the next.
                            _report.append("Exception:mainForm1 - " & ex2.Message)
                        End Try
                    End If
                    continues = False
                    If _cancelPressed Then
                        Exit For
                    End If
                Next
            Catch ex As Exception
                _report.append("Exception:mainForm2 - " & ex.Message)
            End Try
        Else
            _report.append("No Work Items Selected.....")
        End If
        ' The progress bar is closed on every path, including cancel and no selection.
        Me.ProgressClose()
        If _cancelPressed Then
            _cancelPressed = False
        Else
            _report.append("Syncrhonize Completed...")
        End If

        ' Unchecking raises the select-all handler, which deselects every row when the box had
        ' been checked.
        tfsdrs_SelectAll.Checked = False
        tfsdrs_WitListView.MultiSelect = True
        val.Clear()
        val = Nothing
    End Sub

    Private Sub tfsdrs_WitListView_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tfsdrs_WitListView.ItemDrag
        Dim wit As WorkItem = Nothing

        Dim uris As String = ""
        Dim locErrs As String = ""
        Dim items As New Microsoft.VisualBasic.Collection
        Dim item As ListViewItem = Nothing
        Dim dragResults As DragDropEffects

        ' Guards against starting a second drag while this one is still in progress.
        If _dragStart Then
            Return
        End If

        Try
            wit = getSelectedListViewObject(tfsdrs_WitListView)

            If Not (wit Is Nothing) Then
                'enter: 'DragStart Block
                _dragStart = True
                ' Only the first selected item's URI travels as the drag text, but every selected
                ' item is linked if the drop succeeds.
                uris = wit.Uri.AbsoluteUri

                For Each item In tfsdrs_WitListView.SelectedItems
                    wit = item.Tag
                    items.Add(wit)
                Next

                Try
                    dolog("starting drag: uris: " & uris & "   dragEffects: " & DragDropEffects.Copy.ToString)
                    ' DoDragDrop blocks until the drop completes and returns the effect the target
                    ' reported; only Copy leads to link creation.
                    dragResults = tfsdrs_WitListView.DoDragDrop(uris, System.Windows.Forms.DragDropEffects.Copy)
                    dolog("Drag results:   dragEffects: " & DragDropEffects.Copy.ToString)
                Catch ex As Exception
                    dolog("Drag Exception: " & ex.Message)
                End Try

                If dragResults = System.Windows.Forms.DragDropEffects.Copy Then
                    'create the work link:
                    For Each wit In items
                        ' For each selected item the TFS link is created first, and the DOORS-side
                        ' link only when that succeeds; an error on the DOORS side is logged and
                        ' the loop continues.
                        If main.createWitLinkAfterDragDrop(wit, uris, True, locErrs) Then
                            Try
                                _main.doorsClass.createWorkItemLink(uris, wit, 0, tfsdrs_Doors.DRS_SYNCH_SERIES.FirstAndLastInSeries, locErrs)
                            Catch ex As Exception
                                dolog(ex.Message)
                            End Try

                        End If

                    Next


                Else
                    dolog("Drag results:  dragResults != System.Windows.Forms.DragDropEffects.Copy")
                End If


            End If

        Catch ex As Exception

        End Try
        ' Reached even after an exception because the outer Catch swallows it, so a failed drag
        ' cannot leave dragging blocked.
        _dragStart = False

    End Sub


    Private Sub tfsdrs_WitListView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tfsdrs_WitListView.DragDrop
        Dim uris As String = ""
        Dim wit As WorkItem = Nothing

        Dim errMsg As String = ""
        ' No DragLeave follows a drop, so the drop ends what DragEnter started.
        _dragEnter = False
        tfsdrs_WitListView.MultiSelect = True
        If _dragStart Then
            Return
        End If

        ' The drop target is whichever row DragOver selected last, not the row under the drop
        ' point.
        wit = getSelectedListViewObject(tfsdrs_WitListView)

        If wit IsNot Nothing Then

            uris = e.Data.GetData(DataFormats.Text)

            dolog("Recieved uri: " + uris)

            ' Only text that Utils.isDoorsUrl accepts creates a link; other text is ignored
            ' without a message.
            If Utils.isDoorsUrl(uris) Then

                'enter:
                e.Data.SetData(wit.Uri.AbsoluteUri)

                ' The TFS link is created first; the item is reloaded, its row refreshed and the
                ' DOORS-side link made only when that succeeds.
                If main.createWitLinkAfterDragDrop(wit, uris, False, errMsg) Then
                    Try
                        wit.SyncToLatest()
                        updateSingleListitem(wit)
                        _main.doorsClass.createWorkItemLink(uris, wit, 0, tfsdrs_Doors.DRS_SYNCH_SERIES.FirstAndLastInSeries, errMsg)
                    Catch ex As Exception
                        dolog(ex.Message)
                    End Try


                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' With single selection, the row picked by DragOver replaces the previous selection instead of
    ''' adding to it. DragLeave or DragDrop restores MultiSelect.
    ''' </summary>
    Private Sub tfsdrs_WitListView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tfsdrs_WitListView.DragEnter
        'DOORS: Clear any preivously opened items if this changes.
        'Select All drag drop operations are not allowed.
        tfsdrs_WitListView.MultiSelect = False
        _dragEnter = True

        ' Any text payload is accepted here; whether it is a DOORS URL is checked only on drop.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = System.Windows.Forms.DragDropEffects.All
        Else
            e.Effect = System.Windows.Forms.DragDropEffects.None
        End If

    End Sub

    Private Sub tfsdrs_WitListView_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tfsdrs_WitListView.DragOver
        If _dragStart Then
            Return
        End If

        'DOORS: Change target item if cursor is moved onto a new item
        ' Drag coordinates arrive in screen space and must be converted before the hit test.
        Dim locationCursor As Point = tfsdrs_WitListView.PointToClient(New Point(e.X, e.Y))

        Dim selected As ListViewItem = tfsdrs_WitListView.GetItemAt(locationCursor.X, locationCursor.Y)


        If selected Is Nothing Then
            Return
        End If


        ' Selecting the hovered row raises SelectedIndexChanged, which returns early because
        ' _dragEnter is set, so links are not reloaded while dragging.
        If (Not selected.Selected) Then
            'DOORS: Added to ensure the item currently being dragged over is displayed.
            tfsdrs_WitListView.EnsureVisible(selected.Index)
            selected.Selected = True

        End If


    End Sub

    Private Sub tfsdrsTopcheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrsTopcheckBox.CheckedChanged
        ' Refresh repaints immediately after changing the window's z-order.
        Me.TopMost = tfsdrsTopcheckBox.Checked
        Me.Refresh()


    End Sub

    Private Sub tfsdrs_mainfrm__FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is cancelled and the form hidden, so the same instance and its lists survive for
        ' the owner to show again.
        e.Cancel = True
        Me.Hide()
    End Sub



    Private Sub tfsdrs_CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_CloseBtn.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Keeps the delete button enabled only while a link row is selected; it is re-evaluated on
    ''' click, mouse leave, selection change and after each refill.
    ''' </summary>
    Private Sub linkListActions()

        Dim selcount As Integer = 0
        Try
            selcount = tfsdrs_LinkListView.SelectedItems.Count
        Catch

        End Try

        If selcount > 0 Then
            tfsdrs_deleteLnkBtn.Enabled = True
        Else
            tfsdrs_deleteLnkBtn.Enabled = False
        End If

    End Sub

    Private Sub tfsdrs_LinkListView_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tfsdrs_LinkListView.MouseClick
        linkListActions()
    End Sub

    Private Sub tfsdrs_LinkListView_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrs_LinkListView.MouseLeave
        linkListActions()
    End Sub

    Private Sub tfsdrs_LinkListView_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tfsdrs_LinkListView.MouseDoubleClick
        Dim lnk As tfsdrs_Link = Nothing

        Try
            lnk = getSelectedListViewObject(tfsdrs_LinkListView)


            If lnk IsNot Nothing Then
                lnk.NavigateToTarget()
            Else
                MsgBox("Unable to determine selected link item....")
            End If
        Catch ex As Exception

        End Try


    End Sub


    Private Sub tfsdrs_mainFrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = True
        ' Setting the box raises its CheckedChanged handler, which assigns TopMost again from the
        ' checked state.
        tfsdrsTopcheckBox.Checked = True
        tfsdrs_deleteLnkBtn.Enabled = False

        Me.Refresh()
    End Sub

    Private Sub selectAll(ByRef selected As Boolean)
        Dim item As ListViewItem = Nothing
        ' Multi-selection is switched on first; otherwise selecting each row in turn would leave
        ' only the last one selected.
        tfsdrs_WitListView.MultiSelect = True

        For Each item In tfsdrs_WitListView.Items
            item.Selected = selected
        Next
        tfsdrs_LinkListView.Refresh()

    End Sub

    Private Sub tfsdrs_SelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_SelectAll.CheckedChanged
        ' The flag must be raised before selectAll and lowered afterwards so per-row selection
        ' events do not reload links.
        _doingSelectAll = True

        With tfsdrs_SelectAll
            selectAll(.Checked)

        End With

        _doingSelectAll = False

    End Sub

    Private Sub tfsdrs_LinkListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_LinkListView.SelectedIndexChanged
        linkListActions()
    End Sub

    Private Sub tfsdrs_WitListView_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrs_WitListView.DragLeave
        ' Clears the drag flag and restores multi-selection, undoing DragEnter when the drag
        ' leaves without a drop.
        _dragEnter = False
        tfsdrs_WitListView.MultiSelect = True

    End Sub

    Private Sub tfsdrs_WitListView_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles tfsdrs_WitListView.ItemChecked

    End Sub
End Class
