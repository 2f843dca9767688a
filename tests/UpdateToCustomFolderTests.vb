''' <summary>
''' "Update data to custom folder": UpdateRunner in CustomFolder mode, set as FrmMain sets it
''' </summary>
Public Class UpdateToCustomFolderTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets a fresh temporary
    ''' root with no PEP registered, and Dispose gives back the registry values afterwards.
    ''' </summary>
    Private ReadOnly m_o_folders As New TestFolders()

    <Fact>
    Public Sub UpdateDeploysThePackageIntoTheFolder()
        Dim l_s_indobj As String = m_o_folders.WritePackage()
        ' The destination is created before Update runs, because
        ' MissingDestinationCancelsTheUpdate shows that Update returns False when the folder is
        ' absent.
        Dim l_s_destination As String = Directory.CreateDirectory(Path.Combine(m_o_folders.Root, "Custom")).FullName

        Dim l_o_runner As New UpdateRunner(l_s_indobj)
        l_o_runner.DestinationFolder = l_s_destination
        l_o_runner.CustomPackageName = String.Empty
        Assert.True(l_o_runner.Update())

        Dim l_s_data As String = Path.Combine(l_s_destination, "Data")
        Assert.Equal("package company database", File.ReadAllText(Path.Combine(l_s_data, "Databases", "Company_069.mdb")))
        ' The version file takes the package database's base name, so Company_069.mdb gives
        ' Company_069.VER.
        Assert.True(File.Exists(Path.Combine(l_s_data, "Databases", "Company_069.VER")))
        ' EXTOBJ files arrive without the 23-character EXTOBJ_PREFIX, so
        ' A320APD069PACKAGE00001_CDLREF.INI lands as CDLREF.INI.
        For Each l_s_file As String In {"A3202141.PDF", "CDLREF.INI", "CDLCMP.INI"}
            Assert.True(File.Exists(Path.Combine(l_s_data, l_s_file)), l_s_file)
        Next
        ' The NSC file does not stay in Data; it goes to both add-on folders, as checked below.
        Assert.False(File.Exists(Path.Combine(l_s_data, "NSC.xml")))
        ' Each archive in its own folder, files without database removed
        For Each l_s_folder As String In {"LIM_5_3", "LIM_5_4"}
            ' With no PEP to choose a version, both the 5.3 and 5.4 archives are extracted.
            ' ZZZZZZZZ.LIM and A3202142.LIM are dropped because only A3202141 has a database
            ' (A3202141.PDF).
            Assert.Equal({"A3202141.LIM"}, Directory.GetFiles(Path.Combine(l_s_data, l_s_folder)).Select(Function(f) Path.GetFileName(f)))
        Next
        For Each l_s_folder As String In {"XML_5_3", "XML_5_4"}
            Assert.Equal({"A3202141.XML"}, Directory.GetFiles(Path.Combine(l_s_data, l_s_folder)).Select(Function(f) Path.GetFileName(f)))
        Next
        ' Status.zip held A3202141.TXT and ZZZZZZZZ.TXT; only the file with a database is kept.
        Assert.Equal({"A3202141.TXT"}, Directory.GetFiles(Path.Combine(l_s_destination, "PEP_SDK", "perf data status")).Select(Function(f) Path.GetFileName(f)))
        For Each l_s_addOns As String In {"LSP", "HSP"}
            Assert.Contains("NSC_APD2PEP_VERSION: 042", File.ReadAllText(Path.Combine(l_s_destination, "ADD_ONS", l_s_addOns, "NSC.XML")))
            Assert.True(File.Exists(Path.Combine(l_s_destination, "ADD_ONS", l_s_addOns, "NSC_EXPORT", "NSC.XML")))
        Next
        Assert.True(File.Exists(Path.Combine(l_s_destination, "ADD_ONS", "HSP", "TOOL.TXT")))
    End Sub

    <Fact>
    Public Sub MissingDestinationCancelsTheUpdate()
        Dim l_s_indobj As String = m_o_folders.WritePackage()
        Dim l_s_destination As String = Path.Combine(m_o_folders.Root, "Custom")

        Dim l_o_runner As New UpdateRunner(l_s_indobj)
        l_o_runner.DestinationFolder = l_s_destination
        ' The folder must not be created either, as the next assertion checks.
        Assert.False(l_o_runner.Update())
        Assert.False(Directory.Exists(l_s_destination))
    End Sub

    ''' <summary>
    ''' This runs after each test and leaves the registry and temp folder as they were.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_o_folders.Dispose()
    End Sub
End Class
