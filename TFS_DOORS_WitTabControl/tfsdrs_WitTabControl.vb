' Shows the current work item's links whose URL passes Utils.isDoorsUrl as list rows, and lets the
' user add links by drag and drop, delete, navigate, open the linked proxy work item, or
' synchronize. The host hands in the service provider through SetSite and the work item through
' WorkItemDatasource. InvalidateDatasource then creates or refreshes one shared tfsdrs_Manager and
' rebuilds the list. Most actions are handed to that manager, which gets the same provider and
' work item. Cancellation is shared: the Cancel button sets _cancelPressed and forwards to the
' manager, and the bulk delete loop polls that flag between links.
Imports System.ComponentModel
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices

Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client

Imports System.IO.Directory
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking

Partial Public Class tfsdrs_WitTabControl
    Implements IWorkItemControl

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Sets the local flag polled by the bulk delete loop and also tells the manager, so both this
    ''' control's loop and any manager operation see the request.
    ''' </summary>
    Public Sub doCancel()
        _cancelPressed = True
        _manager.doCancel()
    End Sub

    Private _properties As System.Collections.Specialized.StringDictionary
    Private _readOnly As Boolean = False
    Private m_serviceProvider As IServiceProvider
    Private m_workItem As WorkItem
    Private m_fieldName As String
    ''' <summary>
    ''' Created lazily by initialize. The drag, drop, delete, sync and logging paths all dereference
    ''' it, so they rely on InvalidateDatasource having run first.
    ''' </summary>
    Private _manager As tfsdrs_Manager = Nothing
    ''' <summary>
    ''' Stops MouseMove on the header label from starting a second drag while the button stays down;
    ''' MouseEnter clears it.
    ''' </summary>
    Private _dragStarted As Boolean = False
    ''' <summary>
    ''' Polled by the bulk delete loop. It is reset at the start of each delete and after a cancel
    ''' has been reported.
    ''' </summary>
    Private _cancelPressed As Boolean = False
    Const TFS_GRAB_MESSAGE As String = "Use To Drag or Drop between WorkItem And DOORS ..."


#Region "IWorkItemControl Implementation"

    Public Property Properties() As System.Collections.Specialized.StringDictionary _
    Implements IWorkItemControl.Properties
        Get
            Properties = Me._properties
        End Get
        Set(ByVal Value As System.Collections.Specialized.StringDictionary)
            _properties = Value
        End Set
    End Property

    Public Property [ReadOnly]() As Boolean _
    Implements IWorkItemControl.ReadOnly
        Get
            [ReadOnly] = _readOnly
        End Get
        Set(ByVal Value As Boolean)
            _readOnly = Value
            OnReadOnlyChanged()
        End Set
    End Property

    ''' <summary>
    ''' The property is typed Object but the setter stores into a WorkItem field, so any other kind
    ''' of value fails the conversion on assignment.
    ''' </summary>
    Public Property WorkItemDatasource() As Object _
    Implements IWorkItemControl.WorkItemDatasource
        Get
            WorkItemDatasource = Me.m_workItem
        End Get
        Set(ByVal Value As Object)
            m_workItem = Value
        End Set
    End Property

    Public Property WorkItemFieldName() As String _
    Implements IWorkItemControl.WorkItemFieldName
        Get
            WorkItemFieldName = m_fieldName
        End Get
        Set(ByVal Value As String)
            m_fieldName = Value
        End Set
    End Property

    Public Sub Clear() _
    Implements IWorkItemControl.Clear

    End Sub

    ''' <summary>
    ''' Both events are raised back to back with nothing written in between, because this control
    ''' holds no pending field value of its own.
    ''' </summary>
    Public Sub FlushToDatasource() Implements IWorkItemControl.FlushToDatasource
        RaiseEvent BeforeUpdateDatasource(Me, EventArgs.Empty)
        RaiseEvent AfterUpdateDatasource(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' One manager is reused across refreshes, but the service provider and current work item are
    ''' pushed to it on every call. A manager made before SetSite, or before the work item changed,
    ''' is therefore brought up to date. Drop is enabled on both the control and the list view so
    ''' drag events reach the handlers below.
    ''' </summary>
    Private Sub initialize()
        If _manager Is Nothing Then
            _manager = New tfsdrs_Manager(Nothing)
        End If
        _manager.serviceProvider = m_serviceProvider
        _manager.WorkItemDatasource = WorkItemDatasource

        AllowDrop = True
        tfsdrs_LinkListView.AllowDrop = True
    End Sub

    ''' <summary>
    ''' The host calls this when the work item changes. The type name is read first, so with no work
    ''' item set the exception is swallowed and neither the manager nor the list is touched.
    ''' </summary>
    Public Sub InvalidateDatasource() Implements IWorkItemControl.InvalidateDatasource
        Dim fType As String
        Dim exp As Exception
        Try
            fType = m_workItem.Type.Name
            Select Case (fType)
                Case Utils.DRS_PROXY_TYPE
                Case "Task"
                Case "Requirement"
            End Select
            ' initialize must come before displayWitLinks, because displayWitLinks logs through
            ' _manager.
            initialize()
            displayWitLinks(m_workItem)
        Catch exp
        End Try
    End Sub

    Public Sub SetSite(ByVal serviceProvider As System.IServiceProvider) Implements Microsoft.TeamFoundation.WorkItemTracking.Controls.IWorkItemControl.SetSite
        Me.m_serviceProvider = serviceProvider
    End Sub

    ''' <summary>
    ''' True only when the control is not disposed, a work item and a field name are set, and that
    ''' field exists on the work item.
    ''' </summary>
    Private Function IsInitialized() As Boolean
        If Me.IsDisposed OrElse Me.m_workItem Is Nothing OrElse String.IsNullOrEmpty(m_fieldName) OrElse Not Me.m_workItem.Fields.Contains(m_fieldName) Then
            Return False
        Else
            Return True
        End If
    End Function

#End Region

    Private Sub OnReadOnlyChanged()
    End Sub

    Public Event AfterUpdateDatasource As EventHandler Implements IWorkItemControl.AfterUpdateDatasource

    Public Event BeforeUpdateDatasource As EventHandler Implements IWorkItemControl.BeforeUpdateDatasource


    ''' <summary>
    ''' Resolves the document service from the provider given to SetSite; with no provider set, the
    ''' call throws.
    ''' </summary>
    Private Function getDocService() As DocumentService
        Return CType(Me.m_serviceProvider.GetService(GetType(DocumentService)), DocumentService)
    End Function

    Private Sub doLog(ByRef msg As String)
        _manager.doLog(msg)
    End Sub

    ''' <summary>
    ''' The URL filter runs first, so links that fail Utils.isDoorsUrl never get a wrapper or a row.
    ''' </summary>
    Public Sub AddLinkToForm(ByRef wit As WorkItem, ByRef lnk As Link)
        Dim tfsLnk As tfsdrs_Link
        Dim lvi As ListViewItem
        Dim cmt As String = ""
        Dim dsc As String
        Dim ttl As String = ""
        Dim lnkUrl As String

        dsc = ""
        lnkUrl = Utils.getLinkURL(lnk)
        If Not Utils.isDoorsUrl(lnkUrl) Then
            Exit Sub
        End If
        ' The wrapper is kept in the row's Tag, so the delete, navigate and proxy handlers can get
        ' it back from the selected row.
        tfsLnk = New tfsdrs_Link
        tfsLnk.initialize(wit, lnk)
        ttl = tfsLnk.getTitle
        dsc = tfsLnk.getDescription
        cmt = tfsLnk.getComment
        lvi = New ListViewItem
        ' The first column is the row count at insertion. With three rows already present the new
        ' row shows "3", so numbering starts at 0 and follows the order of wit.Links.
        lvi.Text = tfsdrs_LinkListView.Items.Count.ToString
        lvi.SubItems.Add(lnk.ArtifactLinkType.Name)
        lvi.SubItems.Add(ttl)
        lvi.SubItems.Add(dsc)
        lvi.SubItems.Add(cmt)
        lvi.Tag = tfsLnk
        tfsdrs_LinkListView.Items.Add(lvi)

    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch, adding one AddLinkToForm call per link on the work item.
    ''' </summary>
    Private Sub displayWitLinks(ByRef wit As WorkItem)
        Dim lnk As Link = Nothing
        doLog("mainForm:displayWitLinks:: " & wit.Id.ToString & "Rev. " & wit.Rev.ToString)
        Me.tfsdrs_LinkListView.Items.Clear()

        Cursor.Current = Cursors.WaitCursor
        For Each lnk In wit.Links
            AddLinkToForm(wit, lnk)
        Next
        Cursor.Current = Cursors.Default
        ' After a rebuild nothing is selected, so the selection buttons stay off until
        ' SelectedIndexChanged turns them back on.
        tfsdrs_deleteLnkBtn.Enabled = False
        tfsdrs_NavigateBtn.Enabled = False
        tfsdrs_ShowProxyBtn.Enabled = False
        tfsdrs_CancelBtn.Enabled = False

    End Sub

    ''' <summary>
    ''' With several selected rows, it asks for confirmation and shows progress. It deletes each
    ''' link through the manager with multiLinks True and logs each outcome to the report. It then
    ''' saves and redraws once at the end. With a single row, it hands the delete to the manager
    ''' with multiLinks False and does no save or redraw here.
    ''' </summary>
    Private Sub tfsdrs_deleteLnkBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_deleteLnkBtn.Click
        Dim delOk As Boolean = False
        Dim newWorkItem As WorkItem = Nothing
        Dim lnk As tfsdrs_Link = Nothing
        Dim lvi As ListViewItem = Nothing
        Dim msg As String = ""
        Dim deleteStatus As String = ""
        Dim nLinks As Integer = 0
        Dim userResp As MsgBoxResult = MsgBoxResult.No
        Dim multiLinks As Boolean
        Dim report As tfsdrs_Report = Nothing

        multiLinks = False
        ' Cleared before the loop so a cancel from an earlier run does not stop this one at once.
        _cancelPressed = False
        Try
            newWorkItem = WorkItemDatasource
            If newWorkItem Is Nothing Then
                Utils.myMsgBox("Unable Access WorkItem For Link Delete...")
            End If
            Try
                nLinks = tfsdrs_LinkListView.SelectedItems.Count
            Catch ex As Exception
                Utils.myMsgBox("Unable To Access WorkItem Links to Delete...")
                Exit Sub
            End Try
            If nLinks > 1 Then
                multiLinks = True
                msg = Utils.centerMsg("Deleting " & nLinks.ToString & " Links....", " ", "Do Wish To Continue", "", "")
                userResp = MsgBox(msg, MsgBoxStyle.OkCancel, "TFS DOORS")
                If userResp = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
                report = New tfsdrs_Report(Me, Nothing)
                ' Progress runs from 1 to nLinks in steps of 1, with one ProgressStep per selected
                ' row; five selected rows give five steps.
                report.ProgressInit("", 1, nLinks, 1)
                For Each lvi In tfsdrs_LinkListView.SelectedItems
                    report.ProgressStep()
                    lnk = lvi.Tag
                    If Not (newWorkItem Is Nothing) AndAlso Not (lnk Is Nothing) Then
                        Try
                            msg = lnk.getTitle()
                            ' An exception from one link is caught here, so it is reported and the
                            ' loop moves on to the next row.
                            If _manager.deleteWorkItemLink(newWorkItem, lnk, multiLinks) Then
                                delOk = True
                                deleteStatus = "Link Deleted: " & msg
                            Else
                                deleteStatus = "Unable to Delete Link: " & msg
                            End If
                        Catch ex As Exception
                            deleteStatus = "Problem Deleting Link: " & msg & " " & ex.Message
                        End Try
                        report.append(deleteStatus)
                    End If
                    ' DoEvents lets the Cancel button's click run during the loop and set
                    ' _cancelPressed. The flag is checked after each link, so the link in progress
                    ' always finishes first.
                    Application.DoEvents()
                    If _cancelPressed Then
                        Exit For
                    End If
                Next
                report.ProgressClose()
            Else
                ' With no row selected, indexing item 0 throws and the outer handler shows the
                ' exception message.
                lvi = tfsdrs_LinkListView.SelectedItems(0)
                lnk = lvi.Tag
                If _manager.deleteWorkItemLink(newWorkItem, lnk, multiLinks) Then
                    delOk = True
                End If

            End If
        Catch ex As Exception
            Utils.myMsgBox(ex.Message)
        End Try

        ' Save and redraw happen only in bulk mode and only if at least one deletion succeeded.
        ' IsDirty keeps an unchanged item from being saved.
        If multiLinks And delOk Then
            If newWorkItem.IsDirty Then
                newWorkItem.Save()
            End If
            displayWitLinks(newWorkItem)
        End If
        If multiLinks Then
            ' The flag is cleared once the cancel is reported, so the next delete starts fresh.
            If _cancelPressed Then
                _cancelPressed = False
                Utils.myMsgBox("Delete Cancelled...")
            Else
                Utils.myMsgBox("Delete Completed...")
            End If
        End If

    End Sub


    ''' <summary>
    ''' The list is redrawn only when the manager reports a successful drop, and it is reloaded from
    ''' WorkItemDatasource.
    ''' </summary>
    Private Sub doDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim wit As WorkItem = Nothing
        If _manager.doDrop(sender, e) Then
            wit = WorkItemDatasource
            displayWitLinks(wit)
        End If
    End Sub

    Private Sub tfsdrs_LinkListView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tfsdrs_LinkListView.DragDrop
        doDrop(sender, e)
    End Sub

    ''' <summary>
    ''' Drag-enter is handed to the manager here and on the control itself, so both surfaces treat a
    ''' drag the same way.
    ''' </summary>
    Private Sub tfsdrs_LinkListView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tfsdrs_LinkListView.DragEnter
        _manager.dragEntered(sender, e)
    End Sub

    ''' <summary>
    ''' Does the same as the Navigate button. With no selection, the index throws and the empty
    ''' handler ignores it.
    ''' </summary>
    Private Sub tfsdrs_LinkListView_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tfsdrs_LinkListView.MouseDoubleClick
        Dim tfsLink As tfsdrs_Link = Nothing
        Try
            tfsLink = tfsdrs_LinkListView.SelectedItems(0).Tag
            If Not tfsLink Is Nothing Then
                tfsLink.NavigateToTarget()
            Else
                MsgBox("Unable to determine selected link item....")
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub tfsdrs_NavigateBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_NavigateBtn.Click
        Dim tfsLink As tfsdrs_Link = Nothing
        Try
            tfsLink = tfsdrs_LinkListView.SelectedItems(0).Tag
            If Not tfsLink Is Nothing Then
                tfsLink.NavigateToTarget()
            Else
                MsgBox("Unable to determine selected link item....")
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub tfsdrs_LinkListView_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrs_LinkListView.MouseEnter
        tfsdrs_MsgBox.Text = "  Drag And Drop DOORS Objects here to make a link to this WorkItem ..."
    End Sub

    Private Sub tfsdrs_LinkListView_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrs_LinkListView.MouseLeave
        tfsdrs_MsgBox.Text = ""
    End Sub

    ''' <summary>
    ''' The three link buttons follow the selection: they are on when at least one row is selected
    ''' and off otherwise.
    ''' </summary>
    Private Sub tfsdrs_LinkListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrs_LinkListView.SelectedIndexChanged
        Try
            If tfsdrs_LinkListView.SelectedItems.Count > 0 Then
                tfsdrs_deleteLnkBtn.Enabled = True
                tfsdrs_NavigateBtn.Enabled = True
                tfsdrs_ShowProxyBtn.Enabled = True

            Else
                tfsdrs_deleteLnkBtn.Enabled = False
                tfsdrs_NavigateBtn.Enabled = False
                tfsdrs_ShowProxyBtn.Enabled = False

            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Opens the work item held by the selected link's proxyClass through the document service, on
    ''' the same server as the current work item.
    ''' </summary>
    Private Sub tfsdrs_ShowProxyBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_ShowProxyBtn.Click
        Dim tfsLink As tfsdrs_Link = Nothing
        Dim newWorkItem As WorkItem = WorkItemDatasource

        Try
            tfsLink = tfsdrs_LinkListView.SelectedItems(0).Tag
            If Not tfsLink Is Nothing Then
                Dim proxyWit As IWorkItemDocument
                Dim doorsWit As WorkItem = tfsLink.proxyClass.WorkItemObj
                proxyWit = Nothing

                Try
                    ' The document is requested with this control as holder. Release drops that
                    ' hold once the document is shown, so the control keeps no reference to it.
                    proxyWit = getDocService.GetWorkItem(newWorkItem.Store.TeamFoundationServer, doorsWit.Id, Me)
                    If Not proxyWit Is Nothing Then
                        Try
                            getDocService.ShowWorkItem(proxyWit)
                        Finally
                            proxyWit.Release(Me)
                        End Try
                    End If
                    Exit Try
                Catch ex As Exception

                End Try
            Else
                MsgBox("Unable to determine selected link item....")
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub tfsdrs_WitTabControl_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop
        doDrop(sender, e)
    End Sub

    Private Sub tfsdrs_WitTabControl_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter
        _manager.dragEntered(sender, e)
    End Sub

    Private Sub tfsdrs_WitTabControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tfsdrs_LinkListView.Show()
        tfsWitTab_Lbl1.Show()
    End Sub

    ''' <summary>
    ''' Cancel is enabled only for the length of the synchronize call.
    ''' </summary>
    Private Sub tfsdrs_SynchBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_SynchBtn.Click
        Dim errLog As String = ""
        tfsdrs_CancelBtn.Enabled = True
        _manager.synchronizeWorkItem(WorkItemDatasource, True, errLog)
        tfsdrs_CancelBtn.Enabled = False
    End Sub

    ''' <summary>
    ''' The tooltip handlers show a hint on hover and hide it on leave, each for the control that
    ''' raised the event.
    ''' </summary>
    Private Sub tfsdrs_ShowProxyBtn_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrs_ShowProxyBtn.MouseHover
        ToolTip2.Show("View Link Attributes ...", sender)
    End Sub

    Private Sub tfsdrs_ShowProxyBtn_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrs_ShowProxyBtn.MouseLeave
        ToolTip2.Hide(sender)
    End Sub

    Private Sub tfsdrs_NavigateBtn_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrs_NavigateBtn.MouseHover
        ToolTip2.Show("Navigate To DOORS Linked Object ...", sender)
    End Sub

    Private Sub tfsdrs_NavigateBtn_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrs_NavigateBtn.MouseLeave
        ToolTip2.Hide(sender)
    End Sub

    Private Sub tfsdrs_SynchBtn_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrs_SynchBtn.MouseHover
        ToolTip2.Show("Synchronize WorkItem Links ...", sender)
    End Sub

    Private Sub tfsdrs_SynchBtn_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrs_SynchBtn.MouseLeave
        ToolTip2.Hide(sender)
    End Sub

    Private Sub tfsWitTab_Lbl1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsWitTab_Lbl1.MouseEnter
        ' Entering the header label re-arms the drag start checked in tfsWitTab_Lbl1_MouseMove.
        _dragStarted = False
    End Sub

    Private Sub tfsWitTab_Lbl1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsWitTab_Lbl1.MouseHover
        ToolTip2.Show(TFS_GRAB_MESSAGE, sender)
    End Sub

    Private Sub tfsWitTab_Lbl1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsWitTab_Lbl1.MouseLeave
        ToolTip2.Hide(sender)
    End Sub

    ''' <summary>
    ''' Starts a drag from the header label on the first move with the left button held.
    ''' _dragStarted blocks further starts until the mouse enters the label again.
    ''' </summary>
    Private Sub tfsWitTab_Lbl1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tfsWitTab_Lbl1.MouseMove
        If _dragStarted Then
            Exit Sub
        End If
        If e.Button = MouseButtons.Left Then
            _dragStarted = True
            _manager.startDragDropOperation(sender)
        End If
    End Sub

    Private Sub tfsWitTab_CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _manager.m_cancelPressed = True
    End Sub

    ''' <summary>
    ''' Goes through doCancel so both the local flag and the manager are told.
    ''' </summary>
    Private Sub tfsdrs_CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrs_CancelBtn.Click
        doCancel()
    End Sub
End Class
