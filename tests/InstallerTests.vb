Imports System.Configuration.Install
Imports System.IO
Imports installerCustomAction
Imports Microsoft.Win32

''' <summary>
''' Mono keeps HKLM in files under MONO_REGISTRY_PATH, read at the registry's first use: points it
''' at a folder of the tests' own, and removes that folder at the end.
''' </summary>
Public Class MonoRegistry
    Implements IDisposable
    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath, "tfsdoors-registry-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Dir)
        Registry.LocalMachine.GetSubKeyNames()
        If Not Directory.Exists(Path.Combine(Dir, "LocalMachine")) Then Throw New InvalidOperationException("HKLM is not kept in " & Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Dir, True)
    End Sub
End Class

''' <summary>
''' The setup's custom action (installerCustomAction), driven as installutil drives it, on DOORS installations,
''' product files (beside DOORS under Telelogic, where the action looks) and registry keys made in a
''' temporary folder.
''' </summary>
Public Class InstallerTests
    Implements IClassFixture(Of MonoRegistry), IDisposable
    Private Const DoorsKey As String = "HKEY_LOCAL_MACHINE\Software\Telelogic\DOORS\"
    Private Const OtherAddins As String = "C:\DOORS\lib\dxl\addins;D:\dxl"
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath, "tfsdoors-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly _tele As String = _dir & "/Telelogic/"
    Private ReadOnly _allUsers As String = _dir & "/AllUsers"
    Private ReadOnly _addIn As String = _allUsers & "/Microsoft/MSEnvShared/Addins/TFS_DOORS_Addin2.AddIn"
    Private ReadOnly _tfsAddins As String = _tele & "DOORS_TFS\addins"

    Public Sub New()
        Dim product = _tele & "DOORS_TFS/addins/TFS/"
        Directory.CreateDirectory(product)
        File.WriteAllText(product & "TFS_DOORS_startup_ncrpt91.inc", "startup 91")
        File.WriteAllText(product & "TFS_DOORS_startup_ncrpt.inc", "startup")
        File.WriteAllText(product & "TFS_PopUPs.inc", "popups")
        ' The parts' registration files, as the setup lays them down in the all users' profile.
        Dim shipped = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "registration")
        Directory.CreateDirectory(Path.GetDirectoryName(_addIn))
        File.Copy(Path.Combine(shipped, "TFS_DOORS_Addin2.AddIn"), _addIn)
        For Each c In {"WitTabControl", "WitHeaderControl"}
            Directory.CreateDirectory(Path.GetDirectoryName(Wicc(c)))
            File.Copy(Path.Combine(shipped, "tfsdrs_" & c & ".wicc"), Wicc(c))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.LocalMachine.DeleteSubKeyTree("Software\Telelogic", False)
        Directory.Delete(_dir, True)
    End Sub

    Private Function Wicc(ByVal control As String) As String
        Return _allUsers & "/Microsoft/Team Foundation/Work Item Tracking/Custom Controls/9.0/tfsdrs_" & control & ".wicc"
    End Function

    Private Shared Function AssemblyIn(ByVal file As String) As String
        Return Xml.Linq.XDocument.Load(file).Descendants.Single(Function(e) e.Name.LocalName = "Assembly").Value
    End Function

    ''' <summary>A DOORS installation as its setup registers it: an add-ins list in Config, and its folder in valueName of key v + subKey (none when valueName is Nothing).</summary>
    Private Function AddDoors(ByVal v As String, ByVal subKey As String, ByVal valueName As String) As String
        Dim folder = _tele & "DOORS_" & v
        Directory.CreateDirectory(folder & "/lib/dxl/startupFiles")
        Directory.CreateDirectory(folder & "/lib/dxl/config/formalPopupFiles")
        Registry.SetValue(DoorsKey & v & "\Config", "Addins", OtherAddins)
        If valueName IsNot Nothing Then Registry.SetValue(DoorsKey & v & subKey, valueName, folder)
        Return folder
    End Function

    ''' <summary>The custom action with the context installutil gives it: the command line's parameters.</summary>
    Private Function Action(ByVal version As String) As drsTfsCustomActionClass
        Dim context As New InstallContext
        context.Parameters("INSTALLDIR") = _tele & "DOORS_TFS"
        context.Parameters("VERSION_CHOICE") = version
        context.Parameters("ALLUSERPROFILE") = _allUsers
        Return New drsTfsCustomActionClass With {.Context = context}
    End Function

    ''' <summary>Installs for DOORS version v; answers the message box it may show, and gives its text.</summary>
    Private Function Install(ByVal v As String) As String
        Using boxes As New MessageBoxes
            Action(v).Install(New Hashtable)
            Return boxes.Last
        End Using
    End Function

    Private Function Addins(ByVal v As String) As Object
        Return Registry.GetValue(DoorsKey & v & "\Config", "Addins", Nothing)
    End Function

    <Fact>
    Public Sub Install_CopiesDxlFilesAddsAddinsFolderOnceAndPointsRegistrationsAtProduct()
        Dim doors = AddDoors("9.1", "", "InstallationDirectory")
        Install("9.1")
        Install("9.1")
        Assert.Equal("startup 91", File.ReadAllText(doors & "/lib/dxl/startupFiles/TFS_DOORS_startup_ncrpt91.inc"))
        Assert.False(File.Exists(doors & "/lib/dxl/startupFiles/TFS_DOORS_startup_ncrpt.inc"))
        Assert.Equal("popups", File.ReadAllText(doors & "/lib/dxl/config/formalPopupFiles/TFS_PopUPs.inc"))
        Assert.Equal(_tfsAddins & ";" & OtherAddins, Addins("9.1"))
        Assert.Equal(_tele & "DOORS_TFS\TFS_DOORS_ADDIN\TFS_DOORS_addin2.dll", AssemblyIn(_addIn))
        Assert.Equal(_tele & "DOORS_TFS\TFS_DOORS_Addin\TFS_DOORS_WitTabControl.dll", AssemblyIn(Wicc("WitTabControl")))
        Assert.Equal(_tele & "DOORS_TFS\TFS_DOORS_Addin\TFS_DOORS_WitHeaderControl.dll", AssemblyIn(Wicc("WitHeaderControl")))
    End Sub

    <Fact>
    Public Sub Install_OtherVersionFoundByConfigHome_CopiesPlainStartupFile()
        Dim doors = AddDoors("8.3", "\Config", "Home")
        Install("8.3")
        Assert.Equal("startup", File.ReadAllText(doors & "/lib/dxl/startupFiles/TFS_DOORS_startup_ncrpt.inc"))
    End Sub

    <Fact>
    Public Sub Install_DoorsFolderUnknown_SaysSoAndChangesNothing()
        Dim doors = AddDoors("9.2", "", Nothing)
        Assert.Equal("Unable to determine DOORS installation directory based on Registry Key: " & DoorsKey & "9.2", Install("9.2"))
        Assert.Empty(Directory.GetFiles(doors, "*", SearchOption.AllDirectories))
        Assert.Equal(OtherAddins, Addins("9.2"))
        Assert.Equal("TFS_DOORS_WitTabControl.dll", AssemblyIn(Wicc("WitTabControl")))
    End Sub

    <Fact>
    Public Sub Uninstall_DeletesDxlFilesAndTakesAddinsFolderOutOfTheList()
        Dim doors = AddDoors("9.1", "", "InstallationDirectory")
        Registry.SetValue(DoorsKey & "DOORS_TFS", "Doors Version", "9.1")
        Registry.SetValue(DoorsKey & "9.1\Config", "Addins", _tfsAddins & ";" & OtherAddins)
        File.WriteAllText(doors & "/lib/dxl/startupFiles/TFS_DOORS_startup_ncrpt91.inc", "startup 91")
        File.WriteAllText(doors & "/lib/dxl/config/formalPopupFiles/TFS_PopUPs.inc", "popups")
        Action(Nothing).Uninstall(New Hashtable) ' the version is the one the setup recorded
        Assert.Empty(Directory.GetFiles(doors, "*", SearchOption.AllDirectories))
        Assert.Equal(OtherAddins & ";", Addins("9.1"))
    End Sub

    <Fact>
    Public Sub GetLastDoorsKey_GivesTheHighestVersionBesideTheProductKey()
        For Each v In {"8.3", "10.0", "9.1"}
            AddDoors(v, "", "InstallationDirectory")
        Next
        Registry.SetValue(DoorsKey & "DOORS_TFS", "Doors Version", "9.1")
        Assert.Equal(DoorsKey & "10.0", New drsTfsCustomActionClass().getLastDoorsKey)
    End Sub
End Class
