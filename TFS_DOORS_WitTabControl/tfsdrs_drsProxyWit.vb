' Manages a proxy work item of type Utils.DRS_PROXY_TYPE that is linked to another work item: it
' creates the proxy, fills its fields from XML, and marks it deleted. Each edit goes through an
' IWorkItemDocument obtained from DocumentService with this instance passed as owner; the document
' is loaded before editing, saved, and then released with the same instance. _proxyObj and
' _proxyDoc hold the current item and its document, and the WorkItemDoc setter and
' synchronizeProxy keep them in step. All field writes go through SetFieldAsString, which sends
' each real change to the optional report.
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports System
Imports System.IO
Imports System.Xml
Public Class tfsdrs_drsProxyWit
    Private _proxyObj As WorkItem = Nothing

    Private _proxyDoc As IWorkItemDocument = Nothing
    Private _synchChangedItems As Collection = Nothing

    Private _report As tfsdrs_Report = Nothing


    Private _log As tfsdrs_Log = Nothing

    Public Sub New()

        _synchChangedItems = New Collection()
    End Sub

    Public Sub New(ByRef ws As WorkItemStore, ByRef url As String)
        MyClass.New()
        If (url.Length > 0) Then
            Dim uri As New System.Uri(url)
            Dim id As Integer = 0
            Try
                id = uri.Segments(3)
                _proxyObj = ws.GetWorkItem(id)
            Catch
            End Try

        End If

    End Sub
    Public Property WorkItemObj() As WorkItem
        Get
            Return Me._proxyObj
        End Get
        Set(ByVal value As WorkItem)
            Me._proxyObj = value
        End Set
    End Property



    Public Property WorkItemDoc() As IWorkItemDocument
        Get
            Return Me._proxyDoc
        End Get
        Set(ByVal value As IWorkItemDocument)
            Me._proxyDoc = value
            Me._proxyObj = value.Item
        End Set
    End Property

    Public Property Log() As tfsdrs_Log
        Get
            Return Me._log
        End Get
        Set(ByVal value As tfsdrs_Log)
            Me._log = value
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
    ''' Writes nothing when no log is attached; each message gets the "ProxyWit: " prefix.
    ''' </summary>
    Private Sub doLog(ByRef msg As String)
        If (Me.Log IsNot Nothing) Then
            Me.Log.log("ProxyWit: " + msg)
        End If

    End Sub
    Private Sub doReport(ByRef msg As String)
        If (Me._report IsNot Nothing) Then
            Me._report.append(msg)
        End If

    End Sub
    Public Function getChangedItems() As Collection
        Return _synchChangedItems
    End Function

    ''' <summary>
    ''' Caches the returned document in _proxyDoc only when one is found, so a failed lookup keeps
    ''' the previous document.
    ''' </summary>
    Public Function getProxyDoc(ByVal witId As Integer, ByRef ds As DocumentService, ByRef tfs As TeamFoundationServer) As IWorkItemDocument
        getProxyDoc = Nothing
        getProxyDoc = ds.GetWorkItem(tfs, witId, Me)
        If (Not getProxyDoc Is Nothing) Then
            _proxyDoc = getProxyDoc
        End If

    End Function

    ''' <summary>
    ''' Returns True only if the project's area tree has a node for pth; a missing node or any
    ''' lookup exception gives False.
    ''' </summary>
    Private Function doesAreaPathExist(ByRef wit As WorkItem, ByRef pth As String) As Boolean
        doesAreaPathExist = False
        Dim Proj As Project = Nothing
        Dim NodeInfo As Node = Nothing

        Proj = wit.Project
        Try
            NodeInfo = Proj.FindNodeInSubTree(pth, Node.TreeType.Area)
            If (Not NodeInfo Is Nothing) Then
                Return True
            End If
        Catch

        End Try

    End Function
    Private Function getProjectName(ByRef wit As WorkItem) As String
        getProjectName = ""
        Me.doLog("getProjectName")
        If (getProjectName.Equals("")) Then
            If (Not wit.Project Is Nothing) Then
                getProjectName = wit.Project.Name
            Else
                getProjectName = wit.AreaPath
            End If
        End If

    End Function

    Private Sub dumpFields(ByRef wit As WorkItem)

        Try
            For Each fld As Field In wit.Fields
            Next
        Catch
        End Try


    End Sub


    ''' <summary>
    ''' The new proxy is created in the source item's project and gets the area ProjectName &amp;
    ''' "\Doors", e.g. "Alpha\Doors". If that area is absent the user is told, and the area falls
    ''' back to plain "Alpha". The proxy is then stamped with Blocked, the source id and the source
    ''' URI, and saved.
    ''' </summary>
    Public Function createNewProxy(ByRef wit As WorkItem, ByRef docService As DocumentService, ByRef tfsServer As TeamFoundationServer, ByRef errMsg As String) As Boolean
        Dim ProjectName As String = ""

        createNewProxy = False
        Dim areaPath As String = ""
        ProjectName = getProjectName(wit)
        Try
            ' A creation failure returns False with the exception text in errMsg, before any
            ' document state is used.
            WorkItemDoc = docService.CreateWorkItem(tfsServer, ProjectName, Utils.DRS_PROXY_TYPE, Me)
        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try

        ' The document has to be loaded before Item and its fields can be edited.
        If (Not WorkItemDoc.IsLoaded) Then
            WorkItemDoc.Load()
        End If


        WorkItemObj = WorkItemDoc.Item
        areaPath = "\Doors"
        If (Not doesAreaPathExist(wit, areaPath)) Then
            Dim rptTxt As String = "Area Path: '" + areaPath + "'. Does not exist..." + vbCrLf
            rptTxt = rptTxt + "Please contact your TFS Administrator to configure this path and move all" + vbCrLf
            rptTxt = rptTxt + "DOORS proxyObject types into this area... It is OK to continue this operation..no data will be lost."
            MsgBox(rptTxt)
            areaPath = ""
        End If
        WorkItemObj.AreaPath = ProjectName & areaPath


        Try
            ' SetFieldAsString catches its own errors, so a field that is missing or rejected does
            ' not stop the save; only the last error stays in errMsg.
            Me.SetFieldAsString("Blocked", "YES", errMsg)
            Me.SetFieldAsString("WID", wit.Id.ToString, errMsg)
            Me.SetFieldAsString("WID URL", wit.Uri.AbsoluteUri, errMsg)

            WorkItemDoc.Save()
            Me.dumpFields(WorkItemObj)

            Return True
        Catch ex As Exception
            errMsg = ex.Message
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Reopens the proxy by id, sets its State to "Deleted" and saves, then moves it to ProjectName
    ''' &amp; "\Doors\Deleted" in a second save. A failure in that second step is ignored, so the
    ''' state change still stands.
    ''' </summary>
    Public Function DeleteProxy(ByRef ds As DocumentService, ByRef tfs As TeamFoundationServer) As Boolean
        Dim areaPath As String = ""
        Dim ProjectName As String = ""
        Dim isDeleted As Boolean = False

        WorkItemDoc = ds.GetWorkItem(tfs, WorkItemObj.Id, Me)
        If (Not WorkItemDoc.IsLoaded) Then
            WorkItemDoc.Load()
        End If
        ProjectName = getProjectName(WorkItemObj)

        areaPath = "\Doors\Deleted"

        If (Not doesAreaPathExist(WorkItemObj, areaPath)) Then
            Dim rptTxt As String = "Area Path: '" + areaPath + "'. Does not exist..." + vbCrLf
            rptTxt = rptTxt + "Please contact your TFS Administrator to configure this path and move all" + vbCrLf
            rptTxt = rptTxt + "DOORS proxyObject types into this area... It is OK to continue this operation..no data will be lost."
            MsgBox(rptTxt)
            areaPath = ""
        End If
        WorkItemObj.State = "Deleted"
        Try
            WorkItemDoc.Save()
            Try
                WorkItemDoc.Item.AreaPath = ProjectName & areaPath
                WorkItemDoc.Save()
            Catch ex As Exception

            End Try
        Finally
            ' Releasing in Finally frees the document even when the first Save throws; that
            ' exception still reaches the caller.
            WorkItemDoc.Release(Me)
        End Try
        isDeleted = True
        Return isDeleted
    End Function
    ''' <summary>
    ''' Returns True if at least one field value actually changed. Every failing field is written to
    ''' the report with its name.
    ''' </summary>
    Public Function setData(ByRef xml_node As Xml.XmlNode, ByRef errMsg As String) As Boolean

        Dim fldName As String = ""
        Dim fldValue As String = ""
        Dim attrs As XmlAttributeCollection
        Dim fldErr As String = ""

        Dim isChanged As Boolean = False
        isChanged = False

        ' Each child node needs Name and Value attributes. A missing one throws, and the message
        ' is caught into fldErr for that field; errMsg keeps the last field's error.
        For Each fld As XmlNode In xml_node.ChildNodes
            attrs = fld.Attributes
            fldErr = ""
            Try
                fldName = attrs.GetNamedItem("Name").Value
                fldValue = attrs.GetNamedItem("Value").Value
                If (SetFieldAsString(fldName, fldValue, fldErr)) Then
                    isChanged = True

                End If
            Catch ex As Exception
                fldErr = ex.Message
            End Try
            If (fldErr.Length > 0) Then
                errMsg = fldErr
                Me.doReport("     ......Field: " + fldName + "   " + fldErr)
            End If

        Next

        Return isChanged

    End Function
    ''' <summary>
    ''' Gets the DocumentService from the service provider and hands off to the public overload,
    ''' which already stores the result in _proxyDoc.
    ''' </summary>
    Private Function getProxyDoc(ByVal witId As Integer, ByRef serviceProvider As IServiceProvider, ByRef tfs As TeamFoundationServer) As IWorkItemDocument
        getProxyDoc = Nothing
        Dim documentService As DocumentService = Nothing
        documentService = serviceProvider.GetService(GetType(DocumentService))
        getProxyDoc = Me.getProxyDoc(witId, documentService, tfs)

        If (Not getProxyDoc Is Nothing) Then
            _proxyDoc = getProxyDoc
        End If

    End Function

    ''' <summary>
    ''' Returns "" when there is no work item, the field does not exist, or its value is Nothing
    ''' (ToString throws and the exception is caught).
    ''' </summary>
    Public Function getField(ByRef fieldName As String) As String
        getField = ""


        If Not _proxyObj Is Nothing Then
            Try
                getField = _proxyObj.Fields(fieldName).Value.ToString()
            Catch ex As Exception
            End Try
        End If


    End Function

    ''' <summary>
    ''' Compares the field's current value as a string and assigns only when it differs. For
    ''' example, an old value "NO" with a new value "YES" is written and reported, and the method
    ''' returns True. A missing field clears errMsg and returns False; a rejected assignment puts
    ''' the message in errMsg and returns False.
    ''' </summary>
    Public Function SetFieldAsString(ByRef fieldName As String, ByRef value As String, ByRef errMsg As String) As Boolean
        Dim fld As Field = Nothing
        SetFieldAsString = False

        Dim isChanged As Boolean = False
        Dim oldVal As String = ""
        Try
            If (Me.WorkItemObj.Fields.Contains(fieldName)) Then
                fld = Me.WorkItemObj.Fields.Item(fieldName)
            Else
                errMsg = ""
                Me.doReport(" Field : " + fieldName + " not found in Proxy Object...")
                Return False
            End If

        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try

        Try
            If (Not fld Is Nothing) Then
                oldVal = Convert.ToString(fld.Value)
                If (Not oldVal.Equals(value)) Then
                    fld.Value = value
                    isChanged = True

                    Me.doReport("     ......Updated Field: " + fieldName + vbCrLf + " From: " & vbCrLf + oldVal + vbCrLf + " To: " & vbCrLf + value)

                End If

            End If
        Catch ex As Exception
            errMsg = ex.Message

        End Try
        Return isChanged


    End Function

    ''' <summary>
    ''' Reloads the proxy by the id of the current item, applies the XML fields, and stamps "Last
    ''' Synchronized On". It saves only when the document is dirty. It returns True only when every
    ''' step completes; exceptions propagate after the document is released in Finally.
    ''' </summary>
    Public Function synchronizeProxy(ByRef xml_node As Xml.XmlNode, ByRef ds As DocumentService, ByRef tfs As TeamFoundationServer, ByRef errMsg As String) As Boolean
        Dim PrxyDoc As IWorkItemDocument = Nothing

        synchronizeProxy = False
        Try
            Me._synchChangedItems.Clear()
            PrxyDoc = ds.GetWorkItem(tfs, _proxyObj.Id, Me)
            If (Not PrxyDoc.IsLoaded) Then
                PrxyDoc.Load()
            End If
            Me._proxyDoc = PrxyDoc
            Me._proxyObj = PrxyDoc.Item

            setData(xml_node, errMsg)

            Me.SetFieldAsString("Last Synchronized On", Utils.getDateAndTime, errMsg)
            If (Me._proxyDoc.IsDirty()) Then
                Me._proxyDoc.Save()
                ' After the save the item is taken again from the document, so _proxyObj matches
                ' what was saved.
                Me._proxyObj = PrxyDoc.Item

            End If
            synchronizeProxy = True
        Finally
            If Not PrxyDoc Is Nothing Then PrxyDoc.Release(Me)
        End Try

    End Function


    ''' <summary>
    ''' Returns False without doing anything when no document has been obtained yet.
    ''' </summary>
    Public Function save() As Boolean
        save = False
        If Not Me._proxyDoc Is Nothing Then
            Me._proxyDoc.Save()
            save = True
        End If

    End Function
    ''' <summary>
    ''' The release passes this instance, matching the owner that was given when the document was
    ''' obtained.
    ''' </summary>
    Public Sub Release()
        If Not Me._proxyDoc Is Nothing Then
            Me._proxyDoc.Release(Me)
        End If

    End Sub

End Class
