Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Management
Imports System.ServiceProcess
Imports System.IO


Namespace OffLine.Installer
''' <summary>
''' RunInstaller(True) lets the installer runtime pick this class up. The driver work is done in
''' Committed, after the install itself has succeeded.
''' </summary>
<RunInstaller(True)> Public Class InstallerClass
    Inherits System.Configuration.Install.Installer
    Private CONNECTION_STRING As String = ""

    ''' <summary>
    ''' Ansi entry point, so the string arguments are marshalled as ANSI. The DWORD arguments are
    ''' 32-bit Integers.
    ''' </summary>
    Declare Function SetupCopyOEMInf Lib "setupapi" Alias "SetupCopyOEMInfA" ( _
         ByVal SourceInfFileName As String, ByVal OEMSourceMediaLocation As String, _
         ByVal OEMSourceMediaType As Integer, ByVal CopyStyle As Integer, ByVal DestinationInfFileName As String, _
        ByVal DestinationInfFileNameSize As Integer, ByRef RequiredSize As Integer, ByVal DestinationInfFileNameComponent As String) As Boolean

    Private Sub MyInstaller_Committing(ByVal sender As Object, ByVal e As System.Configuration.Install.InstallEventArgs) Handles Me.Committing
    End Sub
    Private Sub MyInstaller_Committed(ByVal sender As Object, ByVal e As System.Configuration.Install.InstallEventArgs) Handles Me.Committed

        Dim BrarozoBusPresent As Boolean = False

        '  Before we attempt to install the driver we must check for an existing Brarozo Bus Instance.
        'Running the driver installer multiple times will add a root\BrarozoBus device for each installation

        Dim query As ManagementObjectSearcher
        Dim queryCollection As ManagementObjectCollection
        Dim m As ManagementObject
        'Select PnP entities. If we find one that has Brarozo in the Name then assume that we are already installed
        query = New ManagementObjectSearcher("Select * from Win32_PnPEntity")
        queryCollection = query.Get()
        ' WMI lookup by display name. Any device whose name contains the text counts as already
        ' installed.
        For Each m In queryCollection
            'Check for InStr because Left(name,4)="Brarozo" may catch other Brarozo devices
            If InStr(CStr(m("Name")), "BRAROZO Remote Service Port") > 0 Then
                BrarozoBusPresent = True
            End If
        Next
        queryCollection.Dispose()
        query.Dispose()

        If BrarozoBusPresent = False Then
            Dim OSinfo As OperatingSystem = Environment.OSVersion
            Dim DriverINF As String = ""

            ' Only NT 5.1 gets a driver path. Every other version leaves DriverINF empty and asks
            ' for a manual install.
            If OSinfo.Platform = PlatformID.Win32NT Then
                Select Case OSinfo.Version.Major
                    Case 4
                        'Windows NT"    Not Supported
                    Case 5
                        Select Case OSinfo.Version.Minor
                            Case 0
                                'Windows 2000"    Not Supported
                            Case 2
                                'Windows 2003"    Not Supported
                            Case 1
                                'Windows XP"    Supported
                                DriverINF = "objchk_wxp_x86\i386\BRAROZO_Bus.inf"
                        End Select
                    Case 6
                        Select Case OSinfo.Version.Minor
                            Case 0
                                'Windows Vista"    Not Supported
                            Case 1
                                'Windows 7"    Not Supported
                        End Select

                End Select
            End If
            If DriverINF = "" Then
                MsgBox("A driver is not avalible for your opperating system at present" & vbCrLf & vbCrLf & "Please install the driver manually")
            Else
                If MsgBox("Setup will now attempt to install the driver." & vbCrLf & vbCrLf & "Please click 'Continue Anyway' to any driver certification warnings") = MsgBoxResult.Ok Then
                    Dim fromthis As String
                    Dim parameters As String
                    Dim p As Process

                    ' "assemblypath" is set by the installer runtime to the installed assembly, so
                    ' these files are taken from the install folder.
                    fromthis = Directory.GetParent(Context.Parameters("assemblypath")).ToString & "\RenbeliaVCPBrarozoBus V1.0.0.1.inf"
                    ' Copies the .inf into the system INF directory so Plug and Play can match the
                    ' device later. The name it was copied to is not asked for (no buffer, size 0).
                    If Not SetupCopyOEMInf(fromthis, "", 0, 0, Nothing, 0, 0, Nothing) Then
                        MsgBox("The driver information file could not be copied (error " & Runtime.InteropServices.Marshal.GetLastWin32Error() & ")")
                    End If

                    ' Example: install objchk_wxp_x86\i386\BRAROZO_Bus.inf "root\BRAROZOBus", with the
                    ' hardware ID quoted as one argument.
                    parameters = "install " & DriverINF & " " & Chr(34) & "root\BRAROZOBus" & Chr(34)

                    p = New Process
                    p.StartInfo.FileName = Directory.GetParent(Context.Parameters("assemblypath")).ToString & "\DriverUtil.exe"
                    p.StartInfo.Arguments = parameters
                    p.StartInfo.WorkingDirectory = Directory.GetParent(Context.Parameters("assemblypath")).ToString
                    p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    p.StartInfo.UseShellExecute = False
                    p.Start()
                    ' Blocks until the driver tool exits, so the app below starts only after the
                    ' install attempt finishes.
                    p.WaitForExit()
                    p.Dispose()

                End If
            End If
        Else
            ' The app is still started below.
            MsgBox("A virtual port allready exists. BRAROZO Remote Service App only supports one virtual device")
        End If


        ' Start the application
        Try
            ' Launch failures are ignored so they cannot fail an install that has already
            ' committed.
            System.Diagnostics.Process.Start(Path.Combine(Directory.GetParent(Context.Parameters("assemblypath")).ToString, "NorveTia.exe"))
        Catch
        End Try

    End Sub
    Public Overrides Sub Install(ByVal savedState As System.Collections.IDictionary)

        MyBase.Install(savedState)

    End Sub
    Public Overrides Sub Commit(ByVal savedState As System.Collections.IDictionary)

        MyBase.Commit(savedState)

    End Sub


    Public Overrides Sub Rollback(ByVal savedState As System.Collections.IDictionary)

        MyBase.Rollback(savedState)

    End Sub
    Private Sub InstallerClass_AfterInstall(ByVal sender As System.Object, ByVal e As System.Configuration.Install.InstallEventArgs) Handles Me.AfterInstall

    End Sub
    ''' <summary>
    ''' Returns the OSArchitecture text, such as "64-bit", or "32-bit" when no instance reports the
    ''' property.
    ''' </summary>
    Private Function OsBitSize() As String
        Dim os As System.Management.ManagementClass = Nothing
        Dim Bitness As String = "32-bit"
        os = New ManagementClass("Win32_OperatingSystem")
        For Each osInstance As ManagementObject In os.GetInstances()
            For Each osProperty As PropertyData In osInstance.Properties
                If osProperty.Name = "OSArchitecture" Then
                    Bitness = osProperty.Value.ToString()
                    Exit For
                End If
            Next
        Next
        Return Bitness
    End Function


End Class
End Namespace
