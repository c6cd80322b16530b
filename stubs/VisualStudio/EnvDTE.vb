' Stand-in for Visual Studio's automation model as an add-in sees it (EnvDTE, EnvDTE80, Extensibility,
' Microsoft.VisualStudio.CommandBars) and for Team Explorer's TeamFoundationServerExt, which cannot be
' had here (the EnvDTE packages hold interfaces only): the IDE object with its services, commands,
' menu bar, status bar, documents and Output window. Plain model, no windows; only the members the
' project calls, plus what a host needs to create the IDE, open documents and click a menu entry.
Imports Microsoft.VisualStudio.TeamFoundation
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking

Namespace Extensibility

    Public Enum ext_ConnectMode
        ext_cm_AfterStartup = 0
        ext_cm_Startup = 1
        ext_cm_External = 2
        ext_cm_CommandLine = 3
        ext_cm_Solution = 4
        ext_cm_UISetup = 5
    End Enum

    Public Enum ext_DisconnectMode
        ext_dm_HostShutdown = 0
        ext_dm_UserClosed = 1
        ext_dm_UISetupComplete = 2
        ext_dm_SolutionClosed = 3
    End Enum

    Public Interface IDTExtensibility2
        Sub OnConnection(ByVal Application As Object, ByVal ConnectMode As ext_ConnectMode, ByVal AddInInst As Object, ByRef custom As Array)
        Sub OnDisconnection(ByVal RemoveMode As ext_DisconnectMode, ByRef custom As Array)
        Sub OnAddInsUpdate(ByRef custom As Array)
        Sub OnStartupComplete(ByRef custom As Array)
        Sub OnBeginShutdown(ByRef custom As Array)
    End Interface

End Namespace

Namespace EnvDTE

    <Flags>
    Public Enum vsCommandStatus
        vsCommandStatusUnsupported = 0
        vsCommandStatusSupported = 1
        vsCommandStatusEnabled = 2
        vsCommandStatusLatched = 4
        vsCommandStatusNinched = 8
        vsCommandStatusInvisible = 16
    End Enum

    Public Enum vsCommandStatusTextWanted
        vsCommandStatusTextWantedNone = 0
        vsCommandStatusTextWantedName = 1
        vsCommandStatusTextWantedStatus = 2
    End Enum

    Public Enum vsCommandExecOption
        vsCommandExecOptionDoDefault = 0
        vsCommandExecOptionPromptUser = 1
        vsCommandExecOptionDoPromptUser = 2
        vsCommandExecOptionShowHelp = 3
    End Enum

    Public Interface IDTCommandTarget
        Sub QueryStatus(ByVal CmdName As String, ByVal NeededText As vsCommandStatusTextWanted, ByRef StatusOption As vsCommandStatus, ByRef CommandText As Object)
        Sub Exec(ByVal CmdName As String, ByVal ExecuteOption As vsCommandExecOption, ByRef VariantIn As Object, ByRef VariantOut As Object, ByRef Handled As Boolean)
    End Interface

    ''' <summary>An add-in as the IDE knows it: its ProgID and, once created, its object.</summary>
    Public Class AddIn
        Public Sub New(ByVal dte As DTE, ByVal progId As String)
            Me.DTE = dte
            Me.ProgID = progId
        End Sub
        Public ReadOnly Property DTE As DTE
        Public ReadOnly Property ProgID As String
        ''' <summary>The add-in's instance (its Connect class), set by the host that creates it.</summary>
        Public Property [Object] As Object
    End Class

    ''' <summary>A named command; an add-in's command is called "&lt;ProgID&gt;.&lt;name&gt;".</summary>
    Public Class Command
        Friend Sub New(ByVal addIn As AddIn, ByVal name As String, ByVal buttonText As String, ByVal tooltip As String)
            Me.AddIn = addIn
            Me.Name = name
            Me.ButtonText = buttonText
            Me.Tooltip = tooltip
        End Sub
        Public ReadOnly Property Name As String
        Public ReadOnly Property ButtonText As String
        Public ReadOnly Property Tooltip As String
        Public ReadOnly Property AddIn As AddIn

        ''' <summary>Puts a button for the command on a command bar, at a 1-based position.</summary>
        Public Function AddControl(ByVal Owner As Object, Optional ByVal Position As Integer = 1) As Object
            Dim bar As Microsoft.VisualStudio.CommandBars.CommandBar = CType(Owner, Microsoft.VisualStudio.CommandBars.CommandBar)
            Dim button As New Microsoft.VisualStudio.CommandBars.CommandBarButton(ButtonText, Me)
            bar.Controls.Insert(Position, button)
            Return button
        End Function
    End Class

    ''' <summary>The commands, by full name or 1-based index.</summary>
    Public Class Commands
        Inherits VisualStudioStandIn.NamedCollection(Of Command)
        Friend Sub New()
            MyBase.New(Function(c, name) c.Name = name)
        End Sub
    End Class

    Public Class StatusBar
        Private _text As String = ""
        Public Event TextChanged As EventHandler
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
                RaiseEvent TextChanged(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

    ''' <summary>An open document of the IDE; work item tracking documents are named by their CanonicalId.</summary>
    Public Class Document
        Private ReadOnly _dte As DTE
        Friend Sub New(ByVal dte As DTE, ByVal fullName As String)
            _dte = dte
            Me.FullName = fullName
        End Sub
        Public ReadOnly Property FullName As String
        Public Sub Activate()
            _dte.SetActive(Me)
        End Sub
    End Class

    Public Class Documents
        Inherits VisualStudioStandIn.NamedCollection(Of Document)
        Private ReadOnly _dte As DTE
        Friend Sub New(ByVal dte As DTE)
            MyBase.New(Function(d, name) d.FullName = name)
            _dte = dte
        End Sub
        ''' <summary>The host's part: opens (or finds) the document named fullName and makes it active.</summary>
        Public Function Open(ByVal fullName As String) As Document
            Dim d As Document = List.Find(Function(x) x.FullName = fullName)
            If d Is Nothing Then
                d = New Document(_dte, fullName)
                List.Add(d)
            End If
            d.Activate()
            Return d
        End Function
    End Class

    Public Class Window
        Friend Sub New(ByVal caption As String, ByVal objectKind As String)
            Me.Caption = caption
            Me.ObjectKind = objectKind
        End Sub
        Public ReadOnly Property Caption As String
        Public ReadOnly Property ObjectKind As String
    End Class

    ''' <summary>The windows, by kind (a GUID), caption or 1-based index.</summary>
    Public Class Windows
        Inherits VisualStudioStandIn.NamedCollection(Of Window)
        Friend Sub New()
            MyBase.New(Function(w, name) String.Equals(w.ObjectKind, name, StringComparison.OrdinalIgnoreCase) OrElse w.Caption = name)
        End Sub
    End Class

    Public Class OutputWindowPane
        Private ReadOnly _text As New System.Text.StringBuilder
        Private ReadOnly _window As OutputWindow
        Friend Sub New(ByVal window As OutputWindow, ByVal name As String)
            _window = window
            Me.Name = name
        End Sub
        Public ReadOnly Property Name As String
        ''' <summary>What the pane shows (the stand-in's way to read it).</summary>
        Public ReadOnly Property Text As String
            Get
                Return _text.ToString
            End Get
        End Property
        Public Sub OutputString(ByVal Text As String)
            _text.Append(Text)
            _window.OnPaneChanged(Me)
        End Sub
    End Class

    Public Class OutputWindowPanes
        Inherits VisualStudioStandIn.NamedCollection(Of OutputWindowPane)
        Private ReadOnly _window As OutputWindow
        Friend Sub New(ByVal window As OutputWindow)
            MyBase.New(Function(p, name) p.Name = name)
            _window = window
        End Sub
        ''' <summary>Adds a new pane, even when one of that name exists, as Visual Studio does.</summary>
        Public Function Add(ByVal Name As String) As OutputWindowPane
            Dim p As New OutputWindowPane(_window, Name)
            List.Add(p)
            _window.OnPaneChanged(p)
            Return p
        End Function
    End Class

    Public Class OutputWindow
        ''' <summary>A pane was added or written to.</summary>
        Public Event PaneChanged(ByVal pane As OutputWindowPane)
        Friend Sub New()
            OutputWindowPanes = New OutputWindowPanes(Me)
        End Sub
        Public ReadOnly Property OutputWindowPanes As OutputWindowPanes
        Friend Sub OnPaneChanged(ByVal pane As OutputWindowPane)
            RaiseEvent PaneChanged(pane)
        End Sub
    End Class

    ''' <summary>
    ''' The IDE. GetObject gives the services registered by name: Team Explorer's document service
    ''' (Nothing when the host has none) and the TFS extension with the active team project.
    ''' </summary>
    Public MustInherit Class DTE
        Private ReadOnly _services As New Dictionary(Of String, Object)
        Private _active As Document

        Friend Sub New(ByVal service As DocumentService, ByVal projectName As String)
            _services("Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.DocumentService") = service
            _services("Microsoft.VisualStudio.TeamFoundation.TeamFoundationServerExt") = New TeamFoundationServerExt(projectName)
            Documents = New Documents(Me)
            Windows.List.Add(New Window("Output", "{34E76E81-EE4A-11D0-AE2E-00A0C90FFFC3}"))
            Windows.List.Add(New Window("Solution Explorer", "{3AE79031-E1BC-11D0-8F78-00A0C9110057}"))
        End Sub

        Public Function GetObject(ByVal Name As String) As Object
            Return If(_services.ContainsKey(Name), _services(Name), Nothing)
        End Function

        Public ReadOnly Property DTE As DTE
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property LocaleID As Integer = 1033
        Public ReadOnly Property Commands As Commands = New EnvDTE80.Commands2
        ''' <summary>A Microsoft.VisualStudio.CommandBars.CommandBars with the "MenuBar".</summary>
        Public ReadOnly Property CommandBars As Object = New Microsoft.VisualStudio.CommandBars.CommandBars
        Public ReadOnly Property StatusBar As New StatusBar
        Public ReadOnly Property Windows As New Windows
        Public ReadOnly Property Documents As Documents
        ''' <summary>The active document; Nothing when no document is open.</summary>
        Public ReadOnly Property ActiveDocument As Document
            Get
                Return _active
            End Get
        End Property
        Friend Sub SetActive(ByVal d As Document)
            _active = d
        End Sub

        ''' <summary>
        ''' Runs a command as the IDE does for a menu click: asks its add-in's QueryStatus, then, when
        ''' enabled, calls Exec with the command's full name.
        ''' </summary>
        Public Sub ExecuteCommand(ByVal CommandName As String, Optional ByVal CommandArgs As String = "")
            Dim cmd As Command = Commands.Item(CommandName)
            Dim target As IDTCommandTarget = CType(cmd.AddIn.Object, IDTCommandTarget)
            Dim status As vsCommandStatus = vsCommandStatus.vsCommandStatusUnsupported
            Dim text As Object = Nothing
            target.QueryStatus(cmd.Name, vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, text)
            If (status And vsCommandStatus.vsCommandStatusEnabled) = 0 Then
                Throw New InvalidOperationException("Command """ & cmd.Name & """ is not available.")
            End If
            Dim varIn As Object = CommandArgs
            Dim varOut As Object = Nothing
            Dim handled As Boolean = False
            target.Exec(cmd.Name, vsCommandExecOption.vsCommandExecOptionDoDefault, varIn, varOut, handled)
        End Sub
    End Class

End Namespace

Namespace EnvDTE80

    Public Enum vsCommandStyle
        vsCommandStylePict = 1
        vsCommandStyleText = 2
        vsCommandStylePictAndText = 3
    End Enum

    Public Enum vsCommandControlType
        vsCommandControlTypeButton = 2
        vsCommandControlTypeDropDownCombo = 4
        vsCommandControlTypeMRUCombo = 8
        vsCommandControlTypeMRUButton = 16
    End Enum

    Public Class Commands2
        Inherits EnvDTE.Commands

        ''' <summary>
        ''' Makes the command "&lt;add-in ProgID&gt;.&lt;Name&gt;"; an ArgumentException when one of that
        ''' name exists.
        ''' </summary>
        Public Function AddNamedCommand2(ByVal AddInInstance As EnvDTE.AddIn, ByVal Name As String, ByVal ButtonText As String, ByVal Tooltip As String,
                                         ByVal MSOButton As Boolean, Optional ByVal Bitmap As Object = Nothing, Optional ByRef ContextUIGUIDs As Object() = Nothing,
                                         Optional ByVal vsCommandStatusValue As Integer = 3, Optional ByVal CommandStyleFlags As Integer = 3,
                                         Optional ByVal CommandControlType As vsCommandControlType = vsCommandControlType.vsCommandControlTypeButton) As EnvDTE.Command
            Dim fullName As String = AddInInstance.ProgID & "." & Name
            If List.Exists(Function(c) c.Name = fullName) Then Throw New ArgumentException("A command with the name " & fullName & " already exists")
            Dim cmd As New EnvDTE.Command(AddInInstance, fullName, ButtonText, Tooltip)
            List.Add(cmd)
            Return cmd
        End Function
    End Class

    Public Class ToolWindows
        Public ReadOnly Property OutputWindow As New EnvDTE.OutputWindow
    End Class

    ''' <summary>The IDE as a host creates it: over a document service (or Nothing) and an active team project.</summary>
    Public Class DTE2
        Inherits EnvDTE.DTE
        Public Sub New(ByVal service As DocumentService, ByVal projectName As String)
            MyBase.New(service, projectName)
        End Sub
        Public ReadOnly Property ToolWindows As New ToolWindows
    End Class

End Namespace

Namespace Microsoft.VisualStudio.CommandBars

    Public Class CommandBarControl
        Friend Sub New(ByVal caption As String)
            Me.Caption = caption
        End Sub
        Public ReadOnly Property Caption As String
    End Class

    ''' <summary>A menu entry that runs an IDE command.</summary>
    Public Class CommandBarButton
        Inherits CommandBarControl
        Friend Sub New(ByVal caption As String, ByVal command As EnvDTE.Command)
            MyBase.New(caption)
            Me.Command = command
        End Sub
        Public ReadOnly Property Command As EnvDTE.Command
        ''' <summary>A click: the IDE runs the command.</summary>
        Public Sub Execute()
            Command.AddIn.DTE.ExecuteCommand(Command.Name)
        End Sub
    End Class

    ''' <summary>A menu of the menu bar, with its own bar of entries.</summary>
    Public Class CommandBarPopup
        Inherits CommandBarControl
        Friend Sub New(ByVal caption As String)
            MyBase.New(caption)
            CommandBar = New CommandBar(caption)
        End Sub
        Public ReadOnly Property CommandBar As CommandBar
    End Class

    ''' <summary>The controls of a command bar, in menu order, by caption or 1-based index.</summary>
    Public Class CommandBarControls
        Inherits VisualStudioStandIn.NamedCollection(Of CommandBarControl)
        Friend Sub New()
            MyBase.New(Function(c, name) c.Caption = name)
        End Sub
        ''' <summary>Puts a control at a 1-based position (the end when past it).</summary>
        Friend Sub Insert(ByVal position As Integer, ByVal c As CommandBarControl)
            List.Insert(Math.Max(0, Math.Min(position - 1, List.Count)), c)
        End Sub
    End Class

    Public Class CommandBar
        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub
        Public ReadOnly Property Name As String
        Public ReadOnly Property Controls As New CommandBarControls
    End Class

    ''' <summary>The IDE's command bars: the "MenuBar" with its File, Tools and Help menus.</summary>
    Public Class CommandBars
        Inherits VisualStudioStandIn.NamedCollection(Of CommandBar)
        Friend Sub New()
            MyBase.New(Function(b, name) b.Name = name)
            Dim menuBar As New CommandBar("MenuBar")
            For Each caption As String In {"File", "Tools", "Help"}
                menuBar.Controls.List.Add(New CommandBarPopup(caption))
            Next
            List.Add(menuBar)
        End Sub
    End Class

End Namespace

Namespace Microsoft.VisualStudio.TeamFoundation

    Public Class ProjectContextExt
        Friend Sub New(ByVal projectName As String)
            Me.ProjectName = projectName
        End Sub
        Public ReadOnly Property ProjectName As String
    End Class

    ''' <summary>Team Explorer's extension object: the team project the user works in.</summary>
    Public Class TeamFoundationServerExt
        Friend Sub New(ByVal projectName As String)
            ActiveProjectContext = New ProjectContextExt(projectName)
        End Sub
        Public ReadOnly Property ActiveProjectContext As ProjectContextExt
    End Class

End Namespace

Namespace VisualStudioStandIn

    ''' <summary>A collection of the automation model: an item by its name or 1-based index.</summary>
    Public MustInherit Class NamedCollection(Of T As Class)
        Implements IEnumerable
        Friend ReadOnly List As New List(Of T)
        Private ReadOnly _isNamed As Func(Of T, String, Boolean)
        Protected Sub New(ByVal isNamed As Func(Of T, String, Boolean))
            _isNamed = isNamed
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Object) As T
            Get
                Dim found As T = If(TypeOf index Is String, List.Find(Function(x) _isNamed(x, CStr(index))), List(CInt(index) - 1))
                If found Is Nothing Then Throw New ArgumentException(CStr(index) & " does not exist")
                Return found
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

End Namespace
