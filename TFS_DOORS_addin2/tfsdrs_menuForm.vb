' Provides a tabbed dialog for three jobs on the active Team Foundation work item query results:
' synchronizing work items, creating tasks, and creating links with DOORS objects.
' setActiveDocument must run first; it stores the results document and fills the count labels. The
' Start button sends control to startSynch, createTasks or createLinks according to the selected
' tab. Each of these reads the radio buttons through getCheckedNum, builds its inputs and hands
' the work to the shared tfsdrs_main object. The main object can report back through ProgressInit,
' ProgressStep and ProgressClose, and a cancel request goes from doCancel through both this form's
' flag and the main object.
Option Explicit On

Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports Microsoft.TeamFoundation.WorkItemTracking
Public Class tfsdrs_MenuForm
    ''' <summary>
    ''' Set only by setActiveDocument, and only when a non-Nothing document is passed. The three
    ''' action methods act only when it is an IResultsDocument.
    ''' </summary>
    Private _ActiveDocument As Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.IWorkItemTrackingDocument
    Private _main As tfsdrs_main
    Private _wizardStage As Integer = 0
    ''' <summary>
    ''' Set by doCancel and polled around each item in SynchItems. Only SynchItems clears it, and
    ''' only after a cancelled run, so it carries over into the next synchronization.
    ''' </summary>
    Private _cancelPressed As Boolean = False
    ''' <summary>
    ''' Written by the radio handlers of all three tabs. Only
    ''' tfsTab_RadioSynchCurrent_CheckedChanged reads it; the action methods read the checked radio
    ''' directly through getCheckedNum.
    ''' </summary>
    Private _ItemSelection As Integer = 1
    ''' <summary>
    ''' Updated by the direction radios, but createLinks decides direction from
    ''' drsLnkTab_Radio2Tfs.Checked instead.
    ''' </summary>
    Private _itemDirection As Integer = 1
    ''' <summary>
    ''' Kept in step with the task-count controls; createTasks reads the controls themselves.
    ''' </summary>
    Private _itemNumber As Integer = 1
    ''' <summary>
    ''' The main object is kept for every action and for cancellation. TopMost keeps the form above
    ''' ordinary windows while the user works in the host.
    ''' </summary>
    Public Sub New(ByRef main As tfsdrs_main)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me._ItemSelection = 1
        Me._itemDirection = 1
        Me._itemNumber = 1
        Me._main = main
        Me.TopMost = True
    End Sub
    ''' <summary>
    ''' Returns the Tag of the first checked RadioButton in the group, converted to Integer, or 0
    ''' when none is checked. The action methods treat tags 1, 2 and 3 as current, selected and all
    ''' items.
    ''' </summary>
    Public Function getCheckedNum(ByVal group As GroupBox) As Integer
        Dim rbut As RadioButton = Nothing
        Dim c As Control
        getCheckedNum = 0
        For Each c In group.Controls
            rbut = c
            If TypeOf rbut Is RadioButton Then
                If rbut.Checked Then
                    getCheckedNum = rbut.Tag
                    Exit For
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Maps a help key to hint text in the info box; unknown keys clear it. Hover handlers build
    ''' keys such as "2.2." plus a radio's Tag, so Tag 3 gives "2.2.3".
    ''' </summary>
    Private Sub infoMessageHandler(ByRef itemID As String)
        Dim msgText As String = ""
        Select Case itemID
            Case "0"
                msgText = "Allows you to synchronize Selected WorkItems or All WorkItems in current Results View..."
            Case "1"
                msgText = "Allows you to create new TASK workItems based on current Selected, Filtered, or Displayed DOORS Requirement Objects..."
            Case "2"
                msgText = "Allows you to Link Multiple DOORS Objects to a WorkItem or Link a Single DOORS Object to Multiple WorkItems"
            Case "2.1"
                msgText = "Which Product to make the Item Selection From (Source Point)..."
            Case "2.1.1"
                msgText = "DOORS To TFS means Selected Objects in DOORS will create links to a workitem..."
            Case "2.1.2"
                msgText = "TFS To DOORS means Selected workitems in Query Results Grid will creates links to the current DOORS Object..."
            Case "2.2"
                msgText = "Which Items to include in the selection to Process..."
            Case "2.2.1"
                msgText = "Current WorkItem or Current DOORS Object..."
            Case "2.2.2"
                msgText = "Selected WorkItems or Selected DOORS Objects..."
            Case "2.2.3"
                msgText = "All WorkItems in current Query or All DOORS Objects in current Module Display..."
            Case Else
                msgText = ""
        End Select
        Me.tfsdrsMenu_InfoTextBox.Text = msgText
    End Sub
    ''' <summary>
    ''' Cancel stays enabled only while the chosen action runs synchronously on the UI thread, then
    ''' is disabled again. A tab index outside 0 to 2 does nothing.
    ''' </summary>
    Private Sub tfsdrsTab_StartBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrsTab_StartBtn.Click
        Dim tabNumber As Integer = tfsdrs_TabControl1.SelectedIndex
        Me.tfsdrsTab_CancelBtn.Enabled = True
        Select Case tabNumber
            Case 0
                startSynch()
            Case 1
                createTasks()
            Case 2
                createLinks()
        End Select
        Me.tfsdrsTab_CancelBtn.Enabled = False
    End Sub
    ''' <summary>
    ''' Swaps the info box for the progress bar. With size 5 and increment 1 the bar runs from
    ''' startVal up to 5 in single steps.
    ''' </summary>
    Public Sub ProgressInit(ByRef progMessage As String, ByVal startVal As Integer, ByVal size As Integer, ByVal increment As Integer)
        Me.tfsdrsMenu_InfoTextBox.Visible = False
        Me.tfsdrs_ProgressLabel1.Text = ""
        Me.tfsdrsMenu_ProgressBar1.Maximum = size
        Me.tfsdrsMenu_ProgressBar1.Step = increment
        Me.tfsdrsMenu_ProgressBar1.Value = startVal
        Me.tfsdrsMenu_ProgressBar1.Show()
    End Sub
    ''' <summary>
    ''' Advances the bar one step and shows "n of total" in the label.
    ''' </summary>
    Public Sub ProgressStep()
        Dim size As Integer
        Dim count As Integer = 0
        ' Total steps are Maximum divided by Step, e.g. Maximum 10 and Step 1 give 10. The Double
        ' result is rounded when stored in the Integer.
        size = Me.tfsdrsMenu_ProgressBar1.Maximum / Me.tfsdrsMenu_ProgressBar1.Step
        count = 0
        Me.tfsdrsMenu_ProgressBar1.PerformStep()
        ' After the first step of that example Value is 1, so the label reads "1 of 10".
        count = Me.tfsdrsMenu_ProgressBar1.Value / Me.tfsdrsMenu_ProgressBar1.Step
        Me.tfsdrs_ProgressLabel1.Text = count.ToString & " of " & size.ToString
        ' Refresh repaints the label immediately, so the count changes while the UI thread stays
        ' busy in the loop.
        Me.tfsdrs_ProgressLabel1.Refresh()
    End Sub
    ''' <summary>
    ''' Resets the bar to 0 and brings the info box back, undoing ProgressInit.
    ''' </summary>
    Public Sub ProgressClose()
        Me.tfsdrs_ProgressLabel1.Text = ""
        Me.tfsdrsMenu_ProgressBar1.Value = 0
        Me.tfsdrsMenu_ProgressBar1.Hide()
        Me.tfsdrsMenu_InfoTextBox.Visible = True

    End Sub
    ''' <summary>
    ''' Sets the local flag polled by SynchItems and also forwards the request to the main object
    ''' for its own long-running operations.
    ''' </summary>
    Public Sub doCancel()
        Me._cancelPressed = True
        Me._main.doCancel()

    End Sub
    ''' <summary>
    ''' Clears leftover progress and hint text, then prepares the new tab. Tab 0 leaves the Start
    ''' button as setActiveDocument last set it.
    ''' </summary>
    Private Sub tfsdrs_TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrs_TabControl1.SelectedIndexChanged
        Dim tabControlSelected As Integer = Me.tfsdrs_TabControl1.SelectedIndex
        Me.tfsdrs_ProgressLabel1.Text = ""
        Me.tfsdrsMenu_InfoTextBox.Text = ""
        Select Case tabControlSelected
            Case 0  'TFS View
                'Nothing to do....
            Case 1  'Task
                Me.initCreateTasksTab()
            Case 2  'DOORS View
                Me.initCreateLinksTab()

        End Select
    End Sub

    ''' <summary>
    ''' Hides instead of closing, so the form instance and its state remain available to show again.
    ''' </summary>
    Private Sub tfsTab_ClostBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrsTab_ClostBtn.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Asks the main object to reinitialize itself.
    ''' </summary>
    Private Sub tfsdrs_ShowMain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrs_ShowMain.Click
        Me._main.ReInit()
    End Sub

    ''' <summary>
    ''' Blanks the document labels and hint and disables Cancel. The stored document and the Start
    ''' button are not changed.
    ''' </summary>
    Public Sub intitSychTab()
        Me.tfsdrs_ActiveDocName.Text = ""
        Me.tfsdrs_TotalWorkItems.Text = ""
        Me.tfsdrs_SelectedWorkitems.Text = ""
        Me.tfsdrsMenu_InfoTextBox.Text = ""
        Me.tfsdrsTab_CancelBtn.Enabled = False
    End Sub
    ''' <summary>
    ''' A Nothing argument returns at once and keeps the previous document and labels. Any other
    ''' document is stored, even an unsupported kind, before its type is checked.
    ''' </summary>
    Public Sub setActiveDocument(ByRef IWTdoc As Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.IWorkItemTrackingDocument)
        Dim workItemID As String = ""
        If IWTdoc Is Nothing Then Exit Sub
        Me._ActiveDocument = IWTdoc
        If TypeOf (IWTdoc) Is IResultsDocument Then
            Dim rDoc As Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.IResultsDocument
            rDoc = IWTdoc
            Me.tfsdrs_ActiveDocName.Text = rDoc.QueryDocument.Name
            Me.tfsdrs_TotalWorkItems.Text = rDoc.WorkItems.Count.ToString
            ' If SelectedItemIds throws, the selected count is shown as 0 rather than failing the
            ' update.
            Try
                Me.tfsdrs_SelectedWorkitems.Text = rDoc.SelectedItemIds.Length.ToString
            Catch ex As Exception
                Me.tfsdrs_SelectedWorkitems.Text = "0"
            End Try
            Me.tfsdrsTab_StartBtn.Enabled = True
            Me.tfsdrsTab_CancelBtn.Enabled = False
        Else
            If TypeOf (IWTdoc) Is Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.IWorkItemDocument Then
                workItemID = IWTdoc.CanonicalId
                If InStr(workItemID, "New:", CompareMethod.Text) = 0 Then

                End If
            End If
            ' For any non-results document Start is disabled, so the synchronize, task and link
            ' actions cannot be launched from the Start button.
            Me.tfsdrsTab_StartBtn.Enabled = False
            Me.tfsdrsTab_CancelBtn.Enabled = False
            Me.tfsdrsMenu_InfoTextBox.Text = "Single Workitem Documents Not Supported.. Only Query Result Documents.."
            'IWorkItemTrackingDocument provides the interface
            ' for all the document types in WIT
            ' The Document may be either an IResultsDocument or IWorkItemDocument
        End If
    End Sub
    ''' <summary>
    ''' Synchronizes each id in idList through the main object, with a confirmation prompt, a
    ''' progress bar and cancellation between items.
    ''' </summary>
    Private Sub SynchItems(ByRef idList As Microsoft.VisualBasic.Collection)
        Dim wit As Microsoft.TeamFoundation.WorkItemTracking.Client.WorkItem = Nothing
        Dim workItemID As Integer = Nothing
        Dim activeDoc As Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.IResultsDocument = Nothing
        ' Work items are keyed by their id as text, so the loop below can fetch each item by id.
        Dim workItemColl As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
        Dim report As New tfsdrs_Report(Me, Me._main.log)
        Dim newReport As Boolean = True
        Dim initMess As String = ""
        Dim prompText As String = ""
        Dim resultsChk As MsgBoxResult
        If TypeOf (Me._ActiveDocument) Is IResultsDocument Then
            activeDoc = Me._ActiveDocument
            For Each wit In activeDoc.WorkItems
                workItemColl.Add(wit, wit.Id.ToString)
            Next
        End If
        prompText = Utils.centerMsg("Synchronizing " & idList.Count.ToString & " Do You Wish To Continue?", "", "", "", "")
        ' Choosing Cancel, or having no work item to synchronize, leaves before the progress bar is
        ' shown.
        resultsChk = MsgBox(prompText, MsgBoxStyle.OkCancel, Title:="TFS DOORS")
        If resultsChk = MsgBoxResult.Cancel Or idList.Count = 0 Then
            Exit Sub
        End If
        ' The bar starts at Value 0 with one unit per work item. PerformStep never moves Value
        ' past Maximum.
        Me.ProgressInit("", 0, idList.Count, 1)
        ' Each id advances the bar before its item is fetched, so after a cancel the count may
        ' show the item that was about to be processed.
        For Each workItemID In idList
            Me.ProgressStep()
            wit = workItemColl(workItemID.ToString)
            If Me._cancelPressed Then Exit For
            ' newReport is True only on the first call, so one report covers the whole batch.
            Me._main.synchronizeWorkItem(wit, report, newReport, initMess)
            newReport = False
            ' Checking again after the call stops the loop as soon as the main object's work for
            ' this item returns following a cancel.
            If Me._cancelPressed Then Exit For
        Next
        ' The bar is closed on both normal completion and cancellation, before the outcome
        ' message.
        Me.ProgressClose()
        If Me._cancelPressed Then
            Me._cancelPressed = False
            MsgBox("Synchronizaton Cancelled....")
        Else
            MsgBox("Synchronizaton Complete....")
        End If
    End Sub
    ''' <summary>
    ''' Builds the list of ids to synchronize from the active results document and passes it to
    ''' SynchItems. Nothing happens for any other document type.
    ''' </summary>
    Private Sub startSynch()
        Dim activeDoc As Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.IResultsDocument
        Dim witId As Integer
        Dim idList As Microsoft.VisualBasic.Collection
        Dim targetItems As Integer
        Dim wit As Microsoft.TeamFoundation.WorkItemTracking.Client.WorkItem = Nothing
        activeDoc = Nothing
        idList = New Microsoft.VisualBasic.Collection
        ' The item radio checked on this tab decides what is synchronized here.
        targetItems = Me.getCheckedNum(Me.tfsTab_SynchOptions)
        If TypeOf (Me._ActiveDocument) Is IResultsDocument Then
            activeDoc = Me._ActiveDocument
            Select Case targetItems
                Case 1
                    ' Current takes only the first selected id, and none when nothing is selected.
                    If activeDoc.SelectedItemIds.Length > 0 Then
                        witId = activeDoc.SelectedItemIds(0)
                        idList.Add(witId)
                    End If
                Case 2
                    For Each witId In activeDoc.SelectedItemIds
                        idList.Add(witId)
                    Next
                Case 3
                    For Each wit In activeDoc.WorkItems
                        idList.Add(wit.Id)
                    Next
                ' getCheckedNum returns 0 when no synchronize radio is checked; this branch then
                ' takes the first selected id.
                Case 0  'Only one here now....
                    witId = activeDoc.SelectedItemIds(0)
                    idList.Add(witId)
            End Select

            SynchItems(idList)
        End If
    End Sub


    '---- initCreateLinksTab, createLinks, drsLnkTab_Radio2Tfs_CheckedChanged, tfsdrsMenuTabsSelected_CheckedChanged
    Private Sub initCreateLinksTab()
        ' Enables Start on entering the link tab, whether or not the stored document is a results
        ' document.
        Me.tfsdrsTab_StartBtn.Enabled = True
        Me.tfsdrsTab_CancelBtn.Enabled = False
    End Sub
    ''' <summary>
    ''' Works out which side supplies the item set and which side is a single item, collects the
    ''' work item ids for the query side and asks the main object to create the links.
    ''' </summary>
    Private Sub createLinks()
        Dim defaultMsg As String = ""
        Dim startItemDirection As Integer = 1
        Dim targetItemDirection As Integer = 1
        Dim targetDirection As Integer = 0
        Dim activeDoc As Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.IResultsDocument = Nothing
        Dim idList As Microsoft.VisualBasic.Collection
        Dim witId As Integer
        Dim targetItems As Integer = 0
        Dim wit As Microsoft.TeamFoundation.WorkItemTracking.Client.WorkItem = Nothing
        startItemDirection = 1
        targetItemDirection = 1
        targetDirection = 0
        activeDoc = Nothing
        idList = New Microsoft.VisualBasic.Collection
        targetItems = Me.getCheckedNum(Me.drsLnkTab_Items2Lnk)
        ' Radio2Tfs gives direction 1 and any other state gives direction 2.
        If Me.drsLnkTab_Radio2Tfs.Checked Then
            targetDirection = 1
        Else
            targetDirection = 2
        End If
        ' The items radio applies to only one side. Example: direction 2 with items Tag 2 makes
        ' startItemDirection 2, so every selected id is collected, and passes 1 as the target
        ' selection.
        Select Case targetDirection
            Case 1
                startItemDirection = 1
                targetItemDirection = targetItems
            Case 2
                targetItemDirection = 1
                startItemDirection = targetItems
        End Select

        ' If the stored document is not a results document, idList stays empty, yet createNewLinks
        ' is still called.
        If TypeOf (Me._ActiveDocument) Is IResultsDocument Then
            activeDoc = Me._ActiveDocument
            Select Case startItemDirection
                Case 1
                    If activeDoc.SelectedItemIds.Length > 0 Then
                        witId = activeDoc.SelectedItemIds(0)
                        idList.Add(witId)
                    End If
                Case 2
                    For Each witId In activeDoc.SelectedItemIds
                        idList.Add(witId)
                    Next
                Case 3
                    For Each wit In activeDoc.WorkItems
                        idList.Add(wit.Id)
                    Next
            End Select
        End If

        ' The form is passed so the main object can call back into the progress methods.
        Me._main.createNewLinks(targetItemDirection, idList, defaultMsg, Me)
    End Sub
    ''' <summary>
    ''' Shared by both direction radios. Only the one that became checked updates the field, because
    ''' the one being unchecked also raises CheckedChanged.
    ''' </summary>
    Private Sub drsLnkTab_Radio2Tfs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drsLnkTab_Radio2Tfs.CheckedChanged, drsLnkTab_Radio2Drs.CheckedChanged
        Dim selectionButton As RadioButton = Nothing
        If TypeOf (sender) Is RadioButton Then
            selectionButton = sender
            If selectionButton.Checked Then Me._itemDirection = selectionButton.Tag
        End If
    End Sub

    ''' <summary>
    ''' Records the Tag of whichever task-items radio becomes checked in the field shared with the
    ''' other tabs.
    ''' </summary>
    Private Sub tfsdrsMenuTabsSelected_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drsTskTab_RadioCurrent.CheckedChanged, drsTskTab_RadioAll.CheckedChanged, drsTskTab_RadioSelected.CheckedChanged
        Dim selectionButton As RadioButton = Nothing
        If TypeOf (sender) Is RadioButton Then
            selectionButton = sender
            If selectionButton.Checked Then Me._ItemSelection = selectionButton.Tag
        End If
    End Sub


    '-- FUNCTIONS TO CREATE NEW TASK
    Private Sub initCreateTasksTab()
        ' Shows the task tab's hint and enables Start; Cancel stays off until an action runs.
        Me.infoMessageHandler("1")
        Me.tfsdrsTab_StartBtn.Enabled = True
        Me.tfsdrsTab_CancelBtn.Enabled = False
    End Sub
    ''' <summary>
    ''' Requests either one task or the spinner's count of tasks for the chosen items, with the
    ''' make-links checkbox passed through. The numeric control's Decimal value is converted to
    ''' Integer.
    ''' </summary>
    Private Sub createTasks()
        Dim defaultMsg As String = ""
        Dim itemDirection As Integer = 0
        Dim itemNumber As Integer = 0
        ' The single-task radio overrides whatever count the spinner holds.
        If Me.drsTskTab_RadioCreateSingleTask.Checked Then
            itemNumber = 1
        Else
            itemNumber = Me.drsTskTab_NumTask2Create.Value
        End If
        itemDirection = Me.getCheckedNum(Me.drsTskTab_GrpItemsSelected)
        Me.tfsdrsTab_CancelBtn.Enabled = True
        Me._main.createNewTasks(itemDirection, itemNumber, Me.drsTskTab_CheckBoxMakeLinks.Checked, defaultMsg, Me)
        Me.tfsdrsTab_CancelBtn.Enabled = False
    End Sub
    ''' <summary>
    ''' Locks the spinner while a single task is chosen; the multiple-task handler enables it again.
    ''' </summary>
    Private Sub drsTskTab_RadioCreateSingleTask_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drsTskTab_RadioCreateSingleTask.CheckedChanged
        If Me.drsTskTab_RadioCreateSingleTask.Checked Then
            Me.drsTskTab_NumTask2Create.Enabled = False
            Me._itemNumber = 1
        End If
    End Sub

    ''' <summary>
    ''' Enables the spinner and takes its current value as the task count.
    ''' </summary>
    Private Sub drsTskTab_RadioCreateMultipleTask_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drsTskTab_RadioCreateMultipleTask.CheckedChanged
        If DirectCast(sender, RadioButton).Checked Then
            Me.drsTskTab_NumTask2Create.Enabled = True
            Me._itemNumber = Me.drsTskTab_NumTask2Create.Value
        End If
    End Sub

    Private Sub drsTskTab_NumTask2Create_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drsTskTab_NumTask2Create.ValueChanged
        Me._itemNumber = Me.drsTskTab_NumTask2Create.Value
    End Sub

    ''' <summary>
    ''' Shared by the three synchronize radios. Tag 3 copies the total count into the selected-items
    ''' label; any other tag shows 1.
    ''' </summary>
    Private Sub tfsTab_RadioSynchCurrent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsTab_RadioSynchCurrent.CheckedChanged, tfsTab_RadioSynchAll.CheckedChanged, tfsTab_RadioSelected.CheckedChanged
        Dim rb As RadioButton = sender
        If rb.Checked = True Then
            Me._ItemSelection = rb.Tag
            If Me._ItemSelection = 3 Then
                Me.tfsdrs_SelectedWorkitems.Text = Me.tfsdrs_TotalWorkItems.Text
            Else
                Me.tfsdrs_SelectedWorkitems.Text = "1"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Link-tab item radios write the same shared field as the other tabs.
    ''' </summary>
    Private Sub drsLnkTab_RadioCurrentItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles drsLnkTab_RadioCurrentItem.CheckedChanged, drsLnkTab_RadioSelectedItem.CheckedChanged, drsLnkTab_RadioAllItems.CheckedChanged
        Dim rb As RadioButton = sender
        If rb.Checked = True Then
            Me._ItemSelection = rb.Tag
        End If
    End Sub

    ''' <summary>
    ''' Start begins disabled and is later enabled by setActiveDocument for a results document, or
    ''' by switching to tab 1 or 2.
    ''' </summary>
    Private Sub tfsdrs_MenuForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Remove The GUI Initiaze Text
        Me.tfsdrs_ProgressLabel1.Text = ""
        Me.tfsdrsMenu_InfoTextBox.Text = ""
        Me.tfsdrsTab_StartBtn.Enabled = False
        Me.tfsdrsTab_CancelBtn.Enabled = False
    End Sub

    ''' <summary>
    ''' Focus and mouse entry on a tab page, group or radio show the matching hint. Some events are
    ''' also wired to the later hover handlers, which set the same text.
    ''' </summary>
    Private Sub drsTabPage2_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles drsTabPage2.GotFocus
        Me.infoMessageHandler("2")
    End Sub

    Private Sub drsTabPage2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles drsTabPage2.MouseEnter
        Me.infoMessageHandler("2")
    End Sub
    Private Sub TabPage0_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsTabPage0.MouseEnter
        Me.infoMessageHandler("0")
    End Sub
    Private Sub drsLnkTab_Direction_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles drsLnkTab_Direction.Enter, drsLnkTab_Direction.MouseHover
        Me.infoMessageHandler("2.1")
    End Sub
    Private Sub drsLnkTab_Items2Lnk_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles drsLnkTab_Items2Lnk.Enter, drsLnkTab_Items2Lnk.MouseHover
        Me.infoMessageHandler("2.2")
    End Sub
    Private Sub drsLnkTab_RadioItems_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles drsLnkTab_RadioAllItems.MouseEnter, drsLnkTab_RadioCurrentItem.MouseEnter, drsLnkTab_RadioSelectedItem.MouseEnter
        ' The key is built from the hovered radio's Tag, e.g. Tag 1 gives "2.2.1".
        Me.infoMessageHandler("2.2." & sender.tag.ToString)
    End Sub
    Private Sub drsLnkTab_Radio2Drs_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles drsLnkTab_Radio2Drs.MouseEnter, drsLnkTab_Radio2Tfs.MouseEnter
        ' The key is built from the direction radio's Tag, e.g. Tag 2 gives "2.1.2".
        Me.infoMessageHandler("2.1." & sender.tag.ToString)

    End Sub

    Private Sub drsTabPage2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles drsTabPage2.GotFocus, drsTabPage2.MouseEnter, drsTabPage2.MouseHover
        Me.infoMessageHandler("2")
    End Sub

    Private Sub drsTabPage1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles drsTabPage1.MouseHover, drsTabPage1.GotFocus, drsTabPage1.MouseEnter
        Me.infoMessageHandler("1")

    End Sub

    Private Sub tfsTabPage0_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsTabPage0.MouseHover, tfsTabPage0.GotFocus, tfsTabPage0.MouseEnter
        Me.infoMessageHandler("0")

    End Sub

    Private Sub tfsCancelBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.doCancel()
    End Sub

    ''' <summary>
    ''' Routes the Cancel button through doCancel, so both the local flag and the main object see
    ''' the request.
    ''' </summary>
    Private Sub tfsdrsTab_CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tfsdrsTab_CancelBtn.Click
        Me.doCancel()
    End Sub
End Class
