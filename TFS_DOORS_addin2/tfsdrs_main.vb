' Connects the Visual Studio work item document service to a DOORS integration. It finds open work
' item and query result documents, shows the menu and list forms, and creates, deletes and
' synchronizes links between work items and DOORS objects. Initialize must run first: it builds
' the log and the DOORS class that the link, task and refresh methods rely on. It also hooks
' document events, so saves, reloads and selection changes flow back into the forms and into other
' open result lists. Documents taken with FindDocument, GetWorkItem or CreateWorkItem name this
' object as owner, which Release(Me) hands back. The long create and synchronize loops share one
' cancel flag: doCancel sets it, each loop polls it after DoEvents, and the loop clears it when
' done.
Imports EnvDTE
Imports EnvDTE80
Imports System.Windows.Forms
Imports System.Reflection
Imports Microsoft.VisualStudio.TeamFoundation
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.TeamFoundation.Client


Public Class tfsdrs_main
''' <summary>
''' Menu window created by Initialize; selectionChanged forwards the result list the user is working
''' in to it.
''' </summary>
Private _menuFrm As tfsdrs_MenuForm
    Public _connect As Connect

    ''' <summary>
    ''' List form showing the work items of the active document. It is Nothing until initTfsDrsForm
    ''' creates it, and again after formClosed or a failed refresh. refreshTFSDRS_Form checks it
    ''' first, but deleteWorkItemLink and createWitLink call its progress display directly, so they
    ''' expect the form to be open.
    ''' </summary>
    Private _cform As tfsdrs_mainFrm = Nothing

    ''' <summary>
    ''' Visual Studio automation root. getProjectName, getActiveDocument, getTeamServer and
    ''' refreshTFSDRS_Form read the active document and services from it, so it must be set before
    ''' they run.
    ''' </summary>
    Private _applicationObject As DTE2 = Nothing
    ''' <summary>
    ''' Add-in object whose DTE getDocService uses to reach the work item document service.
    ''' </summary>
    Private _addin As AddIn = Nothing


    ''' <summary>
    ''' DOORS side of the integration, built in Initialize after the log it is given. The link, task
    ''' and synchronize methods get DOORS selections from it and send link records back through
    ''' createWorkItemLink.
    ''' </summary>
    Private _doors As tfsdrs_Doors

    ''' <summary>
    ''' Log shared with the DOORS class and with link objects. doLog calls it without a check, so
    ''' Initialize must have created it before refreshTFSDRS_Form or the link methods run.
    ''' </summary>
    Private _log As tfsdrs_Log = Nothing
    ''' <summary>
    ''' Report that doReport appends to when one is set. createNewLinks replaces it with a new
    ''' report on each run, and synchronizeWorkItem adopts the report its caller passes in.
    ''' </summary>
    Private _report As tfsdrs_Report = Nothing
    ''' <summary>
    ''' Last result list that refreshTFSDRS_Form listed successfully.
    ''' </summary>
    Private _activeDocument As IWorkItemTrackingDocument = Nothing
    ''' <summary>
    ''' Wrapper around the automation object, created in Initialize to build the log.
    ''' </summary>
    Private _tfsDTE As tfsdrs_myDTE = Nothing
    ''' <summary>
    ''' Set by doCancel from the UI. The create and synchronize loops read it after
    ''' Application.DoEvents has let the click through, stop early, and clear it before returning.
    ''' </summary>
    Private _cancelPressed As Boolean = False
    ''' <summary>
    ''' True while createWitLink or deleteWorkItemLink is editing a work item's links.
    ''' </summary>
    Private _EditOperation As Boolean = False

    Private Const TFS_EXPLORER_NAME As String = "Microsoft.TeamFoundation.Common.IVsTeamExplorer"
    ''' <summary>
    ''' Service name passed to DTE.GetObject to obtain the work item document service.
    ''' </summary>
    Private Const TFS_DOCUMENT_SERVICE As String = "Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.DocumentService"
    ' Member Declarations
    Private _currentWit As WorkItem

    ''' <summary>
    ''' Reads the team project selected in Team Explorer through the TeamFoundationServerExt service
    ''' of the automation object; createNewTasks files its new tasks under this project.
    ''' </summary>
    Public Function getProjectName() As String
        Dim projectName As String = ""

        ' Retrieve the service and get the active project name.
        Dim tfs As TeamFoundationServerExt = CType(Me._applicationObject.GetObject("Microsoft.VisualStudio.TeamFoundation.TeamFoundationServerExt"), TeamFoundationServerExt)
        projectName = tfs.ActiveProjectContext.ProjectName
        Return projectName

    End Function

    Public Property log() As tfsdrs_Log
        Get
            Return Me._log
        End Get
        Set(ByVal value As tfsdrs_Log)
            Me._log = value
        End Set
    End Property

    ''' <summary>
    ''' Passes msg straight to the log with no null check, so _log must already exist.
    ''' </summary>
    Public Sub doLog(ByRef msg As String)
        Me._log.log(msg)
    End Sub

    ''' <summary>
    ''' Unlike doLog, this drops the message silently when no report is set.
    ''' </summary>
    Private Sub doReport(ByRef msg As String)
        If Me._report IsNot Nothing Then
            Me._report.append(msg)
        End If
    End Sub

    Public Property currentWit() As WorkItem
        Get
            Return Me._currentWit
        End Get
        Set(ByVal value As WorkItem)
            Me._currentWit = value
        End Set
    End Property

    ''' <summary>
    ''' Only raises the flag. A running loop notices it at its next DoEvents check, so the current
    ''' link or work item finishes first.
    ''' </summary>
    Public Sub doCancel()
        Me._cancelPressed = True
    End Sub

    ''' <summary>
    ''' Looks up the document service on every call instead of caching it. A lookup that returns
    ''' Nothing, throws, or cannot be cast shows the same message box and returns Nothing. Callers
    ''' that call this several times repeat the lookup, and the message box can appear more than
    ''' once.
    ''' </summary>
    Public Function getDocService() As DocumentService
        Dim documentService As DocumentService = Nothing

        Dim oDocSvc As Object = Nothing
        Try

            oDocSvc = Me.addinObject.DTE.GetObject(TFS_DOCUMENT_SERVICE)
            If oDocSvc IsNot Nothing Then
                documentService = DirectCast(oDocSvc, DocumentService)
            Else
                MsgBox("            Team Service is Not Running..." & _
                                vbCrLf & vbCrLf & "Please Start Team Explorer and try again after opening a Team Project...", MsgBoxStyle.OkOnly, "TFS DOORS")
            End If
        Catch ex As Exception
            MsgBox("            Team Service is Not Running..." & _
                                vbCrLf & vbCrLf & "Please Start Team Explorer and try again after opening a Team Project...", MsgBoxStyle.OkOnly, "TFS DOORS")

        End Try
        Return documentService
    End Function

    Public Property applicationObject() As DTE2
        Get
            Return Me._applicationObject
        End Get
        Set(ByVal value As DTE2)
            Me._applicationObject = value
        End Set
    End Property

    Public Property addinObject() As AddIn
        Get
            Return Me._addin
        End Get
        Set(ByVal value As AddIn)
            Me._addin = value
        End Set
    End Property

    Public Property doorsClass() As tfsdrs_Doors
        Get
            Return Me._doors
        End Get
        Set(ByVal value As tfsdrs_Doors)
            Me._doors = value
        End Set
    End Property

    Public Property Report() As tfsdrs_Report
        Get
            Return Me._report
        End Get
        Set(ByVal value As tfsdrs_Report)
            Me._report = value
        End Set
    End Property

    ''' <summary>
    ''' Finds the TFS document whose name matches the active editor window, registering this object
    ''' as owner. The Finally calls Release(Me) before returning, so ownership is not kept while the
    ''' caller uses the returned reference.
    ''' </summary>
    Public Function getActiveDocument() As IWorkItemTrackingDocument
        Dim activeDoc As IWorkItemTrackingDocument = Nothing

        Dim docName As String = ""

        docName = Me._applicationObject.ActiveDocument.FullName

        Try
            activeDoc = Me.getDocService.FindDocument(docName, Me)
        Finally
            If activeDoc IsNot Nothing Then
                activeDoc.Release(Me)
            End If
        End Try

        Return activeDoc
    End Function


    ''' <summary>
    ''' Uses the server of the active document; Nothing when the active Visual Studio document is not
    ''' a TFS work item document or the document service is not running.
    ''' </summary>
    Public Function getTeamServer() As TeamFoundationServer
        Dim tfServer As TeamFoundationServer = Nothing

        Dim documentService As DocumentService = Nothing
        Dim documentName As String = ""
        Dim workItem As IWorkItemTrackingDocument = Nothing

        ' The service is fetched before the document name is read, and a missing service returns
        ' Nothing straight away.
        documentService = Me.getDocService
        documentName = Me.applicationObject.ActiveDocument.FullName
        If documentService Is Nothing Then
            Return tfServer
        End If
        Try
            ' The server is read while this object still holds the document; the Finally then
            ' releases the hold whether or not the lookup succeeded.
            workItem = documentService.FindDocument(documentName, Me)
            If workItem IsNot Nothing Then
                tfServer = workItem.TeamFoundationServer
            End If
        Finally
            If workItem IsNot Nothing Then
                workItem.Release(Me)
            End If
        End Try

        Return tfServer
    End Function

    ''' <summary>
    ''' Drops the list form reference. Afterwards initTfsDrsForm builds a new form and
    ''' refreshTFSDRS_Form returns False.
    ''' </summary>
    Public Sub formClosed()
        Me._cform = Nothing
    End Sub


    Public Sub New()
    End Sub

    ''' <summary>
    ''' Forwards the update only while the list form is open.
    ''' </summary>
    Private Sub updateSingleListitem(ByRef wit As WorkItem)
        If Me._cform IsNot Nothing Then
            Me._cform.updateSingleListitem(wit)
        End If
    End Sub


    ''' <summary>
    ''' Brings the copy of newWit inside one result list up to newWit's revision. Items are matched
    ''' by Id, and only an older copy is touched. For example, newWit at Rev 5 with the listed copy
    ''' at Rev 3 gets SyncToLatest, while equal revisions are left alone and the search continues. A
    ''' copy that is not open is first partially opened, and errors on that path are ignored. The
    ''' loop stops after the first older copy it handles.
    ''' </summary>
    Public Sub synchResultsDocWit(ByRef resDoc As IResultsDocument, ByRef newWit As WorkItem)

        Dim existWit As WorkItem = Nothing

        For Each existWit In resDoc.WorkItems
            If existWit.Id = newWit.Id Then
                If newWit.Rev > existWit.Rev Then
                    If existWit.IsOpen Or existWit.IsPartialOpen Then
                        existWit.SyncToLatest()
                        Exit For
                    Else
                        Try
                            existWit.PartialOpen()
                            If existWit.IsPartialOpen Then
                                existWit.SyncToLatest()
                            End If
                        Catch e As Exception
                        End Try
                        Exit For
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs synchResultsDocWit against every open query result document and skips single work item
    ''' documents. Any exception, including one caused by a Nothing document service, ends the pass
    ''' silently.
    ''' </summary>
    Public Sub synchAllDocsWit(ByRef wit As WorkItem)
        Dim docSvr As DocumentService = Nothing
        Dim doc As IWorkItemTrackingDocument = Nothing
        Dim resDoc As IResultsDocument = Nothing

        Try
            docSvr = Me.getDocService()

            For Each doc In docSvr.GetDocuments()
                If TypeOf doc Is IResultsDocument Then
                    resDoc = CType(doc, IResultsDocument)
                    Me.synchResultsDocWit(resDoc, wit)
                End If
            Next
        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' When a result list reloads, the list form is rebuilt; reloads of other document kinds are
    ''' ignored. refreshTFSDRS_Form lists the active document, which need not be the one that
    ''' reloaded.
    ''' </summary>
    Private Sub reloadOccurred(ByVal sender As Object, ByVal e As EventArgs)
        Dim doc As IWorkItemTrackingDocument = Nothing


        doc = CType(sender, IWorkItemTrackingDocument)

        If TypeOf doc Is IResultsDocument Then
            ' retreive new data for each item in the form 
            Me.refreshTFSDRS_Form()
        End If
        Return

    End Sub

    ''' <summary>
    ''' Tells the menu form which result list is selected. Exceptions, such as one raised before the
    ''' menu form exists, are ignored.
    ''' </summary>
    Private Sub selectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim resDoc As IWorkItemTrackingDocument = Nothing

        If TypeOf sender Is IResultsDocument Then
            resDoc = CType(sender, IWorkItemTrackingDocument)
            Try


                _menuFrm.setActiveDocument(resDoc)

            Catch ex As Exception

            End Try
        End If
        Return
    End Sub


    ''' <summary>
    ''' After a single work item document is saved, pushes the saved item into every open result
    ''' list so those lists show the new revision. Saves of other document kinds do nothing, and
    ''' errors are swallowed.
    ''' </summary>
    Private Sub saveOccured(ByVal sender As Object, ByVal e As EventArgs)
        Dim doc As IWorkItemTrackingDocument = Nothing
        Dim wiDoc As IWorkItemDocument = Nothing

        If Not TypeOf sender Is IWorkItemTrackingDocument Then
        Else
            doc = CType(sender, IWorkItemTrackingDocument)

            If TypeOf doc Is IWorkItemDocument Then
                Try
                    wiDoc = CType(sender, IWorkItemDocument)
                    If Not wiDoc Is Nothing Then
                        Me.synchAllDocsWit(wiDoc.Item)
                    End If
                Catch ex As Exception
                End Try


            Else

            End If

        End If

        Return

    End Sub

    Private Sub dragDropOccured(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim doc As IWorkItemTrackingDocument = Nothing
        Dim wit As WorkItem = Nothing
        Dim droppedUrl As String = ""

        doc = CType(sender, IWorkItemTrackingDocument)

        If Not wit Is Nothing Then
            droppedUrl = CType(e.Data.GetData(System.Windows.Forms.DataFormats.Text), String)
        End If

        Return

    End Sub


    ''' <summary>
    ''' Subscribes one document to the Saved and Reloaded handlers and, for result lists, to
    ''' SelectionChanged. eventCall is True when this is reached from the service's DocumentAdded
    ''' event and False during the first pass in HookedEvents. DocumentRemoved undoes the same
    ''' subscriptions.
    ''' </summary>
    Private Sub documentAdded(ByRef doc As IWorkItemTrackingDocument, ByVal eventCall As Boolean)

        If Me._EditOperation = True Then
        End If
        AddHandler doc.Saved, AddressOf saveOccured
        AddHandler doc.Reloaded, AddressOf reloadOccurred

        If TypeOf doc Is IResultsDocument Then
            Dim resDoc As IResultsDocument = CType(doc, IResultsDocument)
            AddHandler resDoc.SelectionChanged, AddressOf selectionChanged
        End If
        If eventCall Then
            If TypeOf doc Is IResultsDocument Then
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handler for DocumentService.DocumentAdded; only work item tracking documents are passed on
    ''' for subscription.
    ''' </summary>
    Private Sub documentAdded(ByVal sender As Object, ByVal e As DocumentService.DocumentServiceEventArgs)
        Dim doc As IWorkItemTrackingDocument = Nothing

        If TypeOf e.Document Is IWorkItemTrackingDocument Then
            doc = e.Document
            documentAdded(doc, True)
        End If

    End Sub

    ''' <summary>
    ''' Each handler is unhooked in its own Try. A document that is not a result list makes the cast
    ''' to IResultsDocument throw, but its Saved and Reloaded handlers have already been removed by
    ''' then.
    ''' </summary>
    Private Sub DocumentRemoved(ByVal sender As Object, ByVal e As DocumentService.DocumentServiceEventArgs)
        If Me._EditOperation = True Then
        End If
        Dim doc As IWorkItemTrackingDocument = Nothing

        doc = e.Document
        Try
            RemoveHandler doc.Saved, AddressOf saveOccured
        Catch ex As Exception
        End Try
        Try
            RemoveHandler doc.Reloaded, AddressOf reloadOccurred
        Catch ex As Exception
        End Try
        Try
            RemoveHandler CType(doc, IResultsDocument).SelectionChanged, AddressOf selectionChanged
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Subscribes to documents added or removed later, then runs the same per-document subscription
    ''' over the documents already open, so none is missed. Each call adds handlers again, so
    ''' calling this twice would make every event run its handler twice.
    ''' </summary>
    Private Sub HookedEvents()
        Dim doc As IWorkItemTrackingDocument = Nothing
        AddHandler Me.getDocService.DocumentAdded, AddressOf Me.documentAdded
        AddHandler Me.getDocService.DocumentRemoved, AddressOf Me.DocumentRemoved
        Try
            For Each doc In Me.getDocService.GetDocuments()
                Me.documentAdded(doc, False)
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Starts the integration only when the document service is up and at least one work item
    ''' document is open, for example after a query has run; otherwise it explains what to do and
    ''' returns False. On success it builds, in order, the DTE wrapper, the log, and the DOORS class
    ''' that takes the log. It then hooks events, shows the menu form and hands it the active
    ''' document. A failure in the DOORS class is shown but does not stop start-up.
    ''' </summary>
    Public Function Initialize() As Boolean
        Dim initGood As Boolean = False
        Dim DocSvc As DocumentService = Nothing
        Dim requeryMsg As String

        requeryMsg = "                  Unable to Locate Any Displayed TFS WorkItems .... "
        requeryMsg = requeryMsg & vbCrLf & vbCrLf & "         Please Login To Team Explorer And Execute A WorkItem Query"
        requeryMsg = requeryMsg & vbCrLf & vbCrLf & "          Restart the DOORS TFS Integration upon Query Completion..."
        DocSvc = getDocService()

        If DocSvc IsNot Nothing Then
            Try
                ' This is a fresh service lookup. An exception from any step in this block is
                ' shown with the requery hint and leaves initGood False.
                If Me.getDocService.GetDocuments().Count > 0 Then

                    Me._tfsDTE = New tfsdrs_myDTE(Me._applicationObject)
                    Me._log = New tfsdrs_Log(Me._tfsDTE)
                    Try
                        Me.doorsClass = New tfsdrs_Doors(Me._log)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.OkOnly, "TFS DOORS")
                    End Try
                    Me.HookedEvents()
                    Me._menuFrm = New tfsdrs_MenuForm(Me)
                    Me._menuFrm.Show()
                    Me._menuFrm.setActiveDocument(Me.getActiveDocument())
                    initGood = True
                Else
                    Dim query As String = "SELECT [System.Rev], [System.AreaPath], [System.Id], [System.WorkItemType], [System.State], [System.AssignedTo], [System.Title] FROM WorkItems WHERE [System.TeamProject] = @project ORDER BY [System.AreaPath]"

                    Utils.myMsgBox(vbCrLf & requeryMsg)

                End If
            Catch ex As Exception
                Dim msg As String = ex.Message
                Utils.myMsgBox(msg, requeryMsg)
            End Try
        Else
            MsgBox("  Unable to Locate Any Active TFS Documents.... ", MsgBoxStyle.OkOnly, "TFS DOORS")
        End If
        Return initGood
    End Function

    ''' <summary>
    ''' Opens or re-shows the list form and fills it from the active document. It returns False, and
    ''' discards the form, when nothing could be listed.
    ''' </summary>
    Public Function ReInit() As Boolean
        Dim initGood As Boolean = False
        initGood = Me.initTfsDrsForm("")

        Return initGood
    End Function

    ''' <summary>
    ''' Finds a field by name with StrComp under the file's Option Compare setting and returns its
    ''' value as text. An empty string comes back both when no field matches and when the value
    ''' cannot be converted, such as a Value of Nothing; in both cases errMsg receives a warning.
    ''' errMsg is written only on failure, so the caller should clear it first.
    ''' </summary>
    Public Function GetPropertyAsString(ByVal wit As WorkItem, ByVal propertyName As String, ByRef errMsg As String) As String
        Dim fld As Field = Nothing
        Dim desireProp As String = ""
        Dim foundProp As Boolean = False

        For Each fld In wit.Fields
            If StrComp(fld.Name, propertyName) = 0 Then
                foundProp = True
                Try
                    desireProp = fld.Value.ToString()
                    Exit For
                Catch err As Exception
                    errMsg = "WARNING: GetProperty - Unable to get Work Item Property '" + propertyName + "' as String..."
                End Try
            End If
        Next
        If foundProp = False Then
            errMsg = "WARNING: GetProperty - Property: '" & propertyName & "' does not exist for Work Item..."
        End If
        Return desireProp
    End Function


    ''' <summary>
    ''' Reuses the open list form or creates one, shows it, then fills it. If the refresh lists
    ''' nothing, for example because the result list is empty, the form is hidden and dropped so the
    ''' next call starts fresh.
    ''' </summary>
    Private Function initTfsDrsForm(ByVal queryText As String) As Boolean
        Dim initOK As Boolean = False

        If Me._cform Is Nothing Then
            Me._cform = New tfsdrs_mainFrm(Me)
        End If
        Me._cform.Show()
        If True = Me.refreshTFSDRS_Form Then
            initOK = True
        Else
            Me._cform.Hide()
            Me._cform = Nothing
        End If

        Return initOK
    End Function

    ''' <summary>
    ''' Rebuilds the list form from whichever document is active in Visual Studio. A result list
    ''' contributes every work item, with one progress step each; a single work item document
    ''' contributes just its item. successful turns True on the first pass through the item loop, so
    ''' a result list with zero items returns False, while an item that fails to add still counts.
    ''' It also returns False when the form is closed, the service is missing, or the active window
    ''' is not a work item document.
    ''' </summary>
    Public Function refreshTFSDRS_Form() As Boolean
        Dim successful As Boolean = False
        Dim docName As String = ""
        Dim docSvc As DocumentService = Nothing
        Dim activeDoc As IWorkItemTrackingDocument = Nothing
        Dim activeWorkItem As WorkItem = Nothing
        Dim resDoc As IResultsDocument = Nothing
        Dim doc As IWorkItemTrackingDocument = Nothing
        Dim wiDoc As IWorkItemDocument = Nothing

        Me.doLog("refreshTFSDRS_Form()")

        If Me._cform Is Nothing Then
            Return successful
        End If

        docSvc = Me.getDocService()
        If docSvc IsNot Nothing Then
            docName = Me.applicationObject.ActiveDocument.FullName
            Try
                ' This object owns the found document until the Finally releases it, on every path
                ' out of the block.
                activeDoc = docSvc.FindDocument(docName, Me)
                If activeDoc IsNot Nothing Then
                    If TypeOf activeDoc Is IResultsDocument Then
                        resDoc = CType(activeDoc, IResultsDocument)

                        Try
                            Me._cform.clearListview()


                            ' Progress runs from 1 to the item count in steps of 1, one
                            ' ProgressStep per work item below.
                            Me._cform.ProgressInit("Refreshing....", 1, resDoc.WorkItems.Count, 1)
                            For Each activeWorkItem In resDoc.WorkItems

                                Try

                                    Me._cform.AddWitToForm(activeWorkItem)
                                Catch

                                    Me.doLog("refreshTFSDRS_Form: Problem getting work item from iresults loop...")
                                End Try
                                Me._cform.ProgressStep()
                                successful = True
                            Next
                            ' Only result lists are remembered as the active document; listing a
                            ' single work item leaves the previous value in place.
                            Me._activeDocument = activeDoc
                        Catch ex As Exception
                            Me.doLog(ex.Message)
                        End Try
                    ElseIf TypeOf activeDoc Is IWorkItemDocument Then
                        wiDoc = CType(activeDoc, IWorkItemDocument)
                        Me._cform.ProgressInit("Refreshing....", 1, 1, 1)
                        Try
                            activeWorkItem = wiDoc.Item
                            Me._cform.clearListview()
                            Me._cform.AddWitToForm(activeWorkItem)
                            successful = True
                        Catch ex As Exception
                            Me.doLog(ex.Message)
                        End Try
                        Me._cform.ProgressStep()
                    End If
                    ' Closing the progress display is wrapped on its own, so a failure there does
                    ' not change the result.
                    Try
                        Me._cform.ProgressClose()
                    Catch
                    End Try
                End If
            Finally
                If activeDoc IsNot Nothing Then
                    activeDoc.Release(Me)
                End If
            End Try
        End If
        Return successful

    End Function



    ''' <summary>
    ''' Opens the work item's document by Id on the active document's server, loads it if needed,
    ''' and lets the link object remove the link from that loaded item. If the item is then dirty,
    ''' it is saved and the result is set True. Any text left in errMsg, whether from the link
    ''' object or an exception, is logged and shown, and it forces False even after a save.
    ''' </summary>
    Public Function deleteWorkItemLink(ByVal tempWit As WorkItem, ByVal lnkObj As tfsdrs_Link) As Boolean
        Dim success As Boolean = False
        Dim httpLink As String = ""
        Dim workItemDocument As IWorkItemDocument = Nothing
        Dim kwit As WorkItem = Nothing
        Dim errMsg As String = ""

        Me._cform.ProgressInit("Deleting Link....", 1, 6, 1)
        Me._cform.ProgressStep()
        Try
            httpLink = ""

            ' GetWorkItem registers this object as owner; the outer Finally releases it whether or
            ' not the edit succeeded.
            workItemDocument = Me.getDocService.GetWorkItem(Me.getTeamServer, tempWit.Id, Me)

            If False = workItemDocument.IsLoaded Then
                workItemDocument.Load()

            End If
            Me._cform.ProgressStep()

            Try
                Me._EditOperation = True
                kwit = workItemDocument.Item
                ' The link object is pointed at the freshly loaded item, not the caller's tempWit,
                ' so the delete and the following IsDirty check act on the copy that gets saved.
                Me.currentWit = kwit
                lnkObj.sourceWit = kwit
                lnkObj.DoorsClass = Me.doorsClass
                success = lnkObj.deleteWorkItemLink(Me.getDocService, kwit, errMsg)
                Me._EditOperation = False
                Me._cform.ProgressStep()
                If kwit.IsDirty() Then
                    workItemDocument.Save()
                    Me.currentWit = kwit
                    success = True
                End If
                Me._cform.ProgressStep()
            Catch ex As Exception
                errMsg = errMsg & ex.Message
            End Try
        Finally
            workItemDocument.Release(Me)

        End Try

        Me._cform.ProgressStep()
        Me._cform.ProgressClose()
        Me._EditOperation = False
        If errMsg.Length > 0 Then
            Me.doLog("deleteWorkItemLink: " & httpLink)
            MsgBox(errMsg, MsgBoxStyle.OkOnly, "TFS DOORS")
            success = False
        End If
        Return success
    End Function

    ''' <summary>
    ''' Compares each existing link's URL, as built by Utils.getLinkURL, with url using exact,
    ''' case-sensitive equality, and stops at the first match. A work item with no links returns
    ''' False.
    ''' </summary>
    Public Function isDuplicateDrsLink(ByRef wit As WorkItem, ByRef url As String) As Boolean
        Dim isDuplicate As Boolean = False
        Dim lnk As Link = Nothing
        Dim existingLink As String = ""

        For Each lnk In wit.Links
            existingLink = Utils.getLinkURL(lnk)
            If existingLink.Equals(url) Then
                isDuplicate = True
                Exit For
            End If
        Next
        Return isDuplicate
    End Function

    ''' <summary>
    ''' Adds one DOORS link, described by the root element of xml_doc, to the work item. If a link
    ''' with the same URL already exists, it returns True at once without opening a document or
    ''' showing progress. Otherwise it opens and loads the item's document, lets a new link object
    ''' build the link, and saves if anything changed. A successful save sets True even when
    ''' createLink returned False; a failed save appends its message to errMsg and sets False.
    ''' </summary>
    Public Function createWitLink(ByRef tempWit As WorkItem _
                                      , ByRef xml_doc As System.Xml.XmlDocument _
                                      , ByRef suppressionOn As Boolean _
                                      , ByRef errMsg As String _
                                      ) _
                      As Boolean

        Dim success As Boolean = False
        Dim workItemDocument As IWorkItemDocument = Nothing
        Dim link As tfsdrs_Link = Nothing
        Dim httpLink As String = ""

        ' The root element must carry a URL attribute; without one this line throws before any
        ' progress is shown.
        httpLink = xml_doc.DocumentElement.Attributes("URL").Value

        If Me.isDuplicateDrsLink(tempWit, httpLink) Then
            Return True
        End If

        Me._cform.ProgressInit("Creating Link...", 1, 5, 1)
        Me._cform.ProgressStep()

        Try
            workItemDocument = Me.getDocService.GetWorkItem(Me.getTeamServer, tempWit.Id, Me)
            If False = workItemDocument.IsLoaded Then
                workItemDocument.Load()
            End If
            Me._EditOperation = True
            Me._cform.ProgressStep()
            Try
                link = New tfsdrs_Link()
                success = link.createLink(httpLink, _
                                          Me.getDocService, _
                                          workItemDocument.Item, _
                                          Me.getTeamServer, _
                                          xml_doc, _
                                          MsgBoxResult.Ok, _
                                          suppressionOn, _
                                          errMsg)

            Catch e As Exception
                errMsg = e.Message
            End Try
            Me._EditOperation = False
            Me._cform.ProgressStep()

            If workItemDocument.IsDirty Then
                Try
                    workItemDocument.Save()
                    success = True
                Catch e As Exception
                    errMsg = errMsg + vbCrLf + e.Message
                    success = False
                End Try
            End If
            Me._cform.ProgressStep()
            link = Nothing
            ' Before release, the caller's ByRef item is replaced with the document's item, so the
            ' caller sees the saved revision.
            tempWit = workItemDocument.Item
        Finally
            workItemDocument.Release(Me)
        End Try

        Me._cform.ProgressStep()
        Me._cform.ProgressClose()

        Return success
    End Function


    ''' <summary>
    ''' Turns the DOORS class's latest result into a link on tempWit. The result is XML whose root
    ''' has CanWrite, IsDeleted and URL attributes, and CBool converts the first two, so they must
    ''' hold Boolean text. A soft-deleted object is refused before write access is checked. url is
    ''' overwritten with the object's URL so the caller learns which object was used. Nothing is
    ''' attempted if getResult has already reported an error.
    ''' </summary>
    Public Function createWitLinkAfterDragDrop(ByRef tempWit As WorkItem _
                                          , ByRef url As String _
                                          , ByVal firstTime As Boolean _
                                          , ByRef errMsg As String _
                                          ) As Boolean

        Dim success As Boolean = False
        Dim xmlObjString As String = ""
        Dim attributes As System.Xml.XmlAttributeCollection = Nothing
        Dim canWrite As Boolean = False
        Dim isDeleted As Boolean = False
        Dim xml_doc As New System.Xml.XmlDocument()

        Me.doLog("createWitLinkAfterDragDrop " & tempWit.Id.ToString & "Rev. " & tempWit.Rev.ToString & " url " & url)
        xmlObjString = Me.doorsClass.getResult(errMsg)

        If errMsg.Length = 0 Then
            Try
                ' With no resolver, the parser does not fetch external resources named in the XML.
                xml_doc.XmlResolver = Nothing
                xml_doc.LoadXml(xmlObjString)
                attributes = xml_doc.DocumentElement.Attributes

                canWrite = CBool(attributes("CanWrite").Value)
                isDeleted = CBool(attributes("IsDeleted").Value)
                url = attributes("URL").Value

                If isDeleted Then
                    errMsg = "Unable to create link - DOORS object is Soft Deleted..."
                Else
                    If canWrite Then
                        If Me.createWitLink(tempWit, xml_doc, False, errMsg) Then
                            success = True
                        End If
                    Else
                        errMsg = "Unable to create link - No Write access to DOORS object..."
                    End If
                End If
            Catch e As Exception
                errMsg = e.Message
            End Try
        End If

        Return success
    End Function

    ''' <summary>
    ''' Links every work item Id in idList to every DOORS object currently selected in DOORS, after
    ''' the user confirms the total; 3 work items and 4 DOORS objects give itemCount 12. Each work
    ''' item document is opened once, receives all its links, is saved if dirty and is released
    ''' before the next Id. Links already present are not recreated, but they still count and are
    ''' still reported to DOORS. A summary box shows the count, errMsg and any configuration-module
    ''' warnings, which also go to a new report.
    ''' </summary>
    Public Function createNewLinks(ByRef selectWhat As Integer, ByRef idList As Collection, ByRef errMsg As String, ByRef window As tfsdrs_MenuForm) As Boolean
        Dim object_list As New System.Xml.XmlDocument()
        Dim xml_doc As System.Xml.XmlDocument
        Dim doorsSelections As System.Xml.XmlNode = Nothing
        Dim linkCreated As Boolean = False
        Dim xmlObjNode As System.Xml.XmlNode = Nothing
        Dim doorsObject As String = ""
        Dim itemCount As Integer = 0
        Dim wid As Integer = 0
        Dim workItemDocument As IWorkItemDocument = Nothing
        Dim tfsProject As String = Me.getProjectName
        Dim tsServer As TeamFoundationServer = Me.getTeamServer
        Dim docSvc As DocumentService = Me.getDocService
        Dim linkCount As Integer = 0
        Dim linkedUrls As Integer = 0
        Dim selectedItems As Integer = 0
        Dim answer As MsgBoxResult = MsgBoxResult.Cancel
        Dim createMsg As String = ""
        Dim msg2 As String = ""
        Dim configMsg As String = ""
        Dim reviewMsg As String = ""
        Dim doorsUrl As String = ""
        Dim link As tfsdrs_Link = Nothing
        Dim xmlObj As String = ""
        Dim msg As String = ""
        Dim valueCollection As New Collection
        Dim warnings As String = ""
        Dim seriesSynch As tfsdrs_Doors.DRS_SYNCH_SERIES

        '  doorsSelections is only the Doors Object from doorsNG 
        '  doorsSelection is an xml string.. must be pasring after the query
        '  result is bulk returned to tfsCOM
        doorsObject = doorsClass.getDoorsSelection(selectWhat, errMsg)
        ' An empty selection or any reported error ends the run before parsing.
        If doorsObject.Length <= 0 Or errMsg.Length > 0 Or doorsObject.Equals("", StringComparison.OrdinalIgnoreCase) Then
            Utils.myMsgBox(errMsg, "Unable to get Selected DOORS object...", "  Please reselect DOORS object(s) and try again...", " Or Contact Admin if Error has occured...")

            Return False
        End If

        Try
            object_list.XmlResolver = Nothing
            object_list.LoadXml(doorsObject)
            doorsSelections = object_list.DocumentElement
            selectedItems = idList.Count
            ' Each child of the root element is one selected DOORS object.
            linkedUrls = doorsSelections.ChildNodes.Count
            itemCount = selectedItems * linkedUrls
        Catch
            Utils.myMsgBox(errMsg, "Unable to get Selected DOORS object...", "  Reselect and DOORS object and try again...", " Or Contact Admin if Error has occured...")
            Return False
        End Try

        createMsg = Utils.centerMsg(itemCount.ToString & " Links are About to be Created between TFS and DOORS", " ", "Do You Wish To Continue?")
        answer = MsgBox(createMsg, MsgBoxStyle.OkCancel, "TFS DRS")
        ' With no work item to link (none selected), there is nothing to do after the prompt.
        If answer = MsgBoxResult.Cancel Or itemCount <= 0 Then
            ' errMsg receives the button's name, so a cancel reads Cancel, and zero items after
            ' pressing OK reads Ok.
            errMsg = answer.ToString
            Return False
        End If

        window.ProgressInit("", 1, itemCount, 1)
        linkCount = 0

        ' A fresh report collects this run's warnings and replaces any report set earlier,
        ' including one set by synchronizeWorkItem.
        Me.Report = New tfsdrs_Report(Me, Me.log)
        For Each wid In idList
            window.ProgressStep()
            ' Each work item starts a new DOORS series. After its first DOORS object is handled,
            ' the flag moves to DuringSeries whether or not that object's link was created.
            seriesSynch = tfsdrs_Doors.DRS_SYNCH_SERIES.FirstInSeries
            Try
                ' The document is opened by Id with this object as owner; the Finally below
                ' releases it even when linking fails.
                workItemDocument = docSvc.GetWorkItem(tsServer, wid, Me)
                If workItemDocument.IsLoaded = False Then
                    workItemDocument.Load()
                End If
                Try


                    For Each xmlObjNode In doorsSelections
                        window.ProgressStep()
                        doorsUrl = xmlObjNode.Attributes("URL").Value
                        msg = xmlObjNode.Attributes("Errors").Value
                        ' An Errors attribute that mentions a missing config module, matched
                        ' case-insensitively, is treated as a warning rather than an error. The
                        ' note is collected and errMsg is cleared, so it does not reach the final
                        ' message as an error.
                        If InStr(msg, "Unable To Locate Config Module", CompareMethod.Text) > 0 Then
                            warnings = warnings & vbCrLf & "Warning: Unable To Locate DOORS Configuration Module for Object: "
                            warnings = warnings & vbCrLf & doorsUrl
                            errMsg = ""
                        End If

                        ' Each DOORS object node is copied into its own document behind an XML
                        ' declaration, so createLink receives a document whose root is that single
                        ' object, the same shape createWitLink reads its URL from.
                        xmlObj = "<?xml version='1.0' encoding='ISO-8859-1'?>" & vbCrLf & xmlObjNode.OuterXml

                        xml_doc = New System.Xml.XmlDocument
                        xml_doc.XmlResolver = Nothing

                        xml_doc.LoadXml(xmlObj)

                        If Not Me.isDuplicateDrsLink(workItemDocument.Item, doorsUrl) Then
                            Try
                                link = New tfsdrs_Link()
                                link.Log = Me.log
                                linkCreated = link.createLink(doorsUrl, _
                                                              docSvc, _
                                                              workItemDocument.Item, _
                                                              tsServer, _
                                                              xml_doc, _
                                                              MsgBoxResult.Ok, _
                                                              True, _
                                                              errMsg)
                            Catch ex As Exception
                                linkCreated = False
                                Me.doLog(ex.Message)
                            End Try

                        Else

                            linkCreated = True
                        End If

                        If linkCreated Then

                            linkCount = linkCount + 1
                            ' DOORS is told about the link for both new and already-present links,
                            ' using the current series flag.
                            Me.doorsClass.createWorkItemLink(doorsUrl, workItemDocument.Item, 1, seriesSynch, errMsg)


                        End If
                        seriesSynch = tfsdrs_Doors.DRS_SYNCH_SERIES.DuringSeries

                        ' DoEvents lets a Cancel click reach doCancel before the flag is tested.
                        System.Windows.Forms.Application.DoEvents()

                        If Me._cancelPressed Then
                            Exit For
                        End If

                    Next
                    ' Exit Try leaves only the linking block. Links already made on this item are
                    ' still saved, and the document is released before the outer loop stops.
                    If Me._cancelPressed Then
                        Exit Try
                    End If
                Catch e As Exception
                    Me.doLog(e.Message)
                End Try

                If workItemDocument.IsDirty Then
                    workItemDocument.Save()
                End If
            Finally
                workItemDocument.Release(Me)
            End Try
            System.Windows.Forms.Application.DoEvents()
            If Me._cancelPressed Then
                Exit For
            End If
        Next
        window.ProgressClose()

        If linkCount > 0 Then
            msg2 = "Created " + linkCount.ToString + " New Links ..."

        End If
        If warnings.Length > 0 Then
            valueCollection.Add(warnings)
        End If
        If valueCollection.Count > 0 Then
            For Each createMsg In valueCollection
                Me.Report.append(createMsg)
            Next
            configMsg = "1 or more linked DOORS objects DO NOT have a defined Configuration Module.."
            reviewMsg = "Review Report Messages to locate which Objects are affected..."

        End If
        createMsg = Utils.centerMsg(msg2, errMsg, configMsg, reviewMsg)

        Utils.myMsgBox(createMsg)
        ' Clearing the flag lets the next operation start uncancelled.
        If Me._cancelPressed Then
            Me._cancelPressed = False
        End If
        valueCollection.Clear()
        valueCollection = Nothing
        ' Returns linkCreated from the last DOORS object processed, while linkCount holds the
        ' run's total.
        Return linkCreated


    End Function

    ''' <summary>
    ''' Creates numOfTask new Task work items in the active team project for each selected DOORS
    ''' object; 2 objects with numOfTask 3 give 6 tasks after the user confirms. Each object's
    ''' Object Id, Module, Object Heading and Object Text come from its child elements. Every task
    ''' is saved straight away. When makeLinks is True, each new task is then linked to the object's
    ''' URL, saved again if dirty, reported to DOORS as its own one-link series and released. Errors
    ''' on single tasks are swallowed and the run moves on.
    ''' </summary>
    Public Function createNewTasks(ByRef selectWhat As Integer, ByRef numOfTask As Integer, ByRef makeLinks As Boolean, ByRef errMsg As String, ByRef window As tfsdrs_MenuForm) As Boolean
        Dim object_list As New System.Xml.XmlDocument()
        Dim doorsSelections As System.Xml.XmlNode = Nothing
        Dim linkCreated As Boolean = False
        Dim xmlObjNode As System.Xml.XmlNode = Nothing
        Dim xml_nextObj As System.Xml.XmlNode = Nothing
        Dim objAttr As System.Xml.XmlAttributeCollection
        Dim answer As MsgBoxResult
        Dim doorsObject As String = ""
        Dim objHeading As String = ""
        Dim objText As String = ""
        Dim objectId As String = ""
        Dim moduleName As String = ""
        Dim itemCount As Integer = 0
        Dim workItemDocument As IWorkItemDocument = Nothing
        Dim tfsProject As String = Me.getProjectName
        Dim tsServer As TeamFoundationServer = Me.getTeamServer
        Dim docSvc As DocumentService = Me.getDocService
        Dim linkCount As Integer = 0
        Dim attrName As String = ""
        Dim attrValue As String = ""
        Dim valueCollection As New Collection
        Dim createMsg As String = ""


        '  doorsSelections is only the Doors Object from doorsNG 
        '  doorsSelection is an xml string.. must be pasring after the query
        '  result is bulk returned to tfsCOM
        doorsObject = doorsClass.getDoorsSelection(selectWhat, errMsg)
        Try

            object_list.XmlResolver = Nothing
            object_list.LoadXml(doorsObject)
            doorsSelections = object_list.DocumentElement

            ' itemCount sizes only the prompt and the progress range; it is reused as the
            ' per-object task counter below.
            itemCount = doorsSelections.ChildNodes.Count * numOfTask

            If itemCount <= 0 Then
                Utils.myMsgBox(" No DOORS Objects could be selected. ", " Make sure a DOORS Module is open ", " and one or more DOORS objects are selected or filtered..", " Then try Create Operation again ")

                Return False
            End If

            createMsg = Utils.centerMsg(itemCount.ToString & " Tasks are About to be Created between TFS and DOORS", " ", " Do You Wish To Continue?")
            answer = MsgBox(createMsg, MsgBoxStyle.OkCancel, "TFS DRS")
            If answer = MsgBoxResult.Cancel Then

                errMsg = answer.ToString
                Return False
            End If

            window.ProgressInit("", 1, doorsSelections.ChildNodes.Count * numOfTask, 1)
            For Each xmlObjNode In doorsSelections

                ' Each child element of an object carries a Name and Value attribute pair; only
                ' the four names below are kept, and they are compared case-sensitively.
                For Each xml_nextObj In xmlObjNode.ChildNodes

                    objAttr = xml_nextObj.Attributes
                    attrName = objAttr("Name").Value
                    attrValue = objAttr("Value").Value

                    If attrName.Equals("Object Id") Then
                        objectId = attrValue
                    End If

                    If attrName.Equals("Module") Then
                        moduleName = attrValue
                    End If

                    If attrName.Equals("Object Heading") Then
                        objHeading = attrValue
                    End If
                    If attrName.Equals("Object Text") Then
                        objText = attrValue
                    End If


                Next xml_nextObj

                ' Objects without an Object Id get no tasks.
                If objectId.Length > 0 Then
                    Try

                        valueCollection.Clear()
                        For itemCount = 1 To numOfTask

                            Try
                                window.ProgressStep()
                                workItemDocument = docSvc.CreateWorkItem(tsServer, tfsProject, "Task", Me)
                                If workItemDocument.IsLoaded = False Then
                                    workItemDocument.Load()
                                End If

                                ' With a heading, the heading becomes the title and the Id and
                                ' module lead the description. Without one, the Id and module form
                                ' the title and the object text alone is the description; for
                                ' example, Id 12 in module M gives the title " ID: 12 M".
                                If objHeading.Length > 0 Then
                                    workItemDocument.Item.Title = objHeading
                                    workItemDocument.Item.Description = " ID: " & objectId & " " & moduleName & vbCrLf & objText
                                Else
                                    workItemDocument.Item.Title = " ID: " & objectId & " " & moduleName
                                    workItemDocument.Item.Description = objText
                                End If

                                ' Each task is saved before any linking, so it is stored on the
                                ' server when createLink runs. The open document is kept in
                                ' valueCollection for the linking pass, which is cleared for every
                                ' object.
                                workItemDocument.Save()
                                valueCollection.Add(workItemDocument)
                                linkCreated = True
                                linkCount = linkCount + 1
                            Catch e As Exception

                            End Try
                        Next


                        If makeLinks Then
                            Dim doorsUrl As String = xmlObjNode.Attributes("URL").Value
                            Dim link As tfsdrs_Link = Nothing
                            Dim xmlObj As String
                            Dim xml_doc As System.Xml.XmlDocument
                            xmlObj = "<?xml version='1.0' encoding='ISO-8859-1'?>"
                            xmlObj = xmlObj & vbCrLf & xmlObjNode.OuterXml

                            xml_doc = New System.Xml.XmlDocument
                            xml_doc.XmlResolver = Nothing
                            xml_doc.LoadXml(xmlObj)
                            link = New tfsdrs_Link()

                            link.Log = Me.log
                            For Each workItemDocument In valueCollection
                                linkCreated = link.createLink(doorsUrl, _
                                                              docSvc, _
                                                              workItemDocument.Item, _
                                                              tsServer, _
                                                              xml_doc, _
                                                              MsgBoxResult.Ok, _
                                                              True, _
                                                              errMsg)

                                If (workItemDocument.IsDirty) Then
                                    workItemDocument.Save()
                                End If
                                System.Windows.Forms.Application.DoEvents()

                                If Me._cancelPressed Then
                                    Exit For
                                End If


                                ' FirstAndLastInSeries makes each task's DOORS record a complete
                                ' series of one.
                                doorsClass.createWorkItemLink(doorsUrl, workItemDocument.Item, 1, tfsdrs_Doors.DRS_SYNCH_SERIES.FirstAndLastInSeries, errMsg)
                                workItemDocument.Release(Me)
                                System.Windows.Forms.Application.DoEvents()

                                If Me._cancelPressed Then
                                    Exit For
                                End If
                            Next

                        End If
                    Catch ex As Exception

                    End Try

                End If
                System.Windows.Forms.Application.DoEvents()

                If Me._cancelPressed Then
                    Exit For
                End If
            Next

        Catch ex As Exception
        End Try
        ' The final message shows errMsg if any step left text there, otherwise the number of
        ' tasks created; linkCount counts tasks, not links.
        If errMsg.Length > 0 Then
            Utils.myMsgBox(errMsg)
        Else
            Utils.myMsgBox("Created " + linkCount.ToString + " New Tasks...")
        End If
        window.ProgressClose()


        If Me._cancelPressed Then
            Me._cancelPressed = False
        End If
        Return linkCreated


    End Function
    ''' <summary>
    ''' Walks every link on inWit, synchronizes the ones that point at DOORS and writes them back to
    ''' DOORS, sending progress and status to reportClass, which becomes this object's report. It
    ''' returns False at once for an item with no links. Non-DOORS URLs are only noted in the
    ''' report. The return value is set by each SynchLink call and by exceptions, so it reflects the
    ''' last of these.
    ''' </summary>
    Public Function synchronizeWorkItem(ByRef inWit As WorkItem, ByRef reportClass As tfsdrs_Report, ByRef firstTime As Boolean, ByRef errLog As String) As Boolean

        Dim linkCount As Integer = 0
        Dim link As tfsdrs_Link = Nothing
        Dim docSvc As DocumentService
        Dim tsServer As TeamFoundationServer
        Dim witLink As Link = Nothing
        Dim seriesFirstLast As tfsdrs_Doors.DRS_SYNCH_SERIES
        Dim reportStatus As String = ""
        Dim synchronized As Boolean = False
        Dim targetUrl As String = ""
        Dim wit As WorkItem = Nothing

        Dim linkStatus As Integer = 0

        docSvc = Me.getDocService
        ' The server comes from the work item's own store, not from the active document as in the
        ' create methods.
        tsServer = inWit.Store.TeamFoundationServer
        Me._report = reportClass
        Me.doReport("" + vbCrLf + "Processing WorkItem... " & inWit.Title)

        Try
            wit = inWit
        Catch ex As Exception
            wit = Nothing
        End Try
        If wit Is Nothing Then
            Me.doReport("  Exception: could not open wit doc ... ")

            Return False
        End If
        If wit.Links.Count = 0 Then
            Me.doReport("  No Links To Synchronize ... ")

            Return False
        End If

        Report.ProgressInit("", 1, wit.Links.Count, 1)
        linkCount = 0
        For Each witLink In wit.Links
            Report.ProgressStep()
            reportStatus = ""
            ' Both status values are reset for every link, so values from the previous link never
            ' carry into this one.
            linkStatus = 0
            link = New tfsdrs_Link
            link.initialize(wit, witLink, Me.doorsClass)
            targetUrl = link.getTargetUrl()

            If Utils.isDoorsUrl(targetUrl) Then
                Me.doReport("      Processing Link........... " & targetUrl)

                Try
                    link.Report = Report
                    link.Log = Me.log

                    ' Only links of the DRS link type are synchronized. Other links to DOORS URLs
                    ' skip SynchLink and reach the check below with linkStatus still 0.
                    If witLink.ArtifactLinkType.Name.Equals(Utils.DRS_LINK_TYPE) Then

                        synchronized = link.SynchLink(docSvc, tsServer, reportStatus, linkStatus)
                    End If
                    ' A status of TFS_SKIP skips writing the link back to DOORS. The first link that
                    ' is written starts the series, and later links are sent as DuringSeries.
                    If linkStatus <> Utils.TFS_SKIP Then

                        ' SynchLink's status goes to the log; any text that createWorkItemLink
                        ' leaves afterwards goes to the report.
                        If reportStatus.Length > 0 Then
                            Me.doLog(reportStatus)
                            reportStatus = ""
                        End If
                        linkCount = linkCount + 1
                        If linkCount = 1 Then
                            seriesFirstLast = tfsdrs_Doors.DRS_SYNCH_SERIES.FirstInSeries
                        Else
                            seriesFirstLast = tfsdrs_Doors.DRS_SYNCH_SERIES.DuringSeries

                        End If

                        Me.doorsClass.createWorkItemLink(targetUrl, wit, 1, seriesFirstLast, reportStatus)

                    End If


                    If reportStatus.Length > 0 Then
                        Me.doReport("        " & reportStatus)
                        reportStatus = ""
                    End If

                    link = Nothing
                Catch e As Exception
                    synchronized = False
                End Try
            Else
                Me.doReport("             not valid doors url.." & targetUrl)
            End If
            ' This check runs after each link, so a Cancel stops between links.
            System.Windows.Forms.Application.DoEvents()

            If Me._cancelPressed Then
                Exit For
            End If


        Next


        Report.ProgressClose()
        If Me._cancelPressed Then
            Me._cancelPressed = False
        End If


        Return synchronized


    End Function

    ''' <summary>
    ''' Reloads every open work item tracking document, taking ownership of each by its canonical id
    ''' around the Reload and releasing it in the Finally. Reloading a result list fires
    ''' reloadOccurred, which rebuilds the list form once for each result list reloaded.
    ''' </summary>
    Public Sub ReloadDocuments()
        Dim doc As IWorkItemTrackingDocument = Nothing

        Dim activeDoc As IWorkItemTrackingDocument = Nothing

        For Each doc In Me.getDocService.GetDocuments()
            Try
                activeDoc = Me.getDocService.FindDocument(doc.CanonicalId, Me)
                activeDoc.Reload()
            Finally
                activeDoc.Release(Me)
            End Try
        Next

    End Sub

End Class
