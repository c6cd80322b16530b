' Setup custom action that hooks an add-in into a host application found through HKLM registry
' keys, and removes it again on uninstall. Install reads the chosen version and the all-users
' profile folder from the setup parameters, builds that version's registry key and hands it to
' TFSinstallAction. TFSinstallAction copies include files into the host's folders, prepends the
' add-in folder to the semicolon-separated Addins value and rewrites assembly paths in XML
' registration files. Uninstall reads the version stored under the add-in's own registry subkey
' and reverses the file copies and the Addins entry, deriving directories exactly as install does
' so the same paths are removed.
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.IO
Imports Microsoft.Win32
Imports System.Xml
Imports System.Reflection
Imports System.Security.Permissions

<RunInstaller(True)> Public Class drsTfsCustomActionClass
    Inherits System.Configuration.Install.Installer

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'Installer overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add initialization code after the call to InitializeComponent

    End Sub

    ''' <summary>
    ''' Adds regAppendVal to a semicolon-separated registry list unless an entry already matches it,
    ''' ignoring case and surrounding spaces. New entries go first: with "a; B" stored, appending
    ''' "b" writes nothing, while appending "c" writes "c;a; B".
    ''' </summary>
    Public Sub appendRegKey(ByVal regKey As String, ByVal regValName As String, ByVal regAppendVal As String)
        Dim regVal As String = ""
        Dim regAddin As String = ""
        Dim compareResult As Integer = -1
        Dim found As Boolean = False
        regVal = My.Computer.Registry.GetValue(regKey, regValName, Nothing)
        Dim regValsList As String()
        regValsList = Split(regVal, ";")
        Dim trimmedAddin As String = ""
        For Each regAddin In regValsList
            trimmedAddin = regAddin.Trim
            compareResult = StrComp(trimmedAddin, regAppendVal, CompareMethod.Text)
            If (compareResult = 0) Then
                found = True
                Exit For
            End If
        Next regAddin
        If Not found Then
            regVal = regAppendVal + ";" + regVal
            My.Computer.Registry.SetValue(regKey, regValName, regVal)
        End If
    End Sub ' appendRegKey

    ''' <summary>
    ''' Rebuilds the list without entries equal to regValue (case-insensitive, trimmed) and without
    ''' blank ones, keeping the kept entries untrimmed and ending each with ";". Removing "c" from
    ''' "c;a; B" writes "a; B;". The value is written back even when nothing matched.
    ''' </summary>
    Public Sub unInstallRegKey(ByVal regKey As String, ByVal regValName As String, ByVal regValue As String)
        Dim regVal As String = ""
        Dim compareResult As Integer = -1
        regVal = My.Computer.Registry.GetValue(regKey, regValName, Nothing)
        Dim regValsList As String()
        regValsList = Split(regVal, ";")
        Dim regAddin As String = ""
        Dim trimmedAddin As String = ""
        regVal = ""
        For Each regAddin In regValsList
            trimmedAddin = regAddin.Trim
            compareResult = StrComp(trimmedAddin, regValue, CompareMethod.Text)
            If (Len(trimmedAddin) > 0) And (compareResult <> 0) Then
                regVal = regVal + regAddin + ";"
            End If
        Next
        My.Computer.Registry.SetValue(regKey, regValName, regVal)
    End Sub

    Public Sub traversKeys()
        Dim doorsKey As Microsoft.Win32.RegistryKey
        Dim doorsSubKeys As String()
        Dim regMan As Microsoft.Win32.RegistryKey
        regMan = Microsoft.Win32.Registry.LocalMachine
        doorsKey = regMan.OpenSubKey("Software\Telelogic\DOORS", True)
        doorsSubKeys = doorsKey.GetSubKeyNames
        doorsKey.Close()
    End Sub

    ''' <summary>
    ''' Scans the subkeys of the host's HKLM key and returns the full key path of the highest
    ''' numeric version; if no name is numeric, the returned path ends with a bare backslash.
    ''' </summary>
    Public Function getLastDoorsKey() As String
        Dim doorsKeyStr As String = ""
        Dim regMan As Microsoft.Win32.RegistryKey
        Dim doorsKey As Microsoft.Win32.RegistryKey
        Dim doorsSubKeys As String()
        Dim aKey As String
        Dim maxVer As Double = 0
        Dim tmpVer As Double = 0
        Dim lastKeyStr As String = ""
        regMan = Microsoft.Win32.Registry.LocalMachine
        doorsKey = regMan.OpenSubKey("Software\Telelogic\DOORS", True)
        doorsSubKeys = doorsKey.GetSubKeyNames
        doorsKey.Close()
        For Each aKey In doorsSubKeys
            ' Names that are not version numbers, such as the product's own DOORS_TFS, are passed
            ' over. The highest number wins, e.g. "8.3" and "9.1" give "9.1".
            If Not IsNumeric(aKey) Then Continue For
            ' The name is converted implicitly to Double using the current culture.
            tmpVer = aKey
            If tmpVer > maxVer Then
                lastKeyStr = aKey
                maxVer = tmpVer
            End If
        Next
        doorsKeyStr = "HKEY_LOCAL_MACHINE\Software\Telelogic\DOORS\" & lastKeyStr
        Return doorsKeyStr
    End Function

    Private Function getDoorsInstallDir(ByVal doorsKey As String) As String
        Dim doorsInstallDir As String = ""
        Dim doorsConfigKey As String = ""
        ' Prefers InstallationDirectory and falls back to Config\Home. Returns "" if neither is
        ' set, or the key itself is missing (GetValue then gives Nothing).
        doorsInstallDir = If(My.Computer.Registry.GetValue(doorsKey, "InstallationDirectory", ""), "")
        If (doorsInstallDir.Length = 0) Then
            doorsConfigKey = doorsKey & "\Config"
            doorsInstallDir = If(My.Computer.Registry.GetValue(doorsConfigKey, "Home", ""), "")
        End If
        ' A trailing backslash is ensured so callers can append relative paths such as lib\dxl\...
        ' directly.
        If (doorsInstallDir.Length <> 0) Then
            If Right(doorsInstallDir, 1) <> "\" Then
                doorsInstallDir = doorsInstallDir & "\"
            End If
        End If
        Return doorsInstallDir
    End Function

    ''' <summary>
    ''' Runs the install steps in a fixed order: startup include copy, Addins registry entry, add-in
    ''' XML registration, the two control registration files, then the popup include. An exception
    ''' from any step leaves the following steps undone.
    ''' </summary>
    Public Sub TFSinstallAction(ByVal doorsKey As String, ByRef version As String, ByVal allUserDir As String)
        Dim doorsConfigKey As String = ""
        Dim doorsInstallDir As String = ""
        Dim copyFrom As String
        Dim copyTo As String
        Dim tfsAddinPath As String
        Dim dll_path As String
        Dim filePopupCopyFrom As String
        Dim filePopupCopyTo As String
        Dim sndx As Integer
        Dim telelogicDir As String = ""
        copyFrom = ""
        copyTo = ""
        filePopupCopyFrom = ""
        filePopupCopyTo = ""
        tfsAddinPath = ""
        dll_path = ""
        doorsInstallDir = getDoorsInstallDir(doorsKey)
        ' Without an install directory, a message is shown and nothing is copied or changed;
        ' Install then still returns normally.
        If doorsInstallDir.Length = 0 Then
            MsgBox("Unable to determine DOORS installation directory based on Registry Key: " + doorsKey)
            Exit Sub
        End If
        ' The parent folder is the install dir cut just after the searched folder name and the
        ' backslash after it: if the name starts at position 18, Left keeps 18 + 9 = 27
        ' characters. If the name is absent, InStr gives 0 and only the first nine characters are
        ' kept.
        sndx = InStr(doorsInstallDir, "Telelogic")
        telelogicDir = Left(doorsInstallDir, sndx + Len("Telelogic"))
        ' Version "9.1" in any case selects the startup include with the 91 suffix; every other
        ' version uses the plain one. unInstallAction makes the same choice, so it deletes the
        ' file copied here.
        If version.Equals("9.1", StringComparison.OrdinalIgnoreCase) Then
            copyFrom = telelogicDir & "DOORS_TFS\addins\TFS\TFS_DOORS_startup_ncrpt91.inc"
            copyTo = doorsInstallDir & "lib\dxl\startupFiles\TFS_DOORS_startup_ncrpt91.inc"
        Else
            copyFrom = telelogicDir & "DOORS_TFS\addins\TFS\TFS_DOORS_startup_ncrpt.inc"
            copyTo = doorsInstallDir & "lib\dxl\startupFiles\TFS_DOORS_startup_ncrpt.inc"
        End If
        tfsAddinPath = telelogicDir & "DOORS_TFS\addins"
        dll_path = telelogicDir & "DOORS_TFS\TFS_DOORS_ADDIN\TFS_DOORS_addin2.dll"
        doorsConfigKey = doorsKey & "\Config"
        ' Overwrites any existing copy at the target.
        My.Computer.FileSystem.CopyFile(copyFrom, copyTo, True)
        appendRegKey(doorsConfigKey, "Addins", tfsAddinPath)
        modifyFile(dll_path, allUserDir)
        modifyWiccFile(telelogicDir + "DOORS_TFS\TFS_DOORS_Addin\", allUserDir, "tfsdrs_WitTabControl.wicc", "TFS_DOORS_WitTabControl.dll")
        modifyWiccFile(telelogicDir + "DOORS_TFS\TFS_DOORS_Addin\", allUserDir, "tfsdrs_WitHeaderControl.wicc", "TFS_DOORS_WitHeaderControl.dll")

        filePopupCopyFrom = telelogicDir & "DOORS_TFS\addins\TFS\TFS_PopUPs.inc"
        filePopupCopyTo = doorsInstallDir & "lib\dxl\config\formalPopupFiles\TFS_PopUPs.inc"
        My.Computer.FileSystem.CopyFile(filePopupCopyFrom, filePopupCopyTo, True)
    End Sub

    ''' <summary>
    ''' Points a control registration file in the all-users profile at the control's DLL by
    ''' replacing the text of its CustomControl/Assembly element with installPath followed by
    ''' controlName, then saves in place. The root must be CustomControl with an Assembly child,
    ''' otherwise a lookup returns Nothing and the following access throws.
    ''' </summary>
    Public Sub modifyWiccFile(ByVal installPath As String, ByVal allUserDir As String, ByRef wiccFileName As String, ByRef controlName As String)
        Dim wiccFile As String = ""
        Dim xmld As XmlDocument
        xmld = New XmlDocument()
        ' With no resolver, Load does not fetch external DTDs or entities.
        xmld.XmlResolver = Nothing
        Dim xmln As XmlNode
        wiccFile = allUserDir & "\Microsoft\Team Foundation\Work Item Tracking\Custom Controls\9.0\" & wiccFileName

        xmld.Load(wiccFile)
        xmln = xmld.Item("CustomControl")
        xmln = xmln.Item("Assembly")
        xmln.InnerText = installPath & controlName
        xmld.Save(wiccFile)
    End Sub

    ''' <summary>
    ''' Same approach for the add-in registration file: the Assembly element under the root's Addin
    ''' child receives the full DLL path passed as installPath.
    ''' </summary>
    Public Sub modifyFile(ByVal installPath As String, ByVal allUserDir As String)
        Dim addinFile = ""
        Dim xmld As XmlDocument
        xmld = New XmlDocument()
        xmld.XmlResolver = Nothing
        Dim xmln As XmlNode
        addinFile = allUserDir & "\Microsoft\MSEnvShared\Addins\TFS_DOORS_Addin2.AddIn"
        xmld.Load(addinFile)
        xmln = xmld.DocumentElement.Item("Addin")
        xmln = xmln.Item("Assembly")
        xmln.InnerText = installPath
        xmld.Save(addinFile)

        addinFile = allUserDir & "\Microsoft\Team Foundation\Work Item Tracking\Custom Controls\9.0\tfsdrs_WitTabControl.wicc"
    End Sub

    ''' <summary>
    ''' Undoes TFSinstallAction with the same directory and file-name derivation. An exception from
    ''' either DeleteFile skips the registry cleanup, and Uninstall swallows it.
    ''' </summary>
    Public Sub unInstallAction(ByVal doorsKey As String, ByRef version As String)
        Dim doorsConfigKey As String = ""
        Dim doorsInstallDir As String = ""
        Dim copyTo As String
        Dim tfsAddinPath As String
        Dim sndx As Integer
        Dim telelogicDir As String = ""

        copyTo = ""
        tfsAddinPath = ""
        doorsInstallDir = getDoorsInstallDir(doorsKey)
        sndx = InStr(doorsInstallDir, "Telelogic")
        telelogicDir = Left(doorsInstallDir, sndx + Len("Telelogic"))

        If version.Equals("9.1", StringComparison.OrdinalIgnoreCase) Then
            copyTo = doorsInstallDir & "lib\dxl\startupFiles\TFS_DOORS_startup_ncrpt91.inc"
        Else
            copyTo = doorsInstallDir & "lib\dxl\startupFiles\TFS_DOORS_startup_ncrpt.inc"
        End If

        tfsAddinPath = telelogicDir & "DOORS_TFS\addins"
        My.Computer.FileSystem.DeleteFile(copyTo)
        copyTo = doorsInstallDir & "lib\dxl\config\formalPopupFiles\TFS_PopUPs.inc"
        My.Computer.FileSystem.DeleteFile(copyTo)
        doorsConfigKey = doorsKey & "\Config"
        unInstallRegKey(doorsConfigKey, "Addins", tfsAddinPath)
    End Sub

    <SecurityPermission(SecurityAction.Demand)> _
    Public Overrides Sub Install(ByVal stateSaver As System.Collections.IDictionary)
        ' Both values come from the setup's custom action data; the version is appended to the
        ' HKLM key path unchanged, so it must match the subkey name, such as "9.1".
        Dim doorsVersion As String = Context.Parameters("VERSION_CHOICE")
        Dim allUserDir As String = Context.Parameters("ALLUSERPROFILE")

        ' The base installation runs first, then the add-in steps.
        MyBase.Install(stateSaver)
        TFSinstallAction("HKEY_LOCAL_MACHINE\Software\Telelogic\DOORS\" + doorsVersion, doorsVersion, allUserDir)
    End Sub 'Install

    <SecurityPermission(SecurityAction.Demand)> _
    Public Overrides Sub Commit(ByVal savedState As System.Collections.IDictionary)
        MyBase.Commit(savedState)
    End Sub

    <SecurityPermission(SecurityAction.Demand)> _
    Public Overrides Sub Uninstall(ByVal savedState As System.Collections.IDictionary)
        Dim doorsVersion As String = ""

        ' The version recorded under the add-in's own subkey picks which host key to clean up;
        ' GetValue gives Nothing if the value or key is absent.
        doorsVersion = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Telelogic\DOORS\DOORS_TFS", "Doors Version", Nothing)
        MyBase.Uninstall(savedState)
        ' Any failure during cleanup is ignored so the uninstallation itself still completes.
        Try
            unInstallAction("HKEY_LOCAL_MACHINE\Software\Telelogic\DOORS\" + doorsVersion, doorsVersion)
        Catch
        End Try
    End Sub 'Uninstall
End Class
