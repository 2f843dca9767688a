''' <summary>
''' "Update data in PEP": UpdateRunner in PepFolder mode, built as ModMain builds it
''' </summary>
Public Class UpdateToPepTests
    Implements IDisposable

    ''' <summary>
    ''' The registry values are saved here and restored in Dispose; the temp folder is removed there
    ''' too.
    ''' </summary>
    Private ReadOnly m_o_folders As New TestFolders()

    <Fact>
    Public Sub UpdateDeploysThePackageIntoPep()
        Dim l_s_indobj As String = m_o_folders.WritePackage()
        Dim l_s_pep As String = m_o_folders.InstallPep()
        Dim l_s_data As String = Path.Combine(l_s_pep, "Data")
        ' Installed CDL files: one newer than the package's, one older
        TestFolders.WriteCdl(Path.Combine(l_s_data, "CDLREF.INI"), "070")
        TestFolders.WriteCdl(Path.Combine(l_s_data, "CDLCMP.INI"), "001")
        ' An LDDC04.fail file in Data must be gone after the update to this 5.3 installation.
        File.WriteAllText(Path.Combine(l_s_data, "LDDC04.fail"), "")
        ' PepAppInfo is reloaded after changing the installed files, so that the runner sees them.
        PepAppInfo.Reload()

        Dim l_o_runner As New UpdateRunner(l_s_indobj)
        Assert.True(l_o_runner.IsValid)
        Assert.True(l_o_runner.Update())

        ' Company database: backup, copy, version file
        Dim l_s_databases As String = Path.Combine(l_s_data, "Databases")
        ' The backup holds what Company.mdb contained before. The package's Company_069.mdb is
        ' then copied under the installed name Company.mdb.
        Assert.Equal("PEP company database stand-in", File.ReadAllText(Path.Combine(l_s_databases, "Company.mdb.BAK")))
        Assert.Equal("package company database", File.ReadAllText(Path.Combine(l_s_databases, "Company.mdb")))
        Assert.True(File.Exists(Path.Combine(l_s_databases, "Company_069.VER")))
        ' The major version, 69, matches the 069 in the package database's name.
        Assert.Equal(69, l_o_runner.PepInfo.ResCompanyMdb.ResVersion.Major)
        ' EXTOBJ files under their short names; a CDL file replaced only by a newer one
        Assert.True(File.Exists(Path.Combine(l_s_data, "A3202141.PDF")))
        ' CDLREF keeps 070 because 069 is not newer, while CDLCMP goes from 001 to 069.
        Assert.Equal("070", File.ReadAllLines(Path.Combine(l_s_data, "CDLREF.INI"))(1))
        Assert.Equal("069", File.ReadAllLines(Path.Combine(l_s_data, "CDLCMP.INI"))(1))
        ' LIM and XML archives of PEP's version only, files without database removed
        Assert.True(File.Exists(Path.Combine(l_s_data, "A3202141.LIM")))
        Assert.True(File.Exists(Path.Combine(l_s_data, "A3202141.XML")))
        ' ZZZZZZZZ has no database. A3202142.LIM is only in LIM_5_4.zip, which is not this PEP's
        ' version.
        Assert.False(File.Exists(Path.Combine(l_s_data, "ZZZZZZZZ.LIM")))
        Assert.False(File.Exists(Path.Combine(l_s_data, "A3202142.LIM")))
        ' Status files
        Dim l_s_status As String = Path.Combine(l_s_pep, "PEP_SDK", "perf data status")
        Assert.True(File.Exists(Path.Combine(l_s_status, "A3202141.TXT")))
        Assert.False(File.Exists(Path.Combine(l_s_status, "ZZZZZZZZ.TXT")))
        ' Newer NSC.XML, add-ons and the subfolder copies
        For Each l_s_addOns As String In {"LSP", "HSP"}
            Dim l_s_nsc As String = Path.Combine(l_s_pep, "ADD_ONS", l_s_addOns, "NSC.XML")
            ' The package NSC, version 042, is newer than the installed one, so it replaces it.
            Assert.Contains("NSC_APD2PEP_VERSION: 042", File.ReadAllText(l_s_nsc))
            Assert.True(File.Exists(Path.Combine(l_s_pep, "ADD_ONS", l_s_addOns, "NSC_EXPORT", "NSC.XML")))
        Next
        Assert.True(File.Exists(Path.Combine(l_s_pep, "ADD_ONS", "HSP", "TOOL.TXT")))
        ' LDD files of PEP 5.3
        Assert.False(File.Exists(Path.Combine(l_s_data, "LDDC04.fail")))
    End Sub

    <Fact>
    Public Sub UpdateKeepsWhatIsNotOlder()
        Dim l_s_indobj As String = m_o_folders.WritePackage()
        Dim l_s_pep As String = m_o_folders.InstallPep()
        Dim l_s_nsc As String = Path.Combine(l_s_pep, "ADD_ONS", "LSP", "NSC.XML")
        Dim l_s_database As String = Path.Combine(l_s_pep, "Data", "Databases", "Company.mdb")
        ' The installed NSC (050) is newer than the package's 042 and must survive.
        TestFolders.WriteNsc(l_s_nsc, "050")
        ' A version file naming 69 marks the installed database as already at the package version,
        ' so it is neither replaced nor backed up.
        File.WriteAllText(Path.Combine(l_s_pep, "Data", "Databases", "Company_069.VER"), "69")
        PepAppInfo.Reload()

        Assert.True(New UpdateRunner(l_s_indobj).Update())

        Assert.Contains("NSC_APD2PEP_VERSION: 050", File.ReadAllText(l_s_nsc))
        Assert.Equal("PEP company database stand-in", File.ReadAllText(l_s_database))
        Assert.False(File.Exists(l_s_database & ".BAK"))
    End Sub

    <Fact>
    Public Sub RegisteredDatabaseNamedWithItsVersionIsNotReplacedByAnOlderOne()
        Dim l_s_indobj As String = m_o_folders.WritePackage()
        Dim l_s_pep As String = m_o_folders.InstallPep()
        Dim l_s_database As String = Path.Combine(l_s_pep, "Data", "Databases", "Company_070.mdb")
        File.WriteAllText(l_s_database, "installed company database 070")
        ' DBQ now points at Company_070.mdb. Its version, 070 from the name, is above the
        ' package's 069.
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\ODBC\ODBC.INI\PEP_Aircraft", "DBQ", l_s_database)
        PepAppInfo.Reload()

        Assert.True(New UpdateRunner(l_s_indobj).Update())

        Assert.Equal("installed company database 070", File.ReadAllText(l_s_database))
        Assert.False(File.Exists(l_s_database & ".BAK"))
    End Sub

    <Fact>
    Public Sub PepWithoutRegisteredVersionIsDetectedByItsFileVersion()
        Dim l_s_indobj As String = m_o_folders.WritePackage()
        m_o_folders.InstallPep()
        ' This removes the registered Version value. TestFolders.Dispose later restores it, or
        ' deletes it if it was absent before the test.
        Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Airbus\PEP for Windows", True).DeleteValue("Version")
        PepAppInfo.Reload()

        Dim l_o_runner As New UpdateRunner(l_s_indobj)
        Assert.True(l_o_runner.IsValid)
        Assert.True(l_o_runner.Update())
        ' The runner is still valid and updates even though RegVersion is Nothing.
        Assert.Null(l_o_runner.PepInfo.RegVersion)
    End Sub

    <Fact>
    Public Sub UpdateNeedsPepAndAValidPackage()
        Dim l_s_indobj As String = m_o_folders.WritePackage()
        Dim l_s_pep As String = m_o_folders.InstallPep()
        Dim l_s_data As String = Path.Combine(l_s_pep, "Data")

        ' PEP not detected
        m_o_folders.Unregister()
        ' The runner is built after Unregister, so it finds no PepInfo.
        Dim l_o_runner As New UpdateRunner(l_s_indobj)
        Assert.Null(l_o_runner.PepInfo)
        Assert.False(l_o_runner.IsValid)
        Assert.False(l_o_runner.Update())
        ' Data still holds only the Databases folder that InstallPep laid, so nothing was
        ' deployed.
        Assert.Equal({"Databases"}, Directory.GetFileSystemEntries(l_s_data).Select(Function(f) Path.GetFileName(f)))

        ' Invalid package
        m_o_folders.InstallPep()
        ' Without Status.zip the package no longer counts as valid.
        File.Delete(Path.Combine(l_s_indobj, "Status.zip"))
        l_o_runner = New UpdateRunner(l_s_indobj)
        Assert.False(l_o_runner.IsValid)
        Assert.False(l_o_runner.Update())
        Assert.Equal({"Databases"}, Directory.GetFileSystemEntries(l_s_data).Select(Function(f) Path.GetFileName(f)))
    End Sub

    <Fact>
    Public Sub PackageThatSkipsNscLeavesPepNscAlone()
        ' This writes SkipNSCCDL="true" in Package.xml and leaves NSC.xml out of EXTOBJ.
        Dim l_s_indobj As String = m_o_folders.WritePackage(p_b_skipNscCdl:=True)
        Dim l_s_pep As String = m_o_folders.InstallPep()

        Assert.True(New UpdateRunner(l_s_indobj).Update())

        ' The installed NSC (001) is untouched and HSP receives none, yet the other add-on files
        ' are still deployed.
        Assert.Contains("NSC_APD2PEP_VERSION: 001", File.ReadAllText(Path.Combine(l_s_pep, "ADD_ONS", "LSP", "NSC.XML")))
        Assert.False(File.Exists(Path.Combine(l_s_pep, "ADD_ONS", "HSP", "NSC.XML")))
        Assert.True(File.Exists(Path.Combine(l_s_pep, "ADD_ONS", "HSP", "TOOL.TXT")))
    End Sub

    ''' <summary>
    ''' This restores the saved registry values and deletes the temporary root after each test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_o_folders.Dispose()
    End Sub
End Class
