' A form control that lets the user start a drag of the bound work item from the control or from
' its text box. The host supplies the service provider through SetSite and the work item and field
' name through the properties. InvalidateDatasource then creates a tfsdrs_Manager once and copies
' the provider and work item into it. SetSite must therefore run before InvalidateDatasource for
' the manager to get the provider. Mouse handlers hand a left-button drag to the manager, and a
' shared _dragStarted flag limits each press to one drag.
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Public Class tfsdrs_WitHeaderControl
    Implements IWorkItemControl

#Region "Private Data"
    Private _properties As Specialized.StringDictionary
    Private _readOnly As Boolean = False
    Private m_serviceProvider As IServiceProvider = Nothing
    Private m_workItem As WorkItem = Nothing
    Private m_fieldName As String
    Private _dragEntered As Boolean = False
    ''' <summary>
    ''' True from the moment a drag is handed to the manager until the next mouse down, so repeated
    ''' MouseMove events within one press start only one drag.
    ''' </summary>
    Private _dragStarted As Boolean = False
    Private _sender As Object
    Private _e As DragEventArgs
    ''' <summary>
    ''' Created lazily by initialize and reused afterwards. startDragDropOperation dereferences it,
    ''' so InvalidateDatasource must have run before any drag.
    ''' </summary>
    Dim _manager As tfsdrs_Manager = Nothing
    Private Const TFS_GRAB_MESSAGE As String = "Use To Drag And Drop WorkItem To DOORS... "
#End Region

#Region "Auxilary Functions"
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "IWorkItemControl Interface"
    Public Property Properties() As System.Collections.Specialized.StringDictionary Implements Microsoft.TeamFoundation.WorkItemTracking.Controls.IWorkItemControl.Properties
        Get
            Return _properties
        End Get
        Set(ByVal value As System.Collections.Specialized.StringDictionary)
            _properties = value
        End Set
    End Property

    Public Property [ReadOnly]() As Boolean Implements Microsoft.TeamFoundation.WorkItemTracking.Controls.IWorkItemControl.[ReadOnly]
        Get
            Return _readOnly
        End Get
        Set(ByVal value As Boolean)
            _readOnly = value

            OnReadOnlyChanged()
        End Set
    End Property

    Public Property WorkItemDatasource() As Object Implements Microsoft.TeamFoundation.WorkItemTracking.Controls.IWorkItemControl.WorkItemDatasource
        Get
            Return m_workItem
        End Get
        Set(ByVal value As Object)
            ' The Object value is stored in a WorkItem field, so it has to be a WorkItem or
            ' Nothing.
            m_workItem = value
        End Set
    End Property

    Public Property WorkItemFieldName() As String Implements Microsoft.TeamFoundation.WorkItemTracking.Controls.IWorkItemControl.WorkItemFieldName
        Get
            Return m_fieldName
        End Get
        Set(ByVal value As String)
            m_fieldName = value
        End Set
    End Property

    Public Sub Clear() Implements Microsoft.TeamFoundation.WorkItemTracking.Controls.IWorkItemControl.Clear
    End Sub

    ''' <summary>
    ''' Nothing is written to the work item here. Only the before/after event pair is raised, in
    ''' that order.
    ''' </summary>
    Public Sub FlushToDatasource() Implements Microsoft.TeamFoundation.WorkItemTracking.Controls.IWorkItemControl.FlushToDatasource
        RaiseEvent BeforeUpdateDatasource(Me, EventArgs.Empty)

        RaiseEvent AfterUpdateDatasource(Me, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Each call refreshes the manager's provider and work item, so a later call picks up a new
    ''' work item or site. Errors are shown in a message box rather than thrown to the host.
    ''' </summary>
    Private Sub initialize()
        '-- Initialize manager
        If (_manager Is Nothing) Then
            _manager = New tfsdrs_Manager(Nothing)
        End If
        Try
            '-- Set manager data
            _manager.serviceProvider = m_serviceProvider
            _manager.WorkItemDatasource = WorkItemDatasource()
        Catch ex As Exception
            myMsgBox("WitHeader:initialize - " & ex.Message)
        End Try
    End Sub
    Public Sub InvalidateDatasource() Implements Microsoft.TeamFoundation.WorkItemTracking.Controls.IWorkItemControl.InvalidateDatasource
        Dim workItemType As String
        Try
            ' The null-conditional makes workItemType Nothing when no work item is bound. No Case
            ' branch does anything, so every type, Nothing included, falls through to initialize.
            workItemType = m_workItem?.Type.Name
            Select Case workItemType
                Case Utils.DRS_PROXY_TYPE
                Case "Task"
                Case "Requirement"
            End Select
            ' With no work item the manager is still set up, so it holds no earlier work item.
            initialize()
        Catch ex As Exception
        End Try
    End Sub

    Public Event AfterUpdateDatasource(ByVal sender As Object, ByVal e As System.EventArgs) Implements Microsoft.TeamFoundation.WorkItemTracking.Controls.IWorkItemControl.AfterUpdateDatasource

    Public Event BeforeUpdateDatasource(ByVal sender As Object, ByVal e As System.EventArgs) Implements Microsoft.TeamFoundation.WorkItemTracking.Controls.IWorkItemControl.BeforeUpdateDatasource

    Public Sub SetSite(ByVal serviceProvider As System.IServiceProvider) Implements Microsoft.TeamFoundation.WorkItemTracking.Controls.IWorkItemControl.SetSite
        m_serviceProvider = serviceProvider
    End Sub

    ''' <summary>
    ''' True only when the control is live, a work item is bound, the field name is non-empty and
    ''' the work item has that field. For example, an empty field name gives False.
    ''' </summary>
    Private Function IsInitialized() As Boolean
        Return Not (Me.IsDisposed OrElse m_workItem Is Nothing _
                    OrElse String.IsNullOrEmpty(m_fieldName) _
                    OrElse Not m_workItem.Fields.Contains(m_fieldName))
    End Function

    Private Sub OnReadOnlyChanged()
    End Sub
#End Region

    ''' <summary>
    ''' Resolves the DocumentService from the site provider, which is Nothing until SetSite has run.
    ''' </summary>
    Private Function getDocService() As DocumentService
        Return CType(m_serviceProvider.GetService(GetType(DocumentService)), DocumentService)
    End Function
    ''' <summary>
    ''' Messages get a "WitHeader: " prefix and are dropped if the manager does not exist yet.
    ''' </summary>
    Private Sub doLog(ByRef msg As String)
        If (_manager IsNot Nothing) Then
            _manager.doLog("WitHeader: " & msg)
        End If
    End Sub
    Private Sub startDragDropOperation(ByVal sender As Object)
        ' Set before handing off, so any further move during the same press exits early in the
        ' move handlers.
        _dragStarted = True
        _manager.startDragDropOperation(sender)
    End Sub
#Region "Mouse Over Handlers"
    Private Sub tfsdrs_WitHeaderControl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' Clearing the flag on each new press lets that press start one fresh drag.
        _dragStarted = False
    End Sub

    Private Sub tfsdrs_WitHeaderControl_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseHover
        ' The tooltip is shown on hover and hidden again on MouseLeave, both on the control passed
        ' as sender.
        ToolTipDrsIcon.Show(TFS_GRAB_MESSAGE, sender)
    End Sub

    Private Sub tfsdrs_WitHeaderControl_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        ToolTipDrsIcon.Hide(sender)
    End Sub

    Private Sub tfsdrs_WitHeaderControl_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If (_dragStarted) Then
            Exit Sub
        End If
        ' Only a move with the left button held starts a drag, and only the first such move after
        ' a press does so.
        If (e.Button = MouseButtons.Left) Then
            startDragDropOperation(sender)
        End If
    End Sub

    ''' <summary>
    ''' The text box mirrors the control's own handlers and shares _dragStarted. Its sender is the
    ''' text box, so the manager gets the control where the drag began.
    ''' </summary>
    Private Sub tfsdrs_TextBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tfsdrs_TextBox1.MouseDown
        _dragStarted = False
    End Sub

    Private Sub tfsdrs_TextBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tfsdrs_TextBox1.MouseMove
        If (_dragStarted) Then
            Exit Sub
        End If
        If (e.Button = MouseButtons.Left) Then
            startDragDropOperation(sender)
        End If
    End Sub
#End Region

End Class
