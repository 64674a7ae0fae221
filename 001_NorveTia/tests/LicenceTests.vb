''' <summary>
''' The licence gate: Form1.Initalize over ClsLicencing and ClsRegistry.
''' </summary>
Public Class LicenceTests
    ''' <summary>
    ''' A Form1 whose licence data folder holds no registry yet, as on a first run.
    ''' </summary>
    Friend Shared Function FirstRun() As Form1
        Dim form As Form1 = Dialogs.Form1BehindGate(New AT)
        Dim data As String = form.GetProgramDataPath()
        If IO.Directory.Exists(data & "/Registry") Then IO.Directory.Delete(data & "/Registry", True)
        If IO.Directory.Exists(data & "/Licence") Then IO.Directory.Delete(data & "/Licence", True)
        GetType(Form1).GetMethod("CheckAndMakeFolders", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, Nothing)
        Return form
    End Function

    <Fact>
    Public Sub DecliningTheEulaDisposesTheWindowAndTheNextOneReadsItsOwnLicence()
        FirstRun().Dispose()
        Dim declined As New Form1(New AT)
        Assert.Equal({"EULA"}, Dialogs.Answering(Sub() declined.Show()))
        Assert.True(declined.IsDisposed)

        ' A tray click makes a new Form1 in the same process; the licence entry reads that one.
        Dim accepted As New Form1(New AT)
        Assert.Equal({"EULA", "Licence entry"}, Dialogs.Answering(Sub() accepted.Show(), acceptEula:=True))
        Assert.Equal("Absent", Dialogs.LicenceStatus)
    End Sub

    <Fact>
    Public Sub WithoutKeyTheLicenceIsAbsentAndEntryIsAsked()
        Dim form As Form1 = FirstRun()
        Assert.Equal({"EULA", "Licence entry"}, Dialogs.Answering(Sub() form.Initalize(), acceptEula:=True))
        Assert.Equal(ClsGeneral.LICENCE_ABSENT, form.Licencing.CurrentLicence.StatusMS)
        Assert.True(form.IsDisposed)

        ' The agreement is remembered: the next start asks for the licence only.
        Dim again As Form1 = Dialogs.Form1BehindGate(New AT)
        Assert.Equal({"Licence entry"}, Dialogs.Answering(Sub() again.Initalize()))
    End Sub

    <Fact>
    Public Sub EncoderAndDecoderAgree()
        Dim licencing As New ClsLicencing
        Dim encoded As String = licencing.LicenceEncoder("key", "16/12/2026 Licence agreed confirmed")
        Assert.Matches("^([2-9A-H][J-NP-Z])+$", encoded)
        Assert.Equal("16/12/2026 Licence agreed confirmed", licencing.LicenceDecoder("key", encoded))
        Assert.Equal("", licencing.LicenceDecoder("other key", encoded))
    End Sub

    <Fact>
    Public Sub RegistryValuesSurviveANewInstance()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder & "/Registry")
        Dim first As New ClsRegistry
        first.RegistryInitialise(folder)
        first.PutRegistry("BrarozoIf", "Properties", "GKD", "one")
        first.PutRegistry("BrarozoIf", "Properties", "ELK", "two")
        first.PutRegistry("BrarozoIf", "Properties", "GKD", "three")

        Dim second As New ClsRegistry
        second.RegistryInitialise(folder)
        Assert.Equal(2, ClsGeneral.RegistryTotalNumber)
        Assert.Equal("three", second.GetRegistry("BrarozoIf", "Properties", "GKD", ""))
        Assert.Equal("two", second.GetRegistry("BrarozoIf", "Properties", "ELK", ""))
        Assert.Equal("none", second.GetRegistry("BrarozoIf", "Properties", "LAC", "none"))
    End Sub
End Class

''' <summary>
''' Runs last (see TestOrder): the program's shutdown calls Application.Exit, after which no dialog
''' opens in this process.
''' </summary>
Public Class LicenceExpiryTests
    <Fact>
    Public Sub KeyThatDoesNotDecodeIsRefusedAndExpiryStopsTheProgram()
        Dim form As Form1 = LicenceTests.FirstRun()
        Dialogs.Answering(Sub() form.Initalize(), acceptEula:=True)
        Dim running As Form1 = Dialogs.Form1BehindGate(New AT)
        running.Licencing.CurrentLicence = form.Licencing.CurrentLicence
        running.Licencing.cmdEnterLicenceKeyClick("2J3K-4L5M-6N7P-8Q9R-ASBT", "licenceuser")
        ' A key that does not decode leaves the status as it was, so no licence is saved.
        Assert.Equal(ClsGeneral.LICENCE_ABSENT, running.Licencing.CurrentLicence.StatusMS)

        Dim messages As List(Of String) = Dialogs.Answering(Sub() running.Licencing.LicenceTimerExpiry())
        Assert.Contains(messages, Function(m) m.Contains("Program will stop."))
        Assert.True(running.IsDisposed)
    End Sub
End Class
