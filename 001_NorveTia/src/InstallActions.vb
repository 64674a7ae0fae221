' An installer with no actions of its own; RunInstaller lets installer tooling find and run it,
' and it only disposes its component container.
Imports System.ComponentModel
Imports System.Configuration.Install
<RunInstaller(True)> _
Friend Class InstallActions
    Inherits System.Configuration.Install.Installer

    'Required by the Installer Designer
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        MyBase.New()
    End Sub

    'Installer overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base installer is disposed even if disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

End Class
