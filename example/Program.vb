' The start: does the hosts' part and no more. Loads the sample data (stubs/data/tfs.xml and
' doors.xml, or the paths given as arguments), creates the Visual Studio stand-in, registers the
' work item form's controls and the DOORS link dialog control, connects the add-in in UI setup,
' shows the DOORS window and runs the IDE window.
Imports DoorsStandIn
Imports EnvDTE
Imports EnvDTE80
Imports Extensibility
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports VisualStudioStandIn

Public Module Program
    Public Function StartHosts(ByVal tfsXml As String, ByVal doorsXml As String) As IdeWindow
        Dim store As WorkItemStore = WorkItemStore.Load(tfsXml)
        Dim service As New DocumentService(store)
        WorkItemWindow.RegisteredControls.Add(New KeyValuePair(Of String, Type)("", GetType(TFS_DOORS_WitHeaderControl.tfsdrs_WitHeaderControl)))
        WorkItemWindow.RegisteredControls.Add(New KeyValuePair(Of String, Type)("DOORS Links", GetType(TFS_DOORS_WitTabControl.tfsdrs_WitTabControl)))
        WorkItemWindow.RegisteredLinkDialogs("DoorsLinkType") = GetType(TFS_DOORS_LinkControl.tfsDrs_LinkControl)
        Dim dte As New DTE2(service, store.Projects(0).Name)
        Dim query = store.Queries.First
        Dim ide As New IdeWindow(dte, service, query.Key, query.Value)
        Dim connect As New TFS_DOORS_addin2.Connect
        connect.OnConnection(dte, ext_ConnectMode.ext_cm_UISetup, New AddIn(dte, "TFS_DOORS_addin2.Connect") With {.Object = connect}, Nothing)
        Dim doors As New DoorsWindow(DoorsState.Load(doorsXml)) With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(0, 560)}
        doors.Show()
        Return ide
    End Function

    Public Sub Main(ByVal args As String())
        Dim data As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")
        Application.Run(StartHosts(If(args.Length > 0, args(0), IO.Path.Combine(data, "tfs.xml")),
                                   If(args.Length > 1, args(1), IO.Path.Combine(data, "doors.xml"))))
    End Sub
End Module
