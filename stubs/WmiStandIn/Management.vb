' Stand-in for WMI (System.Management), which Mono does not implement. Win32_PnPEntity answers the
' ports that the bus stand-in (RSAHelperService) publishes while it runs; Win32_OperatingSystem
' answers OSArchitecture.
Namespace System.Management

    Public Class PropertyData
        Public Sub New(name As String, value As Object)
            Me.Name = name
            Me.Value = value
        End Sub
        Public ReadOnly Property Name As String
        Public ReadOnly Property Value As Object
    End Class

    Public Class ManagementObject
        Private ReadOnly Values As New List(Of PropertyData)

        Public Sub New(ParamArray properties As PropertyData())
            Values.AddRange(properties)
        End Sub

        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Dim found As PropertyData = Values.Find(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
                ' A property name that is not present gives Nothing in this stub, unlike
                ' System.Management, which throws ManagementException.
                Return If(found Is Nothing, Nothing, found.Value)
            End Get
        End Property

        Public ReadOnly Property Properties As IEnumerable(Of PropertyData)
            Get
                Return Values
            End Get
        End Property
    End Class

    Public Class ManagementObjectCollection
        Inherits List(Of ManagementObject)
        Implements IDisposable

        ''' <summary>
        ''' Nothing is held open here.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Implements IDisposable
        Private ReadOnly ClassName As String

        ''' <summary>
        ''' Nothing is held open here.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ''' <summary>
        ''' Takes "Select * from &lt;class&gt;".
        ''' </summary>
        Public Sub New(query As String)
            Dim words As String() = query.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            ' Only the last word is kept as the class name, so a WHERE clause is not applied as
            ' System.Management would apply it.
            ClassName = words(words.Length - 1)
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Return Instances(ClassName)
        End Function

        ''' <summary>
        ''' The bus stand-in writes its pid to BusFolder/RSAHelperService.pid and one line
        ''' "name&lt;TAB&gt;device id" per port to BusFolder/pnp.txt.
        ''' </summary>
        Public Const BusFolder As String = "/tmp/brarozo-bus"

        Friend Shared Function Instances(className As String) As ManagementObjectCollection
            Dim result As New ManagementObjectCollection
            ' An unknown class name gives an empty collection here, whereas System.Management
            ' throws ManagementException for an invalid class.
            Select Case className.ToLowerInvariant()
                Case "win32_pnpentity"
                    If HelperRunning() AndAlso IO.File.Exists(BusFolder & "/pnp.txt") Then
                        For Each line As String In IO.File.ReadAllLines(BusFolder & "/pnp.txt")
                            Dim f As String() = line.Split(ControlChars.Tab)
                            If f.Length = 2 Then result.Add(New ManagementObject(New PropertyData("Name", f(0)), New PropertyData("DeviceID", f(1))))
                        Next
                    End If
                Case "win32_operatingsystem"
                    result.Add(New ManagementObject(New PropertyData("OSArchitecture", If(Environment.Is64BitOperatingSystem, "64-bit", "32-bit"))))
            End Select
            Return result
        End Function

        Private Shared Function HelperRunning() As Boolean
            Try
                Dim pid As Integer = CInt(IO.File.ReadAllText(BusFolder & "/RSAHelperService.pid").Trim())
                Return IO.Directory.Exists("/proc/" & pid)
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

    Public Class ManagementClass
        Private ReadOnly ClassName As String

        Public Sub New(path As String)
            ClassName = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Return ManagementObjectSearcher.Instances(ClassName)
        End Function
    End Class
End Namespace
