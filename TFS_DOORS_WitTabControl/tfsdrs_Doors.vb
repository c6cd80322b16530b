Imports Microsoft.TeamFoundation.WorkItemTracking.Client

''' <summary>
''' Talks to DOORS through its automation object: one DXL statement per request, each calling a
''' function of the integration's DXL library, sent with runStr and answered in Result. An answer
''' that starts with "ERROR:" goes into the caller's errMsg; errMsg is left as it was otherwise.
''' </summary>
Public Class tfsdrs_Doors

    Public Enum DRS_SYNCH_SERIES
        FirstInSeries = 1
        DuringSeries = 2
        FirstAndLastInSeries = 3
    End Enum

    Private _doorsApp As Object = Nothing
    Private _log As tfsdrs_Log = Nothing

    Public Sub New(ByRef log As tfsdrs_Log)
        _log = log
    End Sub

    Private Sub doLog(ByRef msg As String)
        If _log IsNot Nothing Then
            _log.log("Doors: " & msg)
        End If
    End Sub

    ''' <summary>Creates the automation object once; False when DOORS cannot be reached.</summary>
    Public Function startDoors() As Boolean
        If _doorsApp Is Nothing Then
            Try
                _doorsApp = CreateObject("DOORS.Application")
            Catch ex As Exception
                doLog("startDoors: " & ex.Message)
            End Try
        End If
        Return _doorsApp IsNot Nothing
    End Function

    Private Function dxlString(ByVal s As String) As String
        Return """" & Utils.escapeChars(s) & """"
    End Function

    ''' <summary>Sends one statement; returns the answer, or "" with errMsg set on an error.</summary>
    Private Function runDxl(ByVal dxl As String, ByRef errMsg As String) As String
        Dim answer As String = ""
        doLog(dxl)
        If Not startDoors() Then
            errMsg = "ERROR: Unable to Connect To DOORS..."
            Return ""
        End If
        Try
            _doorsApp.runStr(dxl)
            answer = CStr(_doorsApp.Result)
        Catch ex As Exception
            answer = "ERROR: " & ex.Message
        End Try
        If answer.StartsWith("ERROR:") Then
            doLog(answer)
            errMsg = answer
            Return ""
        End If
        Return answer
    End Function

    ''' <summary>The pending result of a drop on DOORS, an Object element; "" when there is none.</summary>
    Public Function getResult(ByRef errMsg As String) As String
        Return runDxl("tfsdrsResult()", errMsg)
    End Function

    ''' <summary>One object as XML: infoType 2 gives the imported attributes, 3 every attribute.</summary>
    Public Function getRequirementInfo(ByVal url As String, ByVal infoType As Integer, ByRef errMsg As String) As String
        Return runDxl("tfsdrsRequirementInfo(" & dxlString(url) & ", " & infoType.ToString & ")", errMsg)
    End Function

    ''' <summary>An Objects element: 1 the current object, 2 the selected ones, 3 all in the module.</summary>
    Public Function getDoorsSelection(ByVal which As Integer, ByRef errMsg As String) As String
        Return runDxl("tfsdrsSelection(" & which.ToString & ")", errMsg)
    End Function

    ''' <summary>Records, or updates, the DOORS object's link to the work item.</summary>
    Public Function createWorkItemLink(ByVal url As String, ByVal wit As WorkItem, ByVal mode As Integer, _
                                       ByVal series As DRS_SYNCH_SERIES, ByRef errMsg As String) As Boolean
        Return runDxlCommand("tfsdrsCreateLink(" & dxlString(url) & ", " & wit.Id.ToString & ", " & dxlString(wit.Uri.AbsoluteUri) & ", " & _
                             dxlString(wit.Title) & ", " & mode.ToString & ", " & CInt(series).ToString & ")", errMsg)
    End Function

    ''' <summary>Removes the DOORS object's link to the work item.</summary>
    Public Function deleteWorkItemLink(ByVal url As String, ByVal witUri As String, ByRef errMsg As String) As Boolean
        Return runDxlCommand("tfsdrsDeleteLink(" & dxlString(url) & ", " & dxlString(witUri) & ")", errMsg)
    End Function

    ''' <summary>Sends a statement that answers only success or an error; True on success.</summary>
    Private Function runDxlCommand(ByVal dxl As String, ByRef errMsg As String) As Boolean
        Dim dxlErr As String = ""
        runDxl(dxl, dxlErr)
        If dxlErr.Length > 0 Then
            errMsg = dxlErr
        End If
        Return dxlErr.Length = 0
    End Function

    ''' <summary>The DOORS attribute names a link imports into its proxy.</summary>
    Public ReadOnly Property staticList() As Collection
        Get
            Dim names As New Collection
            Dim errMsg As String = ""
            Dim answer As String = runDxl("tfsdrsStaticList()", errMsg)
            If errMsg.Length = 0 Then
                Utils.stringList2Collection(answer, names)
            End If
            Return names
        End Get
    End Property

End Class
