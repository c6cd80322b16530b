' Coordinates links between the open TFS work item and DOORS objects, driven by the form's drag,
' drop and synchronize actions. A drop in either direction ends in createWitLinkAfterDragDrop,
' which reads the DOORS object's XML, refuses soft-deleted or read-only objects, and has
' createWitLink add the TFS link through tfsdrs_Link. The caller then saves the work item and asks
' tfsdrs_Doors to record the link on the DOORS side. synchronizeWorkItem walks a work item's
' links, synchronizing each DOORS link and pushing it back to DOORS while tfsdrs_Report shows
' progress. The shared m_cancelPressed flag, raised by doCancel, is polled by that loop, and
' serviceProvider and WorkItemDatasource must be set before these operations run.
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.TeamFoundation.Client
Imports System.Xml

Public Class tfsdrs_Manager
    Private _doors As tfsdrs_Doors
    Private _log As tfsdrs_Log = Nothing
    Private _report As tfsdrs_Report = Nothing
    ''' <summary>
    ''' Raised by doCancel and polled by synchronizeWorkItem at several points; synchronizeWorkItem
    ''' clears it at the start and again after acting on a cancel.
    ''' </summary>
    Public m_cancelPressed As Boolean = False
    Private m_serviceProvider As IServiceProvider
    ''' <summary>
    ''' The work item behind the form; drag and drop act on it, while synchronizeWorkItem takes its
    ''' work item as a parameter instead.
    ''' </summary>
    Private m_workItem As WorkItem

    '----------------------- getDocService --------------------------------------
    Private Function getDocService() As DocumentService
        ' GetService gives Nothing when no DocumentService is offered, and with serviceProvider
        ' unset this throws NullReferenceException.
        Return CType(m_serviceProvider.GetService(GetType(DocumentService)), DocumentService)
    End Function
    '------------------------  serviceProvider --------------------------------
    Public Property serviceProvider() As IServiceProvider
        Get
            Return m_serviceProvider
        End Get
        Set(ByVal Value As IServiceProvider)
            m_serviceProvider = Value
        End Set
    End Property
    '------------------------  log --------------------------------
    Public Property log() As tfsdrs_Log
        Get
            Return _log
        End Get
        Set(ByVal Value As tfsdrs_Log)
            _log = Value
        End Set
    End Property
    '------------------------- doorsClass ------------------------------------------------
    Public Property doorsClass() As tfsdrs_Doors
        Get
            Return _doors
        End Get
        Set(ByVal Value As tfsdrs_Doors)
            _doors = Value
        End Set
    End Property
    '------------------------- report ------------------------------------------------
    Private Property Report() As tfsdrs_Report
        Get
            Return _report
        End Get
        Set(ByVal report As tfsdrs_Report)
            _report = report
        End Set
    End Property
    '------------------------- WorkItemDatasource ------------------------------------------------
    Public Property WorkItemDatasource() As Object
        Get
            Return m_workItem
        End Get
        Set(ByVal Value As Object)
            ' CType throws InvalidCastException for any value that is not a WorkItem; Nothing is
            ' accepted and makes doDrop do nothing.
            m_workItem = CType(Value, WorkItem)
        End Set
    End Property
    '------------------------- doLog ------------------------------------------------
    Public Sub doLog(ByRef msg As String)
        ' Messages are dropped silently when the log could not be built in New.
        If Not log Is Nothing Then log.log(msg)
    End Sub
    '------------------------- doReport ------------------------------------------------
    Private Sub doReport(ByRef msg As String)
        ' Report stays Nothing until synchronizeWorkItem creates one, so report calls made earlier
        ' go nowhere.
        If Not Report Is Nothing Then
            Report.append(msg)
        End If
    End Sub
    '------------------------- New ------------------------------------------------
    Public Sub New(ByRef outLog As Object)
        ' The log is built first so the DOORS wrapper can share it. Either construction may fail
        ' silently, and that leaves its property Nothing, with log passed as Nothing.
        Try
            log = New tfsdrs_Log(outLog)
        Catch
            'log not opened
        End Try
        Try
            doorsClass = New tfsdrs_Doors(log)
        Catch
            'doors not opened
        End Try
    End Sub
    '------------------------- isDuplicateDrsLink ------------------------------------------
    Public Function isDuplicateDrsLink(ByRef wit As WorkItem, ByRef url As String) As Boolean
        ' Compares each existing link's URL, taken through Utils.getLinkURL, with an exact,
        ' case-sensitive Equals; the first match ends the loop, and a work item without links
        ' gives False.
        Dim nextLnk As Link
        Dim nextUrl As String = ""
        Dim answer As Boolean = False

        For Each nextLnk In wit.Links
            nextUrl = Utils.getLinkURL(nextLnk)
            If nextUrl.Equals(url) Then
                answer = True
                Exit For
            End If
        Next
        Return answer
    End Function
    '------------------------- createWitLink -----------------------------------------------  
    Public Function createWitLink(ByRef url As String, ByRef tempWit As WorkItem, ByRef xml_doc As XmlDocument, _
                                  ByRef results As MsgBoxResult, ByRef suppressionOn As Boolean, _
                                  ByRef errMsg As String) As Boolean
        ' Adds a TFS link from the work item to the DOORS object through tfsdrs_Link.createLink.
        ' errMsg gets status text on success and on a duplicate too, so callers show it as a
        ' message, not only as an error.
        doLog("createWitLink")
        Dim answer As Boolean = False
        Dim nextLink As tfsdrs_Link = Nothing
        Dim drsUrl As String = ""

        ' With results Ignore no DOORS XML was loaded, so the URL passed in is used. Otherwise this
        ' runs outside the Try, so a document without a URL attribute throws to the caller instead
        ' of returning False.
        If results = MsgBoxResult.Ignore Then drsUrl = url Else drsUrl = xml_doc.DocumentElement.Attributes.ItemOf("URL").Value

        ' An existing link to the same URL counts as success: True comes back, so drop callers
        ' still save the work item and record the link in DOORS.
        If isDuplicateDrsLink(tempWit, drsUrl) Then
            errMsg = "TFS Link to URL: " & drsUrl & vbCrLf & " Already exists in TFS...."
            Return True
        End If

        Try
            nextLink = New tfsdrs_Link
            nextLink.Log = log
            ' createLink receives the XML and results, so with Ignore it works without DOORS data;
            ' errMsg is replaced by the success text only when it returns True.
            If nextLink.createLink(drsUrl, getDocService, tempWit, _
                            tempWit.Store.TeamFoundationServer, xml_doc, _
                            results, suppressionOn, errMsg) Then
                answer = True
                errMsg = "TFS Link to URL: " & drsUrl & vbCrLf & " Created Successfully...."
            End If

        Catch ex As Exception
            ' Exceptions are only logged; errMsg keeps whatever createLink left in it and False is
            ' returned.
            doLog(ex.Message)
        End Try
        nextLink = Nothing
        Return answer
    End Function
    '------------------------- deleteWorkItemLink--------------------------------------------
    Public Function deleteWorkItemLink(ByRef tempWit As WorkItem, ByVal lnkObj As tfsdrs_Link, _
                                        ByRef supression As Boolean) As Boolean
        ' Removes a work item's link to DOORS after an OK/Cancel prompt unless supression is True.
        ' With supression on there is no prompt, no save and no message box, so the caller must
        ' save tempWit and report errors itself.
        Dim success As Boolean = False
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim errMsg As String = ""
        Dim msg As String
        Dim message As String = "Do You Wish To Continue?"
        Dim results As MsgBoxResult
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If supression = False Then
            msg = Utils.centerMsg(" Deleting Link To " & lnkObj.getTitle, " ", message)
            results = MsgBox(msg, MsgBoxStyle.OkCancel, "TFS DRS")
            If results = MsgBoxResult.Cancel Then
                errMsg = results.ToString
                Return False
            End If
        End If

        errMsg = ""
        Try
            lnkObj.sourceWit = tempWit
            lnkObj.DoorsClass = doorsClass
            success = lnkObj.deleteWorkItemLink(getDocService, tempWit, errMsg)

            If (supression = False) Then    'if not in any type of spree
                If (success = True) Then
                    ' Only a dirty work item is saved, and only outside a batch; a failed save
                    ' throws into the Catch below, whose message is shown while success stays
                    ' True.
                    If (tempWit.IsDirty) Then
                        tempWit.Save()
                        success = True
                    End If
                End If
            End If
        Catch ex As Exception
            errMsg = ex.Message
        End Try

        ' Any non-empty errMsg is shown, whether or not the delete succeeded.
        If supression = False Then
            If errMsg.Length > 0 Then
                Utils.myMsgBox(errMsg)
            End If
        End If
        Return success
    End Function
    '------------------------- createWitLinkAfterDragDrop ------------------------------------------------
    Public Function createWitLinkAfterDragDrop(ByRef tempWit As WorkItem, ByRef drsUrl As String, _
                                                ByVal firstTime As Boolean, ByRef errMsg As String) As Boolean

        ' Gets the DOORS object's XML for a new link: first the pending drop result from DOORS,
        ' then, if that is not valid XML, a fresh requirement query by URL. When both fail the
        ' user may go on without data, signalled downstream by results = Ignore. An errMsg
        ' starting with "CANCEL: " marks a stop already shown to the user.
        Dim answer As Boolean = False
        Dim xml_Result As String = ""
        
        Dim xmlAtts As XmlAttributeCollection
        Dim canWrite As Boolean
        Dim isDeleted As Boolean
        Dim results As MsgBoxResult = MsgBoxResult.Ok
        Dim ex As Exception
        Dim xml_doc As XmlDocument
        xml_doc = New XmlDocument

        doLog("createWitLinkAfterDragDrop " & tempWit.Id.ToString & "Rev. " & tempWit.Rev.ToString & " url " & drsUrl)
        ' getResult gives "" on an error, and LoadXml of "" throws, so any failure here falls
        ' through to the query by URL.
        xml_Result = doorsClass.getResult(errMsg)
        Try
            xml_doc.LoadXml(xml_Result)
        Catch
            Try
                ' Only doDrop supplies a URL; startDragDropOperation passes "", so a failed
                ' pending result ends here.
                If (drsUrl.Length > 0) Then
                    xml_Result = doorsClass.getRequirementInfo(drsUrl, _
                                                DoorsTypeLibrary.I_TYPE.Requirement, errMsg)
                    xml_doc.LoadXml(xml_Result)
                Else

                    errMsg = Utils.centerMsg("Unable to Retrieve DOORS Data Due to Bad DOORS URL: " & drsUrl, _
                                            "   Aborting Link Creation....")
                    Utils.myMsgBox(errMsg)

                    errMsg = "CANCEL: " & errMsg

                    Return False

                End If

            Catch ex
                errMsg = Utils.centerMsg("Unable to Retrieve DOORS Attribute Data....", _
                                            " ", _
                                            "The link can still be created in TFS, but No Data will be transfered at this time...", _
                                            " ", _
                                           "      Do You Wish To Continue?...")
                results = MsgBox(errMsg, MsgBoxStyle.OkCancel, "TFS DOORS")
                If (results = MsgBoxResult.Cancel) Then
                    errMsg = "CANCEL: " & errMsg
                    Return False
                Else
                    ' Ignore tells the code below and createWitLink to skip every read of the XML.
                    results = MsgBoxResult.Ignore
                End If

            End Try

        End Try

        ' The attribute text is converted implicitly to Boolean, so DOORS must send values such as
        ' True or False; a missing attribute throws NullReferenceException to the caller, as this
        ' is outside any Try.
        If results <> MsgBoxResult.Ignore Then
            xmlAtts = xml_doc.DocumentElement.Attributes
            canWrite = xmlAtts.ItemOf("CanWrite").Value
            isDeleted = xmlAtts.ItemOf("IsDeleted").Value
            ' drsUrl is ByRef, so a caller that passed "" gets back the URL from the XML and can
            ' use it for the DOORS side of the link.
            If drsUrl.Length = 0 Then
                drsUrl = xmlAtts.ItemOf("URL").Value
            End If
        Else
            ' Without data nothing is known about the object, so it is taken as writable and not
            ' deleted.
            canWrite = True
            isDeleted = False
        End If

        If isDeleted Then
            errMsg = "Unable to create link - DOORS Object is Soft Deleted..."
            Utils.myMsgBox(errMsg)
            errMsg = "CANCEL: " & errMsg
            Return False
        End If


        If canWrite Then
            answer = createWitLink(drsUrl, tempWit, xml_doc, results, False, _
                                            errMsg)
        Else
            errMsg = "Unable to create link - No Write access to DOORS object..."
            Utils.myMsgBox(errMsg)
            errMsg = "CANCEL: " & errMsg
            Return False

        End If
        Return answer


    End Function
    '------------------------- doCancel ------------------------------------------------
    Public Sub doCancel()
        ' Only raises the flag; synchronizeWorkItem notices it at its next check, after the
        ' current SynchLink or DOORS call has returned.
        m_cancelPressed = True
    End Sub
    '------------------------ synchronizeWorkItem ------------------------------------------------
    Public Function synchronizeWorkItem(ByRef inWit As WorkItem, ByRef firstTime As Boolean, _
                                        ByRef errLog As String) As Boolean
        ' Synchronizes each link of inWit whose target is a DOORS URL and pushes every link not
        ' skipped back to DOORS, showing progress and messages in a new report window. The return
        ' value is saveState as last set: a SynchLink result, False from an exception, or False on
        ' cancel.
        Dim wit As WorkItem = Nothing
        Dim linkHdl As tfsdrs_Link = Nothing
        Dim dialogText As String = ""
        Dim docSvc As DocumentService
        Dim tfs As TeamFoundationServer

        Dim msg As String = ""
        Dim linkCount As Integer = 0
        Dim wiResults As String
        Dim answer As MsgBoxResult
        Dim synchSeries As tfsdrs_Doors.DRS_SYNCH_SERIES
        Dim cnt = 0

        docSvc = getDocService()
        tfs = inWit.Store.TeamFoundationServer
        linkCount = 0
        linkCount = inWit.Links.Count

        ' With no links there is one message and True, with no report window and no DOORS
        ' connection.
        If inWit.Links.Count = 0 Then
            wiResults = "There Are No Links To Be Syncrhronized..."
            Utils.myMsgBox(wiResults)
            Return True
        End If

        wiResults = " Synchronizing " & linkCount.ToString & " BiDirectional Links"

        dialogText = Utils.centerMsg(wiResults, " Between TFS and DOORS", " ", "Do You Wish To Continue?")
        answer = MsgBox(dialogText, MsgBoxStyle.OkCancel, "TFS DRS")

        If answer = MsgBoxResult.Cancel Then
            msg = answer.ToString
            Return False
        End If

        Me.m_cancelPressed = False

        ' Me is the cancel object handed to the report dialog; a new window is opened on every
        ' call.
        Report = New tfsdrs_Report(Me, log)
        ' Connecting before any link is processed stops the run with one message rather than an
        ' error per link.
        If (doorsClass.startDoors() = False) Then
            MsgBox("Unable to Connect To DOORS...")
            Return False
        End If

        doReport(vbCrLf & "Processing WorkItem... " & inWit.Title)

        Try
            wit = inWit
        Catch
            wit = Nothing
        End Try

        If wit Is Nothing Then
            doReport("  Exception: could not open wit doc ... ")
            Return False
        End If
        Dim nextLink As Link
        Dim nextUrl As String
        Dim saveState As Boolean = False
        Dim syncRc As Integer

        ' The bar runs from 1 to the link count in steps of 1, and ProgressStep is called once per
        ' link, DOORS or not.
        Report.ProgressInit("", 1, wit.Links.Count, 1)
        cnt = 0

        For Each nextLink In wit.Links
            Report.ProgressStep()
            msg = ""
            If Me.m_cancelPressed = True Then
                GoTo badExit
            End If
            linkHdl = New tfsdrs_Link
            linkHdl.initialize(wit, nextLink, doorsClass)
            nextUrl = linkHdl.getTargetUrl
            If Utils.isDoorsUrl(nextUrl) Then
                doReport("      Processing Link........... " & nextUrl)  ' will be in errlog
                Try
                    If Me.m_cancelPressed = True Then
                        GoTo badExit
                    End If
                    linkHdl.Report = _report
                    linkHdl.Log = log
                    ' SynchLink runs only for links of type Utils.DRS_LINK_TYPE; for other
                    ' DOORS-URL links, syncRc and saveState keep the previous link's values, and
                    ' syncRc is 0 before any.
                    If nextLink.ArtifactLinkType.Name.Equals(Utils.DRS_LINK_TYPE) Then
                        saveState = linkHdl.SynchLink(docSvc, tfs, msg, syncRc)
                    End If
                    ' DoEvents lets pending window messages run, so a doCancel called from a UI
                    ' event during the call is seen at the check below.
                    Application.DoEvents()
                    ' A return code of TFS_CANCEL from SynchLink is treated the same as the user
                    ' pressing Cancel.
                    If (syncRc = Utils.TFS_CANCEL) Then
                        Me.m_cancelPressed = True
                    End If
                    If Me.m_cancelPressed Then
                        GoTo badExit
                    End If
                    ' A return code of TFS_SKIP skips the DOORS-side update for this link. Any other
                    ' code pushes the link back to DOORS.
                    If (syncRc <> Utils.TFS_SKIP) Then
                        ' SynchLink's message goes to the log and is cleared, so msg then holds
                        ' only a DOORS error from createWorkItemLink for the report.
                        If (msg.Length > 0) Then
                            doLog(msg)
                            msg = ""
                        End If
                        cnt = cnt + 1       'increment count of links synched
                        'Set Series Constant Value Based Upon Link Count With WorkItem {1 = FirstInSeries, 2 = InSeries}
                        If (cnt = 1) Then
                            synchSeries = tfsdrs_Doors.DRS_SYNCH_SERIES.FirstInSeries
                        Else
                            synchSeries = tfsdrs_Doors.DRS_SYNCH_SERIES.DuringSeries
                        End If

                        If Me.m_cancelPressed Then
                            GoTo badExit
                        End If
                        ' Mode 1 is passed here, drops pass 0; the Boolean result is ignored and a
                        ' failure shows only through msg, which tfsdrs_Doors sets only on an
                        ' error.
                        doorsClass.createWorkItemLink(nextUrl, wit, 1, synchSeries, msg)

                        Application.DoEvents()
                        If Me.m_cancelPressed Then
                            GoTo badExit
                        End If

                    End If
                    ' For a skipped link this reports SynchLink's message instead.
                    If msg.Length > 0 Then
                        doReport("        " & msg)
                        msg = ""
                    End If

                    linkHdl = Nothing
                Catch ex As Exception
                    ' An exception marks the run unsaved, but a later link's SynchLink result
                    ' replaces that.
                    saveState = False
                    doReport("        " & ex.Message)
                End Try
            Else
                doReport("             not valid doors url.." & nextUrl) ' will be in errlog
            End If
            Application.DoEvents()

        Next
        Report.ProgressClose()
' Every cancel jumps here past ProgressClose. The flag is cleared after use so the next run does
' not start cancelled, and False is returned.
badExit:
        If Me.m_cancelPressed Then
            wiResults = "Operation Cancelled..."
            Utils.myMsgBox(wiResults)
            msg = "CANCELLED"
            saveState = False
            Me.m_cancelPressed = False
        Else
            wiResults = "Synchronize completed...."
            Utils.myMsgBox(wiResults)
        End If
        Return saveState

    End Function
    '---------------------------- dragEntered -------------------------------------
    Public Sub dragEntered(ByVal sender As Object, _
                           ByVal e As System.Windows.Forms.DragEventArgs)

        doLog("dragEntered")

        ' Any drag carrying text is accepted with every effect; whether it is a DOORS URL is
        ' checked only in doDrop.
        If e.Data.GetDataPresent(System.Windows.Forms.DataFormats.Text) Then
            doLog("dragEntered: Setting Effects...")
            e.Effect = DragDropEffects.All
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    '------------------------- startDragDropOperation --------------------------------
    Public Function startDragDropOperation(ByRef sender As Object) As Boolean
        Dim dragResult As DragDropEffects
        Dim drsUrl As String = ""
        Dim errMsg As String = ""
        Dim url As String = ""
        Dim wit As WorkItem = Nothing
        Dim dragData As String = ""
        Dim success As Boolean = False
        Dim resultStr As String = ""



        Dim ex As Exception, otherEx As Exception
        doLog("startDragDropOperation: ")
        ' Drag from this control to DOORS: the payload is the work item's URI, and only a Copy
        ' result goes on. DOORS is then read through its pending drop result, since drsUrl stays
        ' "" until createWitLinkAfterDragDrop fills it from the XML.
        Try
            wit = WorkItemDatasource
            url = wit.Uri.AbsoluteUri
            ' sender is late bound and must offer DoDragDrop, as a Control does; the call blocks
            ' until the drag ends.
            dragResult = sender.DoDragDrop(url, DragDropEffects.Copy)
        Catch ex
            dragData = "Exception Occurred While Attempting Drag from DOORS Anchor Icon - EX:" & ex.Message
            Utils.myMsgBox(dragData)
            doLog(dragData)
            Return False
        End Try
        If dragResult = System.Windows.Forms.DragDropEffects.Copy Then
            Cursor.Current = Cursors.WaitCursor
            If (createWitLinkAfterDragDrop(wit, drsUrl, True, errMsg)) Then
                Try
                    wit.Save()
                    resultStr = "TFS Link Created Successfully...."
                    ' The work item is saved first, then DOORS records its side with mode 0 as a
                    ' one-link series. On success errMsg still holds createWitLink's text, such as
                    ' the duplicate notice, and it is appended to the message.
                    If doorsClass.createWorkItemLink(drsUrl, wit, 0, _
                                tfsdrs_Doors.DRS_SYNCH_SERIES.FirstAndLastInSeries, errMsg) Then
                        success = True
                        resultStr += vbCrLf & vbCrLf & "DOORS Link Created Successfully...."
                        If errMsg.Length > 0 Then resultStr += vbCrLf & vbCrLf & errMsg
                    Else
                        resultStr += vbCrLf & vbCrLf & "Encountered Problems Creating DOORS Link...."
                        resultStr += vbCrLf & vbCrLf & errMsg
                    End If
                    Utils.myMsgBox(resultStr)
                Catch otherEx
                    ' A failed save or DOORS call is logged and shown, and success stays False.
                    doLog(otherEx.Message)
                    Utils.myMsgBox(otherEx.Message)
                End Try

            End If
        Else
            doLog("Drag results:  dragResults != System.Windows.Forms.DragDropEffects.Copy")
        End If
        Cursor.Current = Cursors.Default
        Return success

    End Function
    '------------------------- doDrop ------------------------------------------------
    Public Function doDrop(ByVal sender As Object, _
                            ByVal e As System.Windows.Forms.DragEventArgs) As Boolean

        Dim wit As WorkItem = Nothing
        Dim resultStr As String = ""
        Dim success As Boolean = False
        Dim drsUrl As String = ""
        Dim errMsg As String = ""

        doLog("doDrop: ")


        ' Drop from DOORS onto the form: the drop text must be a DOORS URL, which then takes the
        ' same path as a drag, with the URL already known.
        wit = WorkItemDatasource
        If Not wit Is Nothing Then
            drsUrl = e.Data.GetData(DataFormats.Text)
            ' The work item's URI is written into the drag data object.
            e.Data.SetData(wit.Uri.AbsoluteUri)
            doLog("Received uri: " & drsUrl)
            If Utils.isDoorsUrl(drsUrl) Then
                Cursor.Current = Cursors.WaitCursor
                ' resultStr receives createWitLinkAfterDragDrop's message but is cleared after the
                ' save, so the final box shows only the DOORS outcome.
                If createWitLinkAfterDragDrop(wit, drsUrl, False, resultStr) Then
                    Try
                        wit.Save()
                        resultStr = ""

                        errMsg = ""
                        If doorsClass.createWorkItemLink(drsUrl, wit, 0, _
                                                tfsdrs_Doors.DRS_SYNCH_SERIES.FirstAndLastInSeries, errMsg) Then
                            success = True
                            Utils.myMsgBox(resultStr & vbCrLf & "   DOORS Link to WIT: " & wit.Id.ToString & _
                                " Created Successfully....")
                        Else
                            Utils.myMsgBox(resultStr & vbCrLf & errMsg)
                        End If
                    Catch ex As Exception
                        ' Errors from the save or the DOORS call are only logged here; no box is
                        ' shown and False is returned.
                        doLog(ex.Message)
                        'unable to create link at this time - it may already exist
                    End Try

                End If
            Else
                Utils.myMsgBox("URL: " & drsUrl & " is not a valid DOORS URL...")
            End If
        End If
        Cursor.Current = Cursors.Default
        Return success
    End Function
End Class
    ''' <summary>
    ''' Wraps the non-modal report dialog that synchronizeWorkItem shows: appended text is also
    ''' logged, and progress calls go straight to the dialog.
    ''' </summary>
    Public Class tfsdrs_Report
        Private reportWin As tfsdrs_ReportDialog = Nothing
        Private log As tfsdrs_Log
        Private obj As Object = Nothing

        Public Sub New(ByRef cancelObj As Object, ByRef logClass As tfsdrs_Log)
            log = logClass
            obj = cancelObj
            ' The cancel object, here the manager, goes to the dialog and is kept so a replacement
            ' window can receive it too.
            reportWin = New tfsdrs_ReportDialog(cancelObj)
            reportWin.BringToFront()
            reportWin.StartPosition = FormStartPosition.CenterParent
            reportWin.Show()
        End Sub
        Public Sub append(ByRef msg As String)
            If Not log Is Nothing Then log.log("Report::" & msg) 'log entry
            ' When the user has closed the window, a new one is opened and the message goes there;
            ' earlier text is not carried over.
            If (Not reportWin Is Nothing) And (reportWin.IsDisposed = False) Then
                reportWin.tfsdrs_ReportDialogTextBox.AppendText(vbCrLf & msg) 'report entry
            Else
                Me.reportWin = New tfsdrs_ReportDialog(obj)
                reportWin.Show()
                reportWin.BringToFront()
                reportWin.StartPosition = FormStartPosition.CenterParent
                reportWin.tfsdrs_ReportDialogTextBox.AppendText(vbCrLf & msg) 'report entry
            End If
        End Sub
        Public Sub write(ByRef msg As String)
            ' Replaces the whole text, unlike append, and does not reopen a closed window.
            reportWin.tfsdrs_ReportDialogTextBox.Text = msg
        End Sub
        Public Sub setMsgBox(ByRef msg As String)
            reportWin.tfsdrs_ReportMsgBox.Text = msg
        End Sub
        Public Sub ProgressInit(ByRef progMessage As String, ByVal startVal As Integer, _
                                ByVal size As Integer, ByVal increment As Integer)
            ' The progress calls reach the current window only and do not reopen it.
            reportWin.ProgressInit(progMessage, startVal, size, increment)
        End Sub

        Public Sub ProgressStep()
            reportWin.ProgressStep()
        End Sub

        Public Sub ProgressClose()
            reportWin.ProgressClose()
        End Sub

        End Class
