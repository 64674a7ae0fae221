Option Compare Text

Imports System.Globalization
Imports System.IO

Public Class ClsLicencing


  Private General As New ClsGeneral
  Private MyMD5 As New ClsMD5
  Private MyRC4 As New ClsRC4
  Private Registry As ClsRegistry = Form1.Registry

  Private DesiredCulture As IFormatProvider = CultureInfo.GetCultureInfo("en-GB")

  Public Const LICENCE_TIMER_TICK As Integer = 3600 * 24
  Public LicenceTimer As Long

  Public DefaultLicence As ClsGeneral.udtLicenceInformation
  Public CurrentLicence As ClsGeneral.udtLicenceInformation
  Public DesiredLicence As ClsGeneral.udtLicenceInformation
  Public LicenceParent As String

  Enum ProductIDType
    InstalledDate = 0
    Dongle = 1
  End Enum

  ' ***********************************************************************************************
  '  For only one Application in the Launch process, the Licence Check need only check BrarozoIF
  ' ***********************************************************************************************

Public Sub LicenceCheck(ByVal path As String)

    Form1.FilePath = path

    With DesiredLicence

      .Format = "1"
      .Version = "1.11.11"
      .Devices = 0
      .Installed = Nothing
      .Expiry = Nothing
      .GKDate = Nothing
      .Program = "BrarozoIF"
      .Product = ""
      .Key = ""
      .EncodedProduct = ""
      .EncodedKey = ""

    End With

    SelectTimeAdjustedProductID()

    DesiredLicence.EncodedLicenceKey = GetRegistry("BrarozoIf", "Properties", "ELK", "")
    DesiredLicence.Key = LicenceDecoder("jdoe", DesiredLicence.EncodedLicenceKey)
    DesiredLicence.EncodedKey = DesiredLicence.EncodedLicenceKey
    DesiredLicence.KeyLicence = DesiredLicence.Key

    AnalyseLicence(DesiredLicence, "BrarozoIF")

    CurrentLicence = DesiredLicence

  End Sub


  ' ***********************************************************************************************
  '  For entered Licence Key Change with only one Application in Launch process, Check BrarozoIF only
  ' ***********************************************************************************************

  Public Sub cmdEnterLicenceKeyClick(ByVal EnteredKey As String, ByVal Cypher As String)
    Dim strLicenceChar As String = Nothing

    DesiredLicence = CurrentLicence

    SelectTimeAdjustedProductID()

    Try
      If (EnteredKey.IndexOf("-") >= 0) Then
        strLicenceChar = Mid$(EnteredKey, 1, 4)
        strLicenceChar = strLicenceChar & Mid$(EnteredKey, 6, 4)
        strLicenceChar = strLicenceChar & Mid$(EnteredKey, 11, 4)
        strLicenceChar = strLicenceChar & Mid$(EnteredKey, 16, 4)
        strLicenceChar = strLicenceChar & Mid$(EnteredKey, 21, 4)
      Else
        strLicenceChar = EnteredKey
      End If
    Catch Exception As Exception
    End Try

    If (strLicenceChar <> "####################") Then
      DesiredLicence.EncodedKey = strLicenceChar
    Else
      DesiredLicence.EncodedKey = General.DemonstrationEncodedKey
      DesiredLicence.Program = "BrarozoIF"
    End If
    DesiredLicence.Key = LicenceDecoder(Cypher, DesiredLicence.EncodedKey)

    AnalyseLicence(DesiredLicence, "")

    CurrentLicence = DesiredLicence

  End Sub

  ' ***************************************************************************************
  '  Select Date adjustment for Time Zone or Dongle status
  ' ***************************************************************************************

  Private Sub SelectTimeAdjustedProductID()

    Dim BrarozoDefaultPathName As String
    Dim BrarozoDefaultFileInfo As IO.FileInfo
    Dim BrarozoDefaultLicenceCreationTime As Date

    Dim StandardZoneTimeAdjust As Date
    Dim DaylightZoneTimeAdjust As Date

    Dim EncodedMachinePI As String = GetRegistry("BrarozoIf", "Properties", "EPI", "")
    Dim DecodedMachinePI As String = LicenceDecoder("rroe", EncodedMachinePI)

    BrarozoDefaultPathName = Form1.FilePath & "\Licence\" & "BrarozoIfDefaultLicence.dat"

    EstablishDefaultLicenceFile(BrarozoDefaultPathName)
    BrarozoDefaultFileInfo = My.Computer.FileSystem.GetFileInfo(BrarozoDefaultPathName)

    StandardZoneTimeAdjust = TimeZoneAdjustedDate(BrarozoDefaultFileInfo.CreationTime, ClsGeneral.enmZoneAdjustment.STANDARD_TIME)
    DaylightZoneTimeAdjust = TimeZoneAdjustedDate(BrarozoDefaultFileInfo.CreationTime, ClsGeneral.enmZoneAdjustment.DAYLIGHT_TIME)

    ' Get ready for new Licence Details

    DesiredLicence.Installed = DaylightZoneTimeAdjust
    GenerateProductID(DesiredLicence, ProductIDType.Dongle)
    DesiredLicence.EncodedProduct = LicenceEncoder("rroe", DesiredLicence.Product)

    If Left(DecodedMachinePI, 2) = Left(DesiredLicence.Product, 2) Then

      DesiredLicence.Product = DecodedMachinePI
      DesiredLicence.EncodedProduct = EncodedMachinePI

      Exit Sub

    End If

    DesiredLicence.Installed = DaylightZoneTimeAdjust
    GenerateProductID(DesiredLicence, ProductIDType.InstalledDate)
    DesiredLicence.EncodedProduct = LicenceEncoder("rroe", DesiredLicence.Product)

    If Left(DecodedMachinePI, 2) = Left(DesiredLicence.Product, 2) Then

      DesiredLicence.Product = DecodedMachinePI
      DesiredLicence.EncodedProduct = EncodedMachinePI

      Exit Sub

    End If

    DesiredLicence.Installed = StandardZoneTimeAdjust
    GenerateProductID(DesiredLicence, ProductIDType.InstalledDate)
    DesiredLicence.EncodedProduct = LicenceEncoder("rroe", DesiredLicence.Product)

    If Left(DecodedMachinePI, 2) = Left(DesiredLicence.Product, 2) Then

      DesiredLicence.Product = DecodedMachinePI
      DesiredLicence.EncodedProduct = EncodedMachinePI

    Else

      Form1.Registry.PutRegistry("BrarozoIf", "Properties", "EPI", DesiredLicence.EncodedProduct)

    End If

  End Sub

  Public Function GetRegistry(ByVal GetAppsName, ByVal GetSector, ByVal GetKey, ByVal GetDefault)

    'Get a value from the current registry

    Dim Analyse As Integer

    'Load the current registry details.

    LoadRegistryFile()
    GetRegistry = GetDefault

    For Analyse = 0 To ClsGeneral.RegistryTotalNumber
      If (ClsGeneral.CurrentRegistry(Analyse).RegAppsName = GetAppsName) And (ClsGeneral.CurrentRegistry(Analyse).RegSector = GetSector) And (ClsGeneral.CurrentRegistry(Analyse).RegKey = GetKey) Then
        GetRegistry = ClsGeneral.CurrentRegistry(Analyse).RegValue
        Exit For
      End If
    Next Analyse
    Exit Function

  End Function

  Private Sub LoadRegistryFile()

    'Load REGISTRY file : begin

    Dim Cancel As Boolean
    Dim CrossFileNumber As Integer
    Dim CrossPathName As String = ""
    Dim CrossLimit As Integer
    Dim CrossJ As Integer
    Dim Cross As ClsGeneral.udtRegistryInformation
    Dim ShowMD5DigestString As String
    Dim CrossNegativeLimit As Integer

    CrossPathName = Form1.FilePath & "\Registry\" & "BrarozoIfCurrentRegistry" & ".dat"

    On Error Resume Next
    'Load the current registry file
    Err.Clear()
    ClsGeneral.RegistryTotalNumber = 0
    If My.Computer.FileSystem.FileExists(CrossPathName) Then

      'If there is a registry file

      Cancel = (Err.Number <> 0)
      If Cancel = False Then

        'Read the registry entries

        CrossFileNumber = FreeFile()
        FileOpen(CrossFileNumber, CrossPathName, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)

        CrossJ = 0
        If LOF(CrossFileNumber) > 0 Then

          Do

            FileGet(CrossFileNumber, Cross, -1)
            CrossJ = CrossJ + 1
            ClsGeneral.CurrentRegistry(CrossJ) = Cross
            ClsGeneral.RegistryTotalNumber = CrossJ

          Loop Until EOF(CrossFileNumber) Or (CrossJ > 100)
        End If

        FileClose(CrossFileNumber)
      End If
    End If

  End Sub

  Public Function LicenceDecoder(ByVal KeyStr As String, ByVal Information As String) As String
    Dim MD5KeyStr As String
    Dim LicenceKeyInformation As String
    Dim LicenceDecodedFromTextKey As String
    Dim LicenceKeyInfoLeft As String
    Dim LicenceInfoLeftByte As String
    Dim LicenceInfoRightByte As String

    LicenceDecoder = ""

    'Key must be multiples of two & also a minimum of four characters
    If (Len(Information) Mod 2 = 0) And (Len(Information) >= 4) Then

      'Get bytes
      LicenceKeyInformation = LicenceTextToBytes(Information)

      If Len(LicenceKeyInformation) >= 2 Then
        'Leftmost byte used as cipher for Compare Key
        LicenceInfoLeftByte = Left(LicenceKeyInformation, 1)
        'Remaining bytes used for licence information cipher
        LicenceInfoRightByte = Right(LicenceKeyInformation, Len(LicenceKeyInformation) - 1)
        LicenceDecodedFromTextKey = LicenceCiphering(KeyStr & LicenceInfoLeftByte, LicenceInfoRightByte)
        'Leftmost byte is the Compare Key
        LicenceKeyInfoLeft = Left(LicenceDecodedFromTextKey, 1)
        'Remaining bytes is the Licence key
        LicenceKeyInformation = Right(LicenceDecodedFromTextKey, Len(LicenceDecodedFromTextKey) - 1)
        'Compare Keys are compared
        If LicenceKeyInfoLeft.Equals(Left(LicenceEncryption(LicenceKeyInformation & LicenceInfoLeftByte), 1), System.StringComparison.InvariantCulture) Then

          'Mark Decoded Licence information in Text
          LicenceDecoder = LicenceKeyInformation

        End If

      End If

    End If

  End Function


  Public Sub EstablishDefaultLicenceFile(ByVal DefaultFile As String)

    Dim BrarozoDefaultFileInfo As IO.FileInfo
    Dim BrarozoDefaultFileCreationTime As Date

    'Add Default Licence File

    If My.Computer.FileSystem.FileExists(DefaultFile) Then

      BrarozoDefaultFileInfo = My.Computer.FileSystem.GetFileInfo(DefaultFile)
      BrarozoDefaultFileCreationTime = BrarozoDefaultFileInfo.CreationTime

    Else
      'for Brarozo
      If LicenceParent = "modMain" Then

        If Not My.Computer.FileSystem.DirectoryExists(Form1.FilePath & "\Licence\") Then

          My.Computer.FileSystem.CreateDirectory(Form1.FilePath & "\Licence\")

        End If

        Dim BrarozoDefaultLicenceFileNumber As Integer = FreeFile()
        FileOpen(BrarozoDefaultLicenceFileNumber, DefaultFile, OpenMode.Output, OpenAccess.Default, OpenShare.Default)
        Print(BrarozoDefaultLicenceFileNumber, "")
        FileClose(BrarozoDefaultLicenceFileNumber)

      End If

    End If

  End Sub


  Public Function LicenceEncryption(ByVal Information As String) As String
    'Produce an MD5 digest string, a character per byte in the ANSI code page (Encoding.Default is
    'that code page on Windows but UTF-8 under Mono, which loses bytes).
    LicenceEncryption = Text.Encoding.GetEncoding(CultureInfo.CurrentCulture.TextInfo.ANSICodePage).GetString(MyMD5.DigestStrToByteArray(Information))
  End Function

  Public Function LicenceCiphering(ByVal Key As String, ByVal Information As String) As String

    Dim MD5KeyStr As String

    'Generate byte array from MD5 digest string, then convert to a string 
    MD5KeyStr = Text.Encoding.GetEncoding(CultureInfo.CurrentCulture.TextInfo.ANSICodePage).GetString(MyMD5.DigestStrToByteArray(Key))

    'Load Key String into RC4
    MyRC4.RC4InitialiseWithKeyString(MD5KeyStr)

    LicenceCiphering = MyRC4.RC4CipherString(Information)

  End Function

  Public Function LicenceEncoder(ByVal KeyStr As String, ByVal Information As String) As String

    Dim LicenceCiphered As String
    Dim LicenceEncodedInBytes As String
    Dim LicenceExtendedInformation As String
    Dim LicenceExtendedByteStr As String
    Dim LicenceInfoLeftByte As String
    Dim LicenceInfoRightByte As String

    LicenceEncoder = ""

    'Get Random Byte
    Randomize()
    LicenceExtendedByteStr = Chr(Int(255 * Rnd() + 1))

    LicenceExtendedInformation = Information

    'Build the Compare Byte
    LicenceInfoLeftByte = Left(LicenceEncryption(LicenceExtendedInformation & LicenceExtendedByteStr), 1)

    'Build the Licence Encoded Bytes
    'Add Compare Byte to the extended Licence Information
    'Add Random Byte to the Key

    LicenceCiphered = LicenceCiphering(KeyStr & LicenceExtendedByteStr, LicenceInfoLeftByte & LicenceExtendedInformation)

    'Add the Realbyte at the beginning
    LicenceEncodedInBytes = LicenceExtendedByteStr & LicenceCiphered

    'Get the bytes into text
    LicenceEncoder = LicenceBytesToText(LicenceEncodedInBytes)

  End Function


  Public Function LicenceBytesToHex(ByVal ByteStr As String) As String

    ' Get a string in the form of a string of hex bytes
    ' Note a byte only has bits
    ' A hex string is an ASCII string

    Dim HexStr As String
    Dim Analyse As Integer

    LicenceBytesToHex = ""

    For Analyse = 0 To Len(ByteStr) - 1

      HexStr = Hex(Asc(Mid(ByteStr, Analyse + 1, 1)))
      'Ensure Hex result is two ASCII characters
      If Len(HexStr) = 1 Then HexStr = "0" & HexStr
      LicenceBytesToHex = LicenceBytesToHex & HexStr

    Next Analyse

  End Function

  Public Function LicenceTextToBytes(ByVal TextStr As String) As String

    Const AllowedChr As String = "0123456789ABCDEFGHJKLMNPQRSTUVWXYZ"

    Dim FinalStr As String = ""
    Dim HoldHexStr As String = ""
    Dim ByteStr As String = ""
    Dim HexStr As String = ""
    Dim ShowA As String
    Dim Analyse As Integer

    Dim ShowA1() As Char
    ShowA1 = AllowedChr.ToCharArray()

    'From 0-9 & Capitals a-b but excluding vowels to be avoided : a,e,i,o,u AND also i,l,o
    'Convert each text character into : 0-9 & A-H
    For Analyse = 0 To Len(TextStr) - 1

      ByteStr = Mid(TextStr, Analyse + 1, 1)
      If (Analyse And 1) = 0 Then
        Select Case ByteStr
          Case "2"
            HoldHexStr = HoldHexStr & "0"
          Case "3"
            HoldHexStr = HoldHexStr & "1"
          Case "4"
            HoldHexStr = HoldHexStr & "2"
          Case "5"
            HoldHexStr = HoldHexStr & "3"
          Case "6"
            HoldHexStr = HoldHexStr & "4"
          Case "7"
            HoldHexStr = HoldHexStr & "5"
          Case "8"
            HoldHexStr = HoldHexStr & "6"
          Case "9"
            HoldHexStr = HoldHexStr & "7"
          Case "A"
            HoldHexStr = HoldHexStr & "8"
          Case "B"
            HoldHexStr = HoldHexStr & "9"
          Case "C"
            HoldHexStr = HoldHexStr & "A"
          Case "D"
            HoldHexStr = HoldHexStr & "B"
          Case "E"
            HoldHexStr = HoldHexStr & "C"
          Case "F"
            HoldHexStr = HoldHexStr & "D"
          Case "G"
            HoldHexStr = HoldHexStr & "E"
          Case "H"
            HoldHexStr = HoldHexStr & "F"
          Case Else
            LicenceTextToBytes = ""
            Exit Function
        End Select
      Else
        Select Case ByteStr
          Case "J"
            HoldHexStr = HoldHexStr & "0"
          Case "K"
            HoldHexStr = HoldHexStr & "1"
          Case "L"
            HoldHexStr = HoldHexStr & "2"
          Case "M"
            HoldHexStr = HoldHexStr & "3"
          Case "N"
            HoldHexStr = HoldHexStr & "4"
          Case "P"
            HoldHexStr = HoldHexStr & "5"
          Case "Q"
            HoldHexStr = HoldHexStr & "6"
          Case "R"
            HoldHexStr = HoldHexStr & "7"
          Case "S"
            HoldHexStr = HoldHexStr & "8"
          Case "T"
            HoldHexStr = HoldHexStr & "9"
          Case "U"
            HoldHexStr = HoldHexStr & "A"
          Case "V"
            HoldHexStr = HoldHexStr & "B"
          Case "W"
            HoldHexStr = HoldHexStr & "C"
          Case "X"
            HoldHexStr = HoldHexStr & "D"
          Case "Y"
            HoldHexStr = HoldHexStr & "E"
          Case "Z"
            HoldHexStr = HoldHexStr & "F"
          Case Else
            LicenceTextToBytes = ""
            Exit Function
        End Select
      End If
    Next Analyse

    'Convert hex text to bytes
    For Analyse = 0 To Len(HoldHexStr) - 1 Step 2
      HexStr = Chr(CInt("&H" & Mid(HoldHexStr, Analyse + 1, 1) & Mid(HoldHexStr, Analyse + 2, 1)))
      FinalStr = FinalStr & HexStr
    Next

    LicenceTextToBytes = FinalStr

    LicenceTextToBytes = EncodeString(LicenceTextToBytes)

    LicenceTextToBytes = LicenceTextToBytes

  End Function

  Public Function EncodeString(ByRef SourceData As String) As String
    'Look mom! I just encoded an array into a different codepage.

    Dim WindowsEncoder As Text.Encoding
    Dim StringBytes() As Byte
    Dim FinalEncodedString As String

    'Get current codepage
    WindowsEncoder = Text.Encoding.GetEncoding(CultureInfo.CurrentCulture.TextInfo.ANSICodePage)
    'Store the byte array as it's been encoded as the host codepage.
    StringBytes = WindowsEncoder.GetBytes(SourceData)
    'Encode that into codepage 1252 

    FinalEncodedString = Text.Encoding.GetEncoding(1252).GetString(StringBytes)

    EncodeString = FinalEncodedString

  End Function

  Public Function LicenceBytesToText(ByVal ByteStr As String) As String

    'Get an string in the form of text from a string of bytes

    Dim HexStr As String
    Dim LoadA As String = ""
    Dim ByteStr001 As String = ""
    Dim HexStr001 As String = ""
    Dim Analyse As Integer

    For Analyse = 0 To Len(ByteStr) - 1

      HexStr = Hex(Asc(Mid(ByteStr, Analyse + 1, 1)))
      'Ensure Hex result is two ASCII characters
      If Len(HexStr) = 1 Then HexStr = "0" & HexStr
      LoadA = LoadA & HexStr

    Next Analyse

    'From a , to a , that excludes vowels to be avoided : a,e,i,o,u AND also i,l
    'Convert each text character from hex to : 0-9, a-b, excluding capitals I & L
    'Convert each text character into : H-J & K-Z
    Analyse = 0
    For Analyse = 0 To Len(LoadA) - 1
      ByteStr001 = Mid$(LoadA, Analyse + 1, 1)
      If (Analyse And 1) = 0 Then
        Select Case ByteStr001
          Case "0"
            HexStr001 = HexStr001 & "2"
          Case "1"
            HexStr001 = HexStr001 & "3"
          Case "2"
            HexStr001 = HexStr001 & "4"
          Case "3"
            HexStr001 = HexStr001 & "5"
          Case "4"
            HexStr001 = HexStr001 & "6"
          Case "5"
            HexStr001 = HexStr001 & "7"
          Case "6"
            HexStr001 = HexStr001 & "8"
          Case "7"
            HexStr001 = HexStr001 & "9"
          Case "8"
            HexStr001 = HexStr001 & "A"
          Case "9"
            HexStr001 = HexStr001 & "B"
          Case "A"
            HexStr001 = HexStr001 & "C"
          Case "B"
            HexStr001 = HexStr001 & "D"
          Case "C"
            HexStr001 = HexStr001 & "E"
          Case "D"
            HexStr001 = HexStr001 & "F"
          Case "E"
            HexStr001 = HexStr001 & "G"
          Case "F"
            HexStr001 = HexStr001 & "H"
        End Select
      Else
        'Uses capital letters for a-b excluding all vowels K-Z
        Select Case ByteStr001
          Case "0"
            HexStr001 = HexStr001 & "J"
          Case "1"
            HexStr001 = HexStr001 & "K"
          Case "2"
            HexStr001 = HexStr001 & "L"
          Case "3"
            HexStr001 = HexStr001 & "M"
          Case "4"
            HexStr001 = HexStr001 & "N"
          Case "5"
            HexStr001 = HexStr001 & "P"
          Case "6"
            HexStr001 = HexStr001 & "Q"
          Case "7"
            HexStr001 = HexStr001 & "R"
          Case "8"
            HexStr001 = HexStr001 & "S"
          Case "9"
            HexStr001 = HexStr001 & "T"
          Case "A"
            HexStr001 = HexStr001 & "U"
          Case "B"
            HexStr001 = HexStr001 & "V"
          Case "C"
            HexStr001 = HexStr001 & "W"
          Case "D"
            HexStr001 = HexStr001 & "X"
          Case "E"
            HexStr001 = HexStr001 & "Y"
          Case "F"
            HexStr001 = HexStr001 & "Z"
        End Select
      End If
    Next Analyse

    LicenceBytesToText = HexStr001

  End Function

  ' ################################################################################################
  '  Time adjustment for Time Zone status
  ' ################################################################################################

  Public Function TimeZoneAdjustedDate(ByVal LocalDate As Date, ByVal ZoneAdjustment As ClsGeneral.enmZoneAdjustment) As Date

    Dim ZoneClock As TimeZone

    Dim ZoneUTC As Date
    Dim ZoneTimeAdjust As Date

    Dim SynchroDateLocal As Date
    Dim SynchroDateUTC As Date
    Dim LocalOffset As TimeSpan
    Dim UTCOffset As TimeSpan
    Dim ZoneTimeSpan As Long
    Dim ZoneTimeSpanUTC As Long

    Dim DaylightTime As DaylightTime
    Dim DaylightZoneTime As Boolean
    Dim LocalDateTimeOffset As DateTimeOffset
    Dim ZoneOffset As DateTimeOffset

    ZoneClock = TimeZone.CurrentTimeZone

    DaylightTime = ZoneClock.GetDaylightChanges(Date.Now.Year)
    DaylightZoneTime = ZoneClock.IsDaylightSavingTime(Today)

    SynchroDateUTC = ZoneClock.ToUniversalTime(Date.Now)

    'Pick up the time differences versus standard time for the Time Zones
    UTCOffset = ZoneClock.GetUtcOffset(Date.Now)                       'Target Date-Time UTC
    LocalOffset = ZoneClock.GetUtcOffset(LocalDate)                    ' Date-Time to Adjust

    ZoneTimeSpan = (LocalOffset.Hours * 60) + LocalOffset.Minutes ' Local Time Span from UTC

    ' Adjust file data date to arbitrary GMT
    ZoneUTC = DateAdd(DateInterval.Minute, -(ZoneTimeSpan), LocalDate)

    ZoneTimeSpanUTC = (UTCOffset.Hours * 60) + UTCOffset.Minutes    ' Current UTC

    Select Case ZoneAdjustment
      Case ClsGeneral.enmZoneAdjustment.STANDARD_TIME
        If DaylightZoneTime Then
          ZoneTimeSpanUTC = ZoneTimeSpanUTC - ((DaylightTime.Delta.Hours * 60) + DaylightTime.Delta.Minutes)
        End If
        'Adjust current UTC synchro time zone to the local time ZoneToSynchronise
        ZoneTimeAdjust = DateAdd(DateInterval.Minute, ZoneTimeSpanUTC, ZoneUTC)

      Case ClsGeneral.enmZoneAdjustment.DAYLIGHT_TIME
        If Not DaylightZoneTime Then
          ZoneTimeSpanUTC = ZoneTimeSpanUTC + (DaylightTime.Delta.Hours * 60) + DaylightTime.Delta.Minutes
        End If
        'Adjust current UTC synchro time zone to the local time ZoneToSynchronise
        ZoneTimeAdjust = DateAdd(DateInterval.Minute, ZoneTimeSpanUTC, ZoneUTC)
      Case Else

        ZoneTimeAdjust = DateAdd(DateInterval.Minute, ZoneTimeSpanUTC, ZoneUTC)

    End Select

    TimeZoneAdjustedDate = ZoneTimeAdjust

  End Function


  Public Sub GenerateProductID(ByRef LicenceInfo As ClsGeneral.udtLicenceInformation, ByVal Type As Short)

    Dim strLicenceInfo As String = ""
    Dim lngExpiryDateDiff As Integer
    Dim IntPathNumber As Integer
    Dim LicenceBytes(7) As Byte
    Dim ProductStr As String

    If Type = ProductIDType.InstalledDate Then
      strLicenceInfo = LicenceEncryption(LicenceInfo.Installed.ToString(DesiredCulture))
    ElseIf Type = ProductIDType.Dongle Then
      strLicenceInfo = LicenceEncryption(LicenceInfo.SerialNumber)
    End If

    If (LicenceInfo.Expiry > #2/3/2001#) Then
      'Expiry days
      lngExpiryDateDiff = DateDiff(DateInterval.Day, #2/3/2001#, LicenceInfo.Expiry)
    Else
      lngExpiryDateDiff = 0
    End If
    IntPathNumber = 0
    'Convert value : bytes which are Big-Endian
    'From Word value to becomes 4 bytes
    LicenceBytes(0) = Asc(Left(strLicenceInfo, 1))
    LicenceBytes(1) = Asc(Right(strLicenceInfo, 1))
    'Must use the math.round to convert & force back to integer( use of int displays round off bytes)
    LicenceBytes(2) = Math.Round((LicenceInfo.Devices And &HFF00L) / 256) 'Convert value High Order 
    LicenceBytes(3) = LicenceInfo.Devices And &HFFL 'Get Low Order value (masks off High Order bytes)
    LicenceBytes(4) = Math.Round((lngExpiryDateDiff And &HFF00L) / 256) 'Convert value High Order
    LicenceBytes(5) = lngExpiryDateDiff And &HFFL 'Get Low Order value (masks off High Order bytes)
    LicenceBytes(6) = Math.Round((IntPathNumber And &HFF00L) / 256) 'Convert value High Order
    LicenceBytes(7) = IntPathNumber And &HFFL 'Get Low Order value (masks off High Order bytes)

    'Byte Array contains 8 elements
    ProductStr = ""
    For Analyse As Integer = 0 To 7
      ProductStr &= ChrW(LicenceBytes(Analyse))
    Next

    LicenceInfo.Product = ProductStr

  End Sub

  Public Sub AnalyseLicence(ByRef LicenceInfo As ClsGeneral.udtLicenceInformation, ByVal ProgramSelection As String)

    'Analyse the Licence (in LicenceInfoRec)

    Dim strLicenceInfo As String

    ' START - To ensure Correct Date is seen, Check OS for ensuring Today is a warning

    Dim today As Date = DateAndTime.Today

    'Analyse the Key

    Dim ProductString As String
    Dim MD5KeyStr As String
    Dim LeftMD5KeyByte As String
    Dim LeftMD5KeyStr As String
    Dim AnsiByte(7) As Byte
    Dim IntLicenceDevices As Integer
    Dim IntLicenceExpire As Integer
    Dim IntPathNumber As Integer
    Dim LicenceExpiryDate As Date = Nothing
    Dim Analyse As Integer

    If LicenceInfo.EncodedKey <> "" Then

      If (LicenceInfo.Key <> "") And (Len(LicenceInfo.Key) >= 8) Then
        'Retrieve key bytes
        For Analyse = 0 To 7
          AnsiByte(Analyse) = Asc(Mid(LicenceInfo.Key, Analyse + 1, 1))
        Next Analyse
        'Key structure is 76543210
        '0 & 1 : Product Left Byte
        ProductString = ChrW(AnsiByte(0)) & ChrW(AnsiByte(1))
        '2 & 3 : Devices
        IntLicenceDevices = AnsiByte(2) * 256 + AnsiByte(3)
        '4 & 5 : Expiry in Days
        IntLicenceExpire = AnsiByte(4) * 256 + AnsiByte(5)
        '6 & 7 : Path Number
        IntPathNumber = AnsiByte(6) * 256 + AnsiByte(7)
        If IntPathNumber = 6 Then
          MD5KeyStr = LicenceEncryption(LicenceInfo.SerialNumber)
        Else
          MD5KeyStr = LicenceEncryption(LicenceInfo.Installed.ToString(DesiredCulture))
        End If
        LeftMD5KeyByte = Left(MD5KeyStr, 1) & Right(MD5KeyStr, 1)
        'Calculate the Expiry Date from BASE YEAR
        LicenceExpiryDate = DateAdd(DateInterval.Day, IntLicenceExpire, #2/3/2001#)

        If IntPathNumber = 0 Then

          ProgramSelection = "BrarozoIF"
          LicenceInfo.EncodedLicenceKey = LicenceInfo.EncodedKey
          LicenceInfo.Program = ProgramSelection

        End If

        'Invalid Key Access Frame test
        If Not LeftMD5KeyByte.Equals(ProductString, System.StringComparison.InvariantCulture) Or (((LicenceInfo.Installed = Nothing) And (LicenceInfo.SerialNumber = Nothing))) Then

          'Invalid result
          If ProgramSelection = "BrarozoIF" Then

            LicenceInfo.StatusMS = "LicenceInvalid"

          End If

        ElseIf IntLicenceExpire <= 0 Then

          'Invalid result
          If ProgramSelection = "BrarozoIF" Then

            LicenceInfo.StatusMS = "LicenceInvalid"

          End If

        Else

          ' Expiry overdue date recorded, Message for each session, until expiry of overdue period.
          ' MUST NOT be open for ever !

          ' NOTE that code must not be changed outside of this Tampering protected area unless access 
          '  Verification is maintained (including Licence Key test) 
          ' so that Tampering Protection is not by-passed. Otherwise Licencing Methodology fails. 

          ' Key expires
          If LicenceExpiryDate < today Then
            ' Key expired so check Brarozo overdue limit
            If DateDiff(DateInterval.Day, LicenceExpiryDate, today) <= 28 Then
              ' Overdue and within acceptable overdue limit, Message.

              If ProgramSelection = "BrarozoIF" Then

                LicenceInfo.StatusMS = "LicenceOverdue"
                LicenceInfo.Devices = IntLicenceDevices
                LicenceInfo.Expiry = LicenceExpiryDate

              End If

              LicenceInfo.Program = ProgramSelection
              LicenceTimer = 1
              Exit Sub

            Else

              If ProgramSelection = "BrarozoIF" Then

                LicenceInfo.StatusMS = "LicenceExpired"

              End If

            End If

          Else
            'not yet expired

            If ProgramSelection = "BrarozoIF" Then

              LicenceInfo.StatusMS = "LicenceValid"
              LicenceInfo.Devices = IntLicenceDevices
              LicenceInfo.Expiry = LicenceExpiryDate

            End If

            LicenceInfo.Program = ProgramSelection
            LicenceTimer = 1
            Exit Sub

          End If

        End If
      Else
        'Invalid result
        If ProgramSelection = "BrarozoIF" Then

          LicenceInfo.StatusMS = "LicenceInvalid"

        End If

      End If
    Else
      'Absent result
      If ProgramSelection = "BrarozoIF" Then

        LicenceInfo.StatusMS = "LicenceAbsent"

      End If

    End If

  End Sub

  Public Sub SaveNewLicenceKey(ByVal Path As String)

    Dim ExpiryDate As String = Nothing

    Form1.FilePath = Path

    If CurrentLicence.Key <> DesiredLicence.Key Then

    End If

    Select Case DesiredLicence.StatusMS

      Case "LicenceValid"


        CurrentLicence = DesiredLicence

        Form1.Registry.PutRegistry("BrarozoIf", "Properties", "ELK", CurrentLicence.EncodedLicenceKey)

        Form1.Registry.PutRegistry("BrarozoIf", "Properties", "EPI", CurrentLicence.EncodedProduct)


      Case "LicenceOverdue"

        CurrentLicence = DesiredLicence

        Form1.Registry.PutRegistry("BrarozoIf", "Properties", "ELK", CurrentLicence.EncodedLicenceKey)

        Form1.Registry.PutRegistry("BrarozoIf", "Properties", "EPI", CurrentLicence.EncodedProduct)

      Case "LicenceExpired"

      Case "LicenceInvalid"

      Case "LicenceAbsent"

    End Select

  End Sub

  Public Sub LicenceTimerExpiry()

    '  Records Greatest Known Date
    '      On very first launch, GKD will then become the launch date
    '        GKD will ensure that clock can't be put back.

    Const LOW_DATE_2008 As Double = 32700

    Dim UTCDate As Date
    Dim LicenceTimerOld As Boolean
    Dim LowLimit As Date = DateAndTime.DateAdd(DateInterval.Day, LOW_DATE_2008, #2/3/2001#)

    Dim EncodedGKD As String
    Dim DecodedGKD As String
    Dim ShowGKD As Date
    Dim GKDate As Date
    Dim OverdueDate As Long
    Dim StringText As String

    GKDate = Date.Today

    ' Get date into Licence from registry and compare with SystemDate

    EncodedGKD = GetRegistry("BrarozoIf", "Properties", "GKD", "")

    ' Registry entry will be a string else nothing

    If EncodedGKD <> "" Then

      ' There is a date stored retrieve it
      DecodedGKD = LicenceDecoder("mtest", EncodedGKD)

      If Date.TryParse(DecodedGKD, DesiredCulture, DateTimeStyles.None, ShowGKD) Then

        ' There is a date stored so retrieve it, it
        ' should be reasonable
        CurrentLicence.GKDate = ShowGKD

        ' However underwise the greatest known date is recorded
        If CurrentLicence.GKDate <= GKDate Then
          CurrentLicence.GKDate = GKDate
        Else
          GKDate = CurrentLicence.GKDate
        End If

      Else

        ' If nothing then record the day as the greatest known date
        CurrentLicence.GKDate = GKDate

      End If

    Else

      ' If nothing then record the day as the greatest known date
      CurrentLicence.GKDate = GKDate

    End If

    EncodedGKD = LicenceEncoder("mtest", CurrentLicence.GKDate.ToString(DesiredCulture))

    Form1.Registry.PutRegistry("BrarozoIf", "Properties", "GKD", EncodedGKD)

    ' End record Greatest Known Date

    General.ShutDown = False
    General.LimitedFeatures = False

    If CurrentLicence.Expiry <> LowLimit Then

      If (CurrentLicence.Expiry < GKDate) Or (CurrentLicence.Expiry = #1/1/1601#) Then

        If (CurrentLicence.Expiry < GKDate) And (CurrentLicence.Expiry <> #1/1/1601#) Then

          MsgBox("Brarozo: System Clock date may have been changed, Please check settings.")

        End If

        OverdueDate = DateDiff(DateInterval.Day, CurrentLicence.Expiry, GKDate)

        If OverdueDate > 28 Or (CurrentLicence.Expiry = #1/1/1601#) Then

          CurrentLicence.KeyLicence = "LicenceExpired"

          StringText = "Brarozo:  Licence needs to be Renewed."
          StringText = StringText & " Program will stop."

          General.ShutDown = True
          General.LimitedFeatures = True

          MsgBox(StringText)

        Else

          StringText = "Brarozo: Licence needs to be Renewed."
          CurrentLicence.KeyLicence = "LicenceOverdue"

          MsgBox(StringText & " Program will stop in " & 28 - OverdueDate & " days.")

        End If

      Else
        'Date Warning code - 15/90 days duration, rotating daily
        Dim DaysDuration As Long
        Dim DayOf15 As Boolean
        Dim DayOfMonth As Long

        DaysDuration = DateDiff(DateInterval.Day, GKDate, CurrentLicence.Expiry)
        'Test if Full month (15 days from month end) before alarms start
        If DaysDuration <= 15 Then
          DayOfMonth = DaysDuration
          Select Case DayOfMonth
            Case 0 To 4, 8, 15
              DayOf15 = True
            Case Else
              DayOf15 = False
          End Select
        Else
          If (DaysDuration = 22) Or (DaysDuration = 29) Then
            DayOf15 = True
          Else
            DayOf15 = False
          End If

        End If

        If DayOf15 Then
          MsgBox("Brarozo: Licence expires in " & DateDiff(DateInterval.Day, GKDate, CurrentLicence.Expiry) + 1 & " days")
        End If

      End If
    End If

    If General.ShutDown Then

      Dim Tempref As Form1

      Tempref = Application.OpenForms.OfType(Of Form1)().LastOrDefault(Function(f) Not f.IsDisposed)

      Tempref.Close()
      Tempref.Dispose()

      System.Windows.Forms.Application.Exit()

    End If

  End Sub

End Class
