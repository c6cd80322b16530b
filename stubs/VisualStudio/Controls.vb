' Stand-in for the work item form's control interfaces (Microsoft.TeamFoundation.WorkItemTracking.Controls),
' which are not served as a package: what a custom work item control and a link dialog control implement.
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client

Namespace Microsoft.TeamFoundation.WorkItemTracking.Controls

    Public Interface IWorkItemControl
        Property Properties As System.Collections.Specialized.StringDictionary
        Property [ReadOnly] As Boolean
        Property WorkItemDatasource As Object
        Property WorkItemFieldName As String
        Sub Clear()
        Sub FlushToDatasource()
        Sub InvalidateDatasource()
        Sub SetSite(ByVal serviceProvider As IServiceProvider)
        Event AfterUpdateDatasource As EventHandler
        Event BeforeUpdateDatasource As EventHandler
    End Interface

    Public Enum DisplayMode
        Add
        Edit
    End Enum

    Public Interface IDialogControlHost
        ReadOnly Property WorkItem As WorkItem
        ReadOnly Property ServiceProvider As IServiceProvider
        ReadOnly Property TeamFoundationServer As TeamFoundationServer
    End Interface

    Public Interface IDialogControl
        Sub Initialize(ByVal controlHost As IDialogControlHost, ByVal displayMode As DisplayMode, ByVal link As Link)
        Function GetUpdatedLink() As Link
        Function GetDisplayName(ByVal linkTypeName As String) As String
    End Interface

End Namespace
