''' <summary>
''' Application values kept as ClsGeneral.udtRegistryInformation records in
''' &lt;path&gt;\Registry\BrarozoIfCurrentRegistry.dat, held in ClsGeneral.CurrentRegistry from index 1.
''' </summary>
Public Class ClsRegistry
    ''' <summary>
    ''' Full path of the data file, set by RegistryInitialise; PutRegistry deletes and rewrites this
    ''' path, so RegistryInitialise must run first on each instance.
    ''' </summary>
    Private RegistryFile As String

    ''' <summary>
    ''' Fills ClsGeneral.CurrentRegistry from index 1, one record per FileGet, after resetting the
    ''' shared count to 0; a missing file therefore leaves an empty registry rather than entries
    ''' from an earlier load.
    ''' </summary>
    Public Sub RegistryInitialise(ByVal Path As String)
        RegistryFile = Path & ClsGeneral.CurrentRegistryFileName
        ClsGeneral.RegistryTotalNumber = 0
        If Not IO.File.Exists(RegistryFile) Then Exit Sub

        Dim FileNumber As Integer = FreeFile()
        FileOpen(FileNumber, RegistryFile, OpenMode.Binary)
        ' Stops at end of file or at REGISTRY_MAX_NUM entries, whichever comes first, so a longer
        ' file is only partly loaded.
        Do While Not EOF(FileNumber) And ClsGeneral.RegistryTotalNumber < ClsGeneral.REGISTRY_MAX_NUM
            Dim Entry As New ClsGeneral.udtRegistryInformation
            FileGet(FileNumber, Entry)
            ClsGeneral.RegistryTotalNumber += 1
            ClsGeneral.CurrentRegistry(ClsGeneral.RegistryTotalNumber) = Entry
        Loop
        FileClose(FileNumber)
    End Sub

    ''' <summary>
    ''' FindEntry returns 0 for no match, and index 0 never holds an entry, so 0 selects
    ''' DefaultValue.
    ''' </summary>
    Public Function GetRegistry(ByVal AppsName As Object, ByVal Sector As Object, ByVal Key As Object, ByVal DefaultValue As Object) As Object
        Dim Idx As Integer = FindEntry(AppsName, Sector, Key)
        If Idx = 0 Then Return DefaultValue
        Return ClsGeneral.CurrentRegistry(Idx).RegValue
    End Function

    ''' <summary>
    ''' Updates the matching entry or appends one at RegistryTotalNumber + 1; when the table is full
    ''' a new key is dropped and the file is left as it was.
    ''' </summary>
    Public Sub PutRegistry(ByVal AppsName As Object, ByVal Sector As Object, ByVal Key As Object, ByVal Value As Object)
        Dim Idx As Integer = FindEntry(AppsName, Sector, Key)
        If Idx = 0 Then
            If ClsGeneral.RegistryTotalNumber >= ClsGeneral.REGISTRY_MAX_NUM Then Exit Sub
            ClsGeneral.RegistryTotalNumber += 1
            Idx = ClsGeneral.RegistryTotalNumber
            ClsGeneral.CurrentRegistry(Idx).RegAppsName = AppsName
            ClsGeneral.CurrentRegistry(Idx).RegSector = Sector
            ClsGeneral.CurrentRegistry(Idx).RegKey = Key
        End If
        ClsGeneral.CurrentRegistry(Idx).RegValue = Value

        ' Binary mode writes over the old bytes without truncating, so the file is written afresh.
        IO.File.Delete(RegistryFile)
        Dim FileNumber As Integer = FreeFile()
        FileOpen(FileNumber, RegistryFile, OpenMode.Binary)
        ' Records are written in index order, so the next RegistryInitialise reads each back at
        ' the same index.
        For n As Integer = 1 To ClsGeneral.RegistryTotalNumber
            FilePut(FileNumber, ClsGeneral.CurrentRegistry(n))
        Next
        FileClose(FileNumber)
    End Sub

    ''' <summary>
    ''' Index of the entry with these names, 0 when there is none.
    ''' </summary>
    Private Function FindEntry(ByVal AppsName As Object, ByVal Sector As Object, ByVal Key As Object) As Integer
        For n As Integer = 1 To ClsGeneral.RegistryTotalNumber
            With ClsGeneral.CurrentRegistry(n)
                ' Appending "" turns Nothing into an empty string before comparing; e.g. putting
                ' GKD a second time matches index 1, replaces its value and leaves the count at 2.
                If .RegAppsName & "" = AppsName & "" AndAlso .RegSector & "" = Sector & "" AndAlso .RegKey & "" = Key & "" Then Return n
            End With
        Next
        Return 0
    End Function
End Class
