' Stand-in for Windows' installutil, which Mono's own installutil does not replace here: it takes
' no /NAME=value parameters and gives an installer no Context. Usage:
'   InstallUtil.exe [/u] [/NAME=value ...] assembly.dll
' Runs Install then Commit (or Uninstall with /u) of each RunInstaller(True) class of the assembly,
' with the parameters in its Context.
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Reflection

Module InstallUtil
    Function Main(ByVal args As String()) As Integer
        Dim uninstall As Boolean = args.Any(Function(a) a = "/u" OrElse a = "/uninstall")
        Dim parameters = args.Where(Function(a) a.StartsWith("/") AndAlso a.Contains("=")).Select(Function(a) a.Substring(1).Split({"="c}, 2))
        Dim assembly As Assembly = Assembly.LoadFrom(args.Last)
        For Each t As Type In assembly.GetExportedTypes
            Dim run = CType(Attribute.GetCustomAttribute(t, GetType(RunInstallerAttribute)), RunInstallerAttribute)
            If run Is Nothing OrElse Not run.RunInstaller Then Continue For
            Dim installer As Installer = CType(Activator.CreateInstance(t), Installer)
            installer.Context = New InstallContext()
            For Each p In parameters
                installer.Context.Parameters(p(0)) = p(1)
            Next
            Dim state As New Hashtable
            If uninstall Then
                installer.Uninstall(state)
            Else
                installer.Install(state)
                installer.Commit(state)
            End If
            Console.WriteLine(If(uninstall, "Uninstalled ", "Installed ") & t.FullName)
        Next
        Return 0
    End Function
End Module
