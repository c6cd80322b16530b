' Implements a Visual Studio add-in that, during UI setup, adds one named command to the localized
' Tools menu and, when that command runs, builds and initializes a tfsdrs_main object wired back
' to this instance. Helper methods reach Team Foundation work item tracking through the DTE: the
' document service is fetched by name, the active editor document's full path locates a work item
' tracking document, and that document's server is used to create, save or open work items.
' OnConnection has to run first, because every helper reads the DTE and AddIn references it
' stores. getWitAttribute reads the work item held by the tfsdrs_main that Exec creates, so it
' depends on Exec having run. Option Strict Off lets the Object results of GetObject convert
' implicitly to the typed service references.
Option Strict Off
Imports System
Imports EnvDTE
Imports EnvDTE80
Imports Extensibility
Imports System.Runtime.InteropServices
Imports Microsoft.VisualStudio.CommandBars
Imports Microsoft.VisualStudio.TeamFoundation
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client

Public Class Connect
    Implements IDTExtensibility2
    Implements IDTCommandTarget

    ' define some variables
    Private _applicationObject As DTE2
    Private _addInInstance As AddIn
    ''' <summary>
    ''' Replaced on each Exec and reset to Nothing when Initialize returns False; while it is
    ''' Nothing, getWitAttribute's outer Catch returns the NullReferenceException message.
    ''' </summary>
    Private _tfsdrsMain As tfsdrs_main = Nothing
    ''' <summary>
    ''' Passed to AddNamedCommand2 as the button caption of the menu command.
    ''' </summary>
    Private _tfsMenuOptionText As String = "TFS DOORS v2"

    ' define some constants
    Const TFS_DOCUMENT_SERVICE As String = "Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.DocumentService"
    Const TFS_FACTORY As String = "Microsoft.TeamFoundation.Client.TeamFoundationServerFactory"
    Const TFS_UIH As String = "Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.WorkItemUIHierarchy"

    Private _tfsExt As Microsoft.VisualStudio.TeamFoundation.TeamFoundationServerExt = Nothing
    Private _UIH As WorkItemUIHierarchy


    ''' <summary>
    ''' Returns the project name from the active project context of the TeamFoundationServerExt
    ''' service; it has no Try, so any failure propagates to the caller.
    ''' </summary>
    Public Function getProjectName() As String
        Dim teamServerExt As Microsoft.VisualStudio.TeamFoundation.TeamFoundationServerExt
        Dim sProjectName = ""
        teamServerExt = _applicationObject.GetObject("Microsoft.VisualStudio.TeamFoundation.TeamFoundationServerExt")
        sProjectName = teamServerExt.ActiveProjectContext.ProjectName

        Return sProjectName
    End Function

    ' retrieve the DocumentService object
    Public Function getDocService() As Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.DocumentService
        Return _addInInstance.DTE.GetObject(TFS_DOCUMENT_SERVICE)
    End Function

    ''' <summary>
    ''' Looks up the work item tracking document by the active editor document's full path. The
    ''' Finally releases the reference taken for Me before returning, so callers only read from the
    ''' returned object and must not release it again.
    ''' </summary>
    Public Function getActiveDocument() As Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.IWorkItemTrackingDocument
        Dim active As WorkItemTracking.IWorkItemTrackingDocument = Nothing
        Dim sFileName = ""
        ' Throws when no document is open; the exception propagates past the Finally to the
        ' caller.
        sFileName = _applicationObject.ActiveDocument.FullName
        Try
            active = getDocService.FindDocument(sFileName, Me)
        Finally
            If Not active Is Nothing Then
                active.Release(Me)
            End If
        End Try
        Return active
    End Function
    ''' <summary>
    ''' Returns Nothing when there is no active document, when no tracking document matches it, or
    ''' when any exception occurs.
    ''' </summary>
    Private Function getTeamServer() As Microsoft.TeamFoundation.Client.TeamFoundationServer
        Dim iwDoc As WorkItemTracking.IWorkItemTrackingDocument
        Dim tfsServer As Microsoft.TeamFoundation.Client.TeamFoundationServer = Nothing
        Try
            iwDoc = getActiveDocument()
            If Not iwDoc Is Nothing Then
                tfsServer = iwDoc.TeamFoundationServer
            End If
        Catch
        End Try
        Return tfsServer
    End Function

    ''' <summary>
    ''' Creates a work item of type Utils.DRS_PROXY_TYPE in the active project, saves it, and shows
    ''' either the new id or the exception message in one message box.
    ''' </summary>
    Public Sub createWorkItem()
        Dim tfsServer As Microsoft.TeamFoundation.Client.TeamFoundationServer = getTeamServer()
        Dim sProjectName = ""
        Dim sStatusString = ""
        sProjectName = getProjectName()

        Try
            Dim iwiDoc = getDocService.CreateWorkItem(getTeamServer, sProjectName, Utils.DRS_PROXY_TYPE, Me)

            iwiDoc.Save()

            ' Read after Save, so the text shows the saved item's id; for example, id 42 produces
            ' "created..42".
            sStatusString = "created.." + iwiDoc.Item.Id.ToString
            iwiDoc.Release(Me)


        Catch ex As Exception
            sStatusString = ex.Message
        End Try


        MsgBox(sStatusString, MsgBoxStyle.OkOnly + MsgBoxStyle.DefaultButton1, "TFS DOORS")

    End Sub

    ''' <summary>
    ''' Opens work item id in the work item editor after an initial message box showing the id;
    ''' errors from the lookup or display are swallowed, so the call simply returns.
    ''' </summary>
    Public Sub doorsNavigate(ByVal id As Integer)
        Dim docService As WorkItemTracking.DocumentService
        Dim iwtDoc As IWorkItemDocument = Nothing
        docService = Nothing
        MsgBox("made it.. " + id.ToString)
  
        docService = getDocService()

        Try

            iwtDoc = docService.GetWorkItem(getTeamServer, id, Me)

            If Not iwtDoc Is Nothing Then
                ' The inner Finally releases the document even when ShowWorkItem throws, and the
                ' outer Catch then absorbs that exception.
                Try
                    docService.ShowWorkItem(iwtDoc)
                Finally
                    iwtDoc.Release(Me)
                End Try
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns the named field's value as text, an empty string when there is no current work item
    ''' or the field is absent, and an exception message on failure, so callers cannot tell error
    ''' text from a value.
    ''' </summary>
    Public Function getWitAttribute(ByVal atrName As String) As String
        Dim rString = ""
        Dim liveWit As WorkItem = Nothing

        Try
            liveWit = _tfsdrsMain.currentWit
            If Not liveWit Is Nothing Then
                Try
                    If liveWit.Fields.Contains(atrName) Then
                        ' A field whose Value is Nothing throws here, and the inner Catch returns
                        ' that NullReferenceException message.
                        rString = liveWit.Fields.Item(atrName).Value.ToString()
                    End If
                Catch ex As Exception
                    rString = ex.Message
                End Try
            End If

        Catch ex As Exception
            rString = ex.Message
        End Try
        Return rString
    End Function


    Public Sub New()
    End Sub

    ' the important one... runs first
    Public Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As Array) Implements Extensibility.IDTExtensibility2.OnConnection
        _applicationObject = CType(application, DTE2)
        _addInInstance = CType(addInInst, AddIn)
        Dim manager As Resources.ResourceManager = Nothing

        If connectMode = Extensibility.ext_ConnectMode.ext_cm_UISetup Then
            Dim commands As Commands2 = CType(_applicationObject.Commands, Commands2)

            ' get the name of the tools menu based on the current localization
            Dim barName As String
            Try
                manager = New Resources.ResourceManager("TFS_DOORS_addin2.CommandBar", System.Reflection.Assembly.GetExecutingAssembly)
                Dim culture As New System.Globalization.CultureInfo(_applicationObject.LocaleID)
                ' Chinese cultures use the parent culture name as the resource key prefix instead
                ' of "zh"; others use the two-letter code, so LocaleID 1033 gives "en" and the key
                ' "enTools".
                If culture.TwoLetterISOLanguageName = "zh" Then
                    Dim parentCultureInfo As System.Globalization.CultureInfo = culture.Parent
                    barName = manager.GetString(parentCultureInfo.Name + "Tools")
                Else
                    barName = manager.GetString(culture.TwoLetterISOLanguageName + "Tools")
                End If
            Catch
                ' if we have an exception we hard-code this to "Tools"
                barName = "Tools"
            End Try

            ' The localized caption selects the Tools popup on the main menu bar; if that caption
            ' is wrong, the lookup fails outside any Try.
            Dim cmdBars As CommandBars = CType(_applicationObject.CommandBars, CommandBars)
            Dim cmdBar As CommandBar = cmdBars.Item("MenuBar")
            Dim objControl As CommandBarControl = cmdBar.Controls(barName)

            ' the command bar now can be used to paste the menu item...
            Dim objCommandBarPopup As CommandBarPopup = CType(objControl, CommandBarPopup)


            ' Add the command to the tools menu.
            Try
                ' Add a command to the Commands collection:

                ' make the command and put it in the tools menu...
                Dim command As Command = commands.AddNamedCommand2(_addInInstance, "TFS_DOORS_addin2", _tfsMenuOptionText, "Executes the command for TFS_DOORS_addin2", False, 1, Nothing, vsCommandStatus.vsCommandStatusSupported + vsCommandStatus.vsCommandStatusEnabled, vsCommandStyle.vsCommandStylePictAndText, CommandControlType:=vsCommandControlType.vsCommandControlTypeButton)

                ' Add a control for our command
                command.AddControl(objCommandBarPopup.CommandBar, 1)
            Catch argumentException As System.ArgumentException
                'If we are here, then the exception is probably because a command with that name
                '  already exists. If so there is no need to recreate the command and we can 
                '  safely ignore the exception.
            End Try
            _applicationObject.StatusBar.Text = "DOORS TFS v2 loaded...."
        End If
    End Sub

    Public Sub OnDisconnection(ByVal disconnectMode As Extensibility.ext_DisconnectMode, ByRef custom As Array) Implements Extensibility.IDTExtensibility2.OnDisconnection
    End Sub

    Public Sub OnAddInsUpdate(ByRef custom As Array) Implements Extensibility.IDTExtensibility2.OnAddInsUpdate
    End Sub

    Public Sub OnStartupComplete(ByRef custom As Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete
    End Sub

    Public Sub OnBeginShutdown(ByRef custom As Array) Implements Extensibility.IDTExtensibility2.OnBeginShutdown
    End Sub

    ''' <summary>
    ''' Reports this command as enabled and supported and every other command as unsupported;
    ''' requests that want text leave status unchanged.
    ''' </summary>
    Public Sub QueryStatus(ByVal commandName As String, ByVal neededText As vsCommandStatusTextWanted, ByRef status As vsCommandStatus, ByRef commandText As Object) Implements IDTCommandTarget.QueryStatus
        If neededText = vsCommandStatusTextWanted.vsCommandStatusTextWantedNone Then
            If commandName = "TFS_DOORS_addin2.Connect.TFS_DOORS_addin2" Then
                status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)
            Else
                status = vsCommandStatus.vsCommandStatusUnsupported
            End If
        End If
    End Sub

    'testing from here...
    Private Sub dumpWindows(ByRef appObject As DTE2)
        ' Fetches a window by GUID and enumerates the open documents without acting on either.
        Dim doc As Document
        Dim uihwin As Window = appObject.Windows.Item("{3AE79031-E1BC-11D0-8F78-00A0C9110057}")
        For Each doc In appObject.DTE.Documents
        Next

    End Sub


    ''' <summary>
    ''' Runs only this command's default execution, setting handled to True for it. Each run
    ''' discards any previous tfsdrs_main, builds a new one that holds the DTE, the AddIn and this
    ''' instance, and keeps it only if Initialize returns True.
    ''' </summary>
    Public Sub Exec(ByVal commandName As String, ByVal executeOption As vsCommandExecOption, ByRef varIn As Object, ByRef varOut As Object, ByRef handled As Boolean) Implements IDTCommandTarget.Exec
        handled = False
        If executeOption = vsCommandExecOption.vsCommandExecOptionDoDefault Then
            If commandName = "TFS_DOORS_addin2.Connect.TFS_DOORS_addin2" Then
                handled = True

                _tfsdrsMain = New tfsdrs_main
                _tfsdrsMain.applicationObject = _applicationObject
                _tfsdrsMain.addinObject = _addInInstance
                _tfsdrsMain._connect = Me
                If _tfsdrsMain.Initialize = False Then
                    _tfsdrsMain = Nothing
                End If
            End If

        End If
    End Sub


End Class
