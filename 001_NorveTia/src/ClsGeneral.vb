Imports System.Security.Cryptography
Imports RemoteServiceAppAPI
Imports System.ServiceProcess

''' <summary>
''' Licence file paths start with a backslash so they can be appended to a base folder path; callers
''' must supply that folder.
''' </summary>
Public Class ClsGeneral
    Public Const DefaultLicenceFileName As String = "\Licence\BrarozoIfDefaultLicence.dat"
    Public Const CurrentLicenceFileName As String = "\Licence\BrarozoIfCurrentLicence.dat"
    Public Const BackupLicenceFileName As String = "\Licence\BrarozoIfBackupLicence.dat"
    Public Const ImportLicenceFileName As String = "\Licence\BrarozoIfImportLicence.dat"
    Public Const ExportLicenceFileName As String = "\Licence\BrarozoIfExportLicence.dat"

    '
    '*************************************************************************************
    '
    ' Constants declared as part of the registries feature.
    '
    '*************************************************************************************
    '
    Public Const DefaultRegistryFileName As String = "\Registry\BrarozoIfDefaultRegistry.dat"
    Public Const CurrentRegistryFileName As String = "\Registry\BrarozoIfCurrentRegistry.dat"
    Public Const BackupRegistryFileName As String = "\Registry\BrarozoIfBackupRegistry.dat"
    Public Const ImportRegistryFileName As String = "\Registry\BrarozoIfImportRegistry.dat"
    Public Const ExportRegistryFileName As String = "\Registry\BrarozoIfExportRegistry.dat"
 
    ' Declares the Registry's associated version constant, the maximum number of registries and alias root and name Applications - for registry for BrarozoIf. 
    '
    Public Const REGISTRY_VERSION As Integer = 1
    ''' <summary>
    ''' CurrentRegistry is declared with upper bound REGISTRY_MAX_NUM, so it holds 101 entries,
    ''' indexed 0 to 100.
    ''' </summary>
    Public Const REGISTRY_MAX_NUM As Integer = 100
    ''' <summary>
    ''' Shared fields are common to all ClsGeneral instances, unlike the instance fields declared
    ''' further down.
    ''' </summary>
    Public Shared RegistryTotalNumber As Integer

    Public Shared CurrentRegistry(REGISTRY_MAX_NUM) As udtRegistryInformation

    ' Defines the name of the first level registry together with a registry for the version 
    ' number of the registry and the application version number.
    '
    Public Shared RegistryName As String
    ''' <summary>
    ''' These strings are used as stored entry names; renaming one means entries saved under the old
    ''' name are no longer found.
    ''' </summary>
    Public Const SI_REGISTRY_NAME As String = "BrarozoIf"
    Public Const REG_VERSION_REGISTRY As String = "RVERSION"
    Public Const PROGRAM_VERSION_REGISTRY As String = "PVERSION"

    Public Const LICENCE_AGREED_CONFIRMED_REGISTRY As String = "LAC"
    Public Const GREATEST_KNOWN_DATE_REGISTRY As String = "GKD"
    Public Const ENCODED_LICENCE_KEY_REGISTRY As String = "ELK"
    Public Const ENCODED_PRODUCT_ID_REGISTRY As String = "EPI"

    ' Declares the various structures to hold registry information.
    '
    Public Structure udtRegistryInformation
        ''' <summary>
        ''' The fields are typed Object, so any value type stored here is boxed and must be cast
        ''' back when read.
        ''' </summary>
        Public RegAppsName As Object
        Public RegSector As Object
        Public RegKey As Object
        Public RegValue As Object
    End Structure

    ''' <summary>
    ''' LICENCE_IN_USE and LICENCE_NOT_IN_USE are simply True and False; compare them against
    ''' Booleans only.
    ''' </summary>
    Public Const LICENCE_IN_USE As Boolean = True
    Public Const LICENCE_NOT_IN_USE As Boolean = False

    ' Constants used to define if the JOG licence is to be bundled with the converter
    ' program or the user is to be prompted to accept the Terms and Conditions.
    '
    Public Const IncorporateLicence As Boolean = True
    ''' <summary>
    ''' LicenceAgreed and the other non-shared fields are per instance, so each ClsGeneral object
    ''' keeps its own copy.
    ''' </summary>
    Public LicenceAgreed As String
    ''' <summary>
    ''' Both values begin with a space; any comparison against them must keep that exact text.
    ''' </summary>
    Public Const LICENCE_AGREED_CONFIRMED As String = " Licence agreed confirmed"
    Public Const LICENCE_AGREED_NOT_CONFIRMED As String = " Licence agreed not confirmed"

  
    Public Structure TIME_ZONE_INFORMATION
        Dim Bias As Long
        Dim StandardName() As Byte
        Dim StandardDate As SYSTEMTIME
        Dim StandardBias As Long
        Dim DaylightName() As Byte
        Dim DaylightDate As SYSTEMTIME
        Dim DaylightBias As Long
    End Structure

    Public Structure SYSTEMTIME
        Dim wYear As Integer
        Dim wMonth As Integer
        Dim wDayOfWeek As Integer
        Dim wDay As Integer
        Dim wHour As Integer
        Dim wMinute As Integer
        Dim wSecond As Integer
        Dim wMilliseconds As Integer
    End Structure

    Enum enmZoneAdjustment
        STANDARD_TIME
        DAYLIGHT_TIME
    End Enum


    ' Declares text which indicates the status of the licence as valid, invalid, overdue,
    ' expired, absent or demonstration.
    '
    Public Const BRAROZO_INTERFACOR As String = "BrarozoIF"
    ''' <summary>
    ''' Licence status is carried as these exact strings, so comparisons are case-sensitive text
    ''' matches.
    ''' </summary>
    Public Const LICENCE_VALID As String = "LicenceValid"
    Public Const LICENCE_INVALID As String = "LicenceInvalid"
    Public Const LICENCE_OVERDUE As String = "LicenceOverdue"
    Public Const LICENCE_EXPIRED As String = "LicenceExpired"
    Public Const LICENCE_ABSENT As String = "LicenceAbsent"
    Public Const LICENCE_DEMONSTRATION As String = "LicenceDemonstration"


    Public Const LICENCE_CIPHER_PRODUCT As String = "<LICENCE_CIPHER_PRODUCT>"
    Public Const LICENCE_CIPHER_KEY As String = "<LICENCE_CIPHER_KEY>"
    Public Const LICENCE_CIPHER_LAC As String = "<LICENCE_CIPHER_LAC>"
    Public Const LICENCE_CIPHER_GKD As String = "<LICENCE_CIPHER_GKD>"
    Public Const LICENCE_CIPHER_INSTALL As String = "<LICENCE_CIPHER_INSTALL>"

    Structure udtLicenceInformation
        Dim Format As String
        Dim StatusMS As String
        Dim Version As String
        Dim Devices As Integer
        Dim Installed As Date
        Dim Expiry As Date
        Dim GKDate As Date
        Dim Program As String
        Dim Product As String
        Dim KeyLicence As String
        Dim Key As String
        Dim EncodedLicenceKey As String
        Dim EncodedProduct As String
        Dim EncodedKey As String
        Dim SerialNumber As String
    End Structure

    Public ProgramSelected As String
    Public ProductInstallDate As Date

    Public Const LICENCE_OVERDUE_LIMIT As Long = 28
    Public Const LICENCE_DEMONSTRATION_LIMIT As Long = 14

    Public Const EXPIRY_REFERENCE_DATE As Date = #2/3/2001#
    Public EXPIRY_MAX_DATE As DateTime

    Public ShutDown As Boolean
    Public LimitedFeatures As Boolean
    Public DemonstrationEncodedKey As String

End Class
