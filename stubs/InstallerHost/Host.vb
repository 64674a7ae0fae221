' Stand-in for the installer runtime (not the real one). Mono's installutil leaves Installer.Context
' Nothing and its Installer.Commit raises no Committing or Committed event, so this host does the
' runtime's part: it loads the assembly named on its command line and, for each class marked
' RunInstaller(True), sets its Context with "assemblypath" (the assembly's full path), runs Install
' and then Commit with one state dictionary, raising Committing before and Committed after.
' Usage: InstallerHost.exe <assembly>
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Reflection

Public Module Host
    Sub Main(args As String())
        RunInstallers(args(0))
    End Sub

    Public Sub RunInstallers(assemblyFile As String)
        Dim path As String = IO.Path.GetFullPath(assemblyFile)
        For Each type As Type In Assembly.LoadFrom(path).GetTypes()
            Dim mark As RunInstallerAttribute = Attribute.GetCustomAttribute(type, GetType(RunInstallerAttribute))
            If mark Is Nothing OrElse Not mark.RunInstaller OrElse Not GetType(Installer).IsAssignableFrom(type) Then Continue For
            Dim installer As Installer = Activator.CreateInstance(type, True)
            installer.Context = New InstallContext()
            installer.Context.Parameters("assemblypath") = path
            Dim state As New Hashtable
            installer.Install(state)
            Raise(installer, "OnCommitting", state)
            installer.Commit(state)
            Raise(installer, "OnCommitted", state)
        Next
    End Sub

    ''' <summary>
    ''' Calls the installer's protected OnCommitting or OnCommitted, which raise its event.
    ''' </summary>
    Private Sub Raise(installer As Installer, name As String, state As IDictionary)
        GetType(Installer).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(installer, {state})
    End Sub
End Module
