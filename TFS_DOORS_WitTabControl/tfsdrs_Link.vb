' Wraps one work-item link to a DOORS object and pairs it with a proxy work item, whose URI is
' kept in the link's comment. initialize reads an existing link and, when its comment holds a TFS
' URL, builds a proxy from the source work item's store; getField, getTitle and getDescription
' read through that proxy. createLink builds a new link and proxy and adds the link to a work
' item. deleteWorkItemLink asks the DOORS wrapper to drop the link, then removes it locally and
' deletes the proxy. SynchLink pulls the DOORS object's XML into the proxy, so DoorsClass must be
' set before deleting or synching, while Log and Report are optional.
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports Microsoft.TeamFoundation.Client
Imports System.Xml

Public Class tfsdrs_Link

    Private _log As tfsdrs_Log = Nothing
    Private _report As tfsdrs_Report = Nothing
    Private _doors As tfsdrs_Doors = Nothing

    Private _link As Link = Nothing
    Private _wit As WorkItem = Nothing
    Private _proxyObj As TFS_DOORS_WitTabControl.tfsdrs_drsProxyWit = Nothing
    Dim _DoorsUrl As String = ""
    Dim _ProxyUrl As String = ""    'taken from link.comments

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Link, sourceWit and the proxy are stored only when the link yields a non-empty URL;
    ''' otherwise the object stays as constructed.
    ''' </summary>
    Public Sub initialize(ByRef wit As WorkItem, ByRef lnk As Link)
        Dim linkUrl As String = ""
        linkUrl = Utils.getLinkURL(lnk)
        If linkUrl.Length > 0 Then
            sourceWit = wit
            Link = lnk
            ' createLink writes the saved proxy's URI into the link comment, so links made there
            ' are recognised here and get their proxy back.
            If Utils.isTfsUrl(lnk.Comment) Then
                _ProxyUrl = lnk.Comment
                proxyClass = New tfsdrs_drsProxyWit(wit.Store, _ProxyUrl)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The DOORS wrapper is stored before delegating, so deleteWorkItemLink and SynchLink can use
    ''' it afterwards.
    ''' </summary>
    Public Sub initialize(ByRef wit As WorkItem, ByRef lnk As Link, ByRef doors As tfsdrs_Doors)
        DoorsClass = doors
        initialize(wit, lnk)
    End Sub

    Public Property proxyClass() As tfsdrs_drsProxyWit
        Get
            Return _proxyObj
        End Get
        Set(ByVal value As tfsdrs_drsProxyWit)
            _proxyObj = value
        End Set
    End Property

    ''' <summary>
    ''' Without a proxy this returns an empty string rather than failing, so titles of proxy-less
    ''' DOORS links show empty fields.
    ''' </summary>
    Public Function getField(ByRef fieldName As String) As String
        Dim sReturn As String = ""
        If proxyClass IsNot Nothing Then
            sReturn = proxyClass.getField(fieldName)
        End If
        Return sReturn
    End Function

    Public Function getTitle() As String
        getTitle = ""

        ' DOORS-typed links show two proxy fields: Object Id "12" and Module "SRS" give "ID: 12
        ' Module: SRS", with two spaces before Module; any other link type shows its URL.
        If Link.ArtifactLinkType.Name = Utils.DRS_LINK_TYPE Then
            getTitle = "ID: " & getField("Object Id") & "  Module: " & getField("Module")
        Else
            getTitle = Utils.getLinkURL(Link)
        End If


    End Function

    Public Function getTargetUrl() As String

        Return Utils.getLinkURL(Link)

    End Function

    ''' <summary>
    ''' wit link has no "description field"  retrieve it from the DOORS proxy
    ''' </summary>
    Public Function getDescription() As String
        getDescription = ""
        ' Same split as getTitle: DOORS links take the proxy's "Object Text" field, and other
        ' links fall back to their URL.
        If Link.ArtifactLinkType.Name.Equals(Utils.DRS_LINK_TYPE) Then
            getDescription = getField("Object Text")
        Else
            getDescription = Utils.getLinkURL(Link)
        End If
    End Function

    ''' <summary>
    ''' wit link has no "comment field"  retrieve comment from Link object
    ''' </summary>
    Public Function getComment() As String
        getComment = ""
        getComment = Link.Comment
    End Function

    Public Property Link() As Link
        Get
            Return _link
        End Get
        Set(ByVal value As Link)
            _link = value
        End Set
    End Property

    Public Property ProxyURI() As String
        Get
            Return _ProxyUrl
        End Get
        Set(ByVal value As String)
            _ProxyUrl = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing for any link whose base type is not ExternalLink.
    ''' </summary>
    Private Function getLink() As ExternalLink
        If Link.BaseType = BaseLinkType.ExternalLink Then
            Return Link
        End If
        Return Nothing
    End Function

    Public Property DoorsClass() As tfsdrs_Doors
        Get
            Return _doors
        End Get
        Set(ByVal value As tfsdrs_Doors)
            _doors = value
        End Set
    End Property

    Public Property Log() As tfsdrs_Log
        Get
            Return _log
        End Get
        Set(ByVal value As tfsdrs_Log)
            _log = value
        End Set
    End Property

    Public Property Report() As tfsdrs_Report
        Get
            Return _report
        End Get
        Set(ByVal value As tfsdrs_Report)
            _report = value
        End Set
    End Property

    Public Property sourceWit() As WorkItem
        Get
            Return _wit
        End Get
        Set(ByVal value As WorkItem)
            _wit = value
        End Set
    End Property

    Private Sub doLog(ByRef msg As String)
        If Log IsNot Nothing Then
            Log.log(msg)
        End If
    End Sub

    Private Sub doReport(ByRef msg As String)
        If _report IsNot Nothing Then
            _report.append(msg)
        End If
    End Sub

    ''' <summary>
    ''' Only URLs that pass isDoorsUrl are handed to Process.Start, which opens them with the
    ''' shell's registered handler; any failure is shown in a message box, not thrown.
    ''' </summary>
    Public Sub NavigateToTarget()

        Dim targetUrlString As String = ""
        targetUrlString = Me.getTargetUrl()
        If Utils.isDoorsUrl(targetUrlString) Then
            Try
                System.Diagnostics.Process.Start(targetUrlString)
            Catch ex As Exception
                MsgBox("Unable To Navigate To URL Due To Exception: " & ex.Message)
            End Try
        Else
            MsgBox("Unable To Determine Valid DOORS URL....." & targetUrlString)
        End If
    End Sub

    ''' <summary>
    ''' Needs _proxyObj to be set; the proxy's result is returned and logged with the field and
    ''' value.
    ''' </summary>
    Private Function SetFieldAsString(ByRef fieldName As String, ByRef value As String, ByRef errMsg As String) As Boolean
        SetFieldAsString = False
        SetFieldAsString = _proxyObj.SetFieldAsString(fieldName, value, errMsg)
        doLog("SetFieldAsString: " & fieldName & " = " & value & "  updated= " & SetFieldAsString.ToString)
    End Function

    ''' <summary>
    ''' - a new DOORS Proxy is created for the link
    '''   - if we have a doors xml block we use it to set the proxy data
    '''   - if we only have a doors Url, we dont have a doors xml block, so create plain DOORS Proxy
    ''' </summary>
    Public Function createLink(ByRef drsUrl As String, ByRef docService As DocumentService, ByRef wit As WorkItem, ByRef tfs As TeamFoundationServer, _
                                ByRef xml_doc As XmlDocument, ByRef results As MsgBoxResult, ByRef suppressionOn As Boolean, ByRef errMsg As String) As Boolean
        Dim linkName As String = ""
        Dim sUrl As String = ""
        Dim proxyOk As Boolean = False

        Dim newLink As Link = Nothing
        Dim lnkType As RegisteredLinkType = Nothing

        doLog("Link::createLink")
        ' Ignore means only a URL is known, so the DRS link type and drsUrl are used; otherwise
        ' the URL and link type come from the root element's attributes, and xml_doc must then be
        ' loaded.
        If results = MsgBoxResult.Ignore Then
            linkName = Utils.DRS_LINK_TYPE
            sUrl = drsUrl
        Else
            Dim attribs As XmlAttributeCollection
            attribs = xml_doc.DocumentElement.Attributes
            sUrl = attribs.ItemOf("URL").Value
            linkName = attribs.ItemOf("LinkType").Value
        End If

        'try to find link type in doc
        Try
            doLog("Link::createLink:RegisteredLinkTypes-> " & linkName)
            lnkType = wit.Store.RegisteredLinkTypes.Item(linkName)
        Catch
        End Try
        If lnkType Is Nothing Then
            Try
                lnkType = wit.Store.RegisteredLinkTypes.Item(Utils.DRS_LINK_TYPE)
            Catch
            End Try
            If lnkType Is Nothing Then
                Try
                    lnkType = wit.Store.RegisteredLinkTypes.Item("Workitem Hyperlink")
                Catch
                End Try
            End If
        End If

        If lnkType Is Nothing Then
            errMsg = Utils.centerMsg("Unable to locate Any Valid Link type: " & linkName, _
                            "  or DoorsLinkType  or ", _
                            "Workitem Hyperlink", _
                            "   Aborting Link Create...", _
                            "")
            If Not suppressionOn Then
                Utils.myMsgBox(errMsg)
            End If
            ' The "ERROR:" prefix marks an abort before anything was created, unlike the "CANCEL:"
            ' prefix used for later failures.
            errMsg = "ERROR:" & errMsg
            Return False
        End If

        Try
            'create new Doors Link
            Try
                ' If the ExternalLink constructor throws, a plain Hyperlink to the same URL is
                ' tried; the function gives up only when both fail.
                newLink = New ExternalLink(lnkType, sUrl)
            Catch
                Try

                    newLink = New Hyperlink(sUrl)
                Catch ex As Exception
                    errMsg = "Unable to Create a New WorkItem link..." & vbCrLf & ex.Message
                    If Not suppressionOn Then
                        Utils.myMsgBox(errMsg)
                    End If
                    Return False
                End Try
            End Try

            'create new Tfs proxy for the DOORS object
            Try
                _proxyObj = New TFS_DOORS_WitTabControl.tfsdrs_drsProxyWit
                _proxyObj.Log = Log
                ' The proxy gets the same Log, so its messages reach the same sinks as this class.
                proxyOk = _proxyObj.createNewProxy(wit, docService, tfs, errMsg)
                If proxyOk Then
                    'set any Attributes from xml manually before saving in TFS
                    If results <> MsgBoxResult.Ignore Then
                        proxyOk = _proxyObj.setData(xml_doc.DocumentElement, errMsg)
                    End If
                    'save it
                    Try
                        ' The proxy is saved before its URI is read, so the comment holds the URI
                        ' of the stored work item.
                        _proxyObj.save()
                        _proxyObj.Release()
                        newLink.Comment = _proxyObj.WorkItemObj.Uri.AbsoluteUri

                    Catch ex As Exception
                        errMsg = "Exception Occurred creating DOORS Proxy... Ex: " & ex.Message
                        If Not suppressionOn Then
                            Utils.myMsgBox(errMsg)
                        End If
                        errMsg = "CANCEL:" & errMsg
                    End Try
                End If
            Catch ex As Exception
                ' A proxy failure does not stop the link from being added below: the function can
                ' still return True while errMsg carries a "CANCEL:" prefix and the link comment
                ' has no proxy URI.
                errMsg = Utils.centerMsg("Exception Occurred creating Link DOORS Proxy... Ex: " & ex.Message, _
                            "   Aborting Link Create....", _
                            "", _
                            "", "")
                If Not suppressionOn Then
                    Utils.myMsgBox(errMsg)
                End If
                errMsg = "CANCEL:" & errMsg
                doLog(errMsg)
            End Try

            'add link to WorkItem
            If newLink IsNot Nothing Then
                ' The link is only added to the work item's Links collection; the work item itself
                ' is not saved here.
                wit.Links.Add(newLink)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception

            ' Reached when something outside the inner handlers throws; lnkType is non-null here
            ' because the earlier check returns when it is missing.
            errMsg = Utils.centerMsg("Exception Occurred creating Link with type: " & lnkType.Name & "  Ex:" & ex.Message, _
                            "   Aborting Link Create....", _
                            "", _
                            "", "")
            If Not suppressionOn Then
                Utils.myMsgBox(errMsg)
            End If
            errMsg = "CANCEL:" & errMsg
            doLog(errMsg)
        End Try

        Return False
    End Function


    ''' <summary>
    ''' get index of Link, in order so that we can remove it
    ''' </summary>
    Private Function getIndex() As Integer
        ' Every link is counted, but only DOORS-typed links are compared. With links [hyperlink,
        ' DOORS A, DOORS B] and target B, the result is 2; it stays -1 when nothing matches.
        getIndex = -1
        Dim index As Integer = 0
        Dim dlnk As ExternalLink = Nothing
        Dim lnk As Link = Nothing
        Dim targetUrlString As String = getTargetUrl()
        'now find the link in sourceWit.links to Delete
        For Each lnk In Me.sourceWit.Links
            If lnk.ArtifactLinkType.Name.Equals(Utils.DRS_LINK_TYPE) Then
                dlnk = lnk
                If dlnk.LinkedArtifactUri.Equals(targetUrlString) Then
                    getIndex = index
                    Exit For
                End If
            End If
            index += 1
        Next lnk
        Return getIndex
    End Function

    ' =======================================================================================
    ' DeleteWorkItemLink
    '   Deletes the selected link target and its DOORS proxy
    ''' <summary>
    ''' wit.Links.RemoveAt(index)
    ''' DOORS proxy is deleted at end
    ''' </summary>
    Public Function deleteWorkItemLink(ByRef docService As DocumentService, ByRef sourceWit As WorkItem, ByRef errMsg As String) As Boolean
        ' The DOORS side is updated first, and the local removal happens only if it succeeds.
        ' getIndex counts positions in the sourceWit property, while the removal uses the
        ' parameter of the same name, so callers pass the same work item.
        deleteWorkItemLink = False
        Dim index As Integer = 0
        Dim urlString As String = ""

        Try
            urlString = getTargetUrl()

            index = getIndex()

            'note: sourceWit is a deep working copy in TFS which must be saved
            'this is done later by the caller
            deleteWorkItemLink = DoorsClass.deleteWorkItemLink(urlString, sourceWit.Uri.AbsoluteUri, errMsg)
            If deleteWorkItemLink Then
                Try
                    ' When getIndex returned -1, RemoveAt throws; the handler then sets the result
                    ' to False, which also skips the proxy deletion.
                    sourceWit.Links.RemoveAt(index)
                Catch ex As Exception
                    errMsg = errMsg & ex.Message
                    deleteWorkItemLink = False
                End Try

                Try
                    ' The proxy is deleted only after both the DOORS update and the local removal
                    ' have succeeded.
                    If deleteWorkItemLink AndAlso _proxyObj IsNot Nothing Then
                        _proxyObj.DeleteProxy(docService, sourceWit.Store.TeamFoundationServer)
                    End If

                Catch ex As Exception
                    errMsg = errMsg & ex.Message
                    doLog("unable to delete link...." & ex.Message)
                End Try
            End If

        Catch ex2 As Exception
            errMsg = errMsg & ex2.Message
        End Try

    End Function

    ''' <summary>
    ''' check link-valid and doors-active and record is unchanged
    ''' + get all attributes
    ''' + synch attrs into tfs
    ''' </summary>
    Public Function SynchLink(ByRef docService As DocumentService, ByRef tfs As TeamFoundationServer, ByRef errMsg As String, ByRef errCode As Integer) As Boolean
        ' Returns True only when the proxy synchronisation succeeds. errMsg must arrive empty,
        ' because any text in it after getRequirementInfo counts as failure; soft-deleted or
        ' read-only objects set errCode to TFS_SKIP.
        Dim attribs As XmlAttributeCollection
        Dim bCanWrite As Boolean
        Dim bIsDeleted As Boolean
        Dim bSynched As Boolean = False
        Dim drsXml As New XmlDocument
        Dim drsProxyXML As String = ""

        Try
            doReport("        ..... Accessing DOORS")
            drsProxyXML = _doors.getRequirementInfo(getTargetUrl, DoorsTypeLibrary.I_TYPE.Requirement, errMsg)
            If errMsg.Length > 0 Then
                doReport("   ......... " & errMsg)
                GoTo _leave_saveLink
            End If

            drsXml = New XmlDocument
            drsXml.LoadXml(drsProxyXML)
            attribs = drsXml.DocumentElement.Attributes
            ' The attributes are parsed with CBool, for example "True" or "False". If an attribute
            ' is missing, .Value on Nothing throws, and the handler below returns False.
            bCanWrite = CBool(attribs.ItemOf("CanWrite").Value)
            bIsDeleted = CBool(attribs.ItemOf("IsDeleted").Value)
            If bIsDeleted Then
                errMsg = "Unable to synch link - DOORS object is Soft Deleted..."
                errCode = Utils.TFS_SKIP
                GoTo _leave_saveLink
            End If


            If bCanWrite Then
                doReport("        ..... Synching Data")
                ' The proxy gets the current Report and Log so its progress lines go to the same
                ' sinks; _proxyObj must already exist from initialize or createLink.
                _proxyObj.Report = Report
                _proxyObj.Log = Log
                bSynched = _proxyObj.synchronizeProxy(drsXml.DocumentElement, docService, tfs, errMsg)
            Else
                errMsg = "Unable to synch link - No Write access to DOORS object..."
                errCode = Utils.TFS_SKIP
            End If

        Catch ex2 As Exception
            ' Exceptions are only reported; errMsg and errCode are left untouched and the function
            ' returns False.
            doReport("   ......... " & ex2.Message)
        End Try
' Both early exits land here with bSynched still False.
_leave_saveLink:
        drsXml = Nothing
        Return bSynched
    End Function

End Class
