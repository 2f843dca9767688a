''' <summary>
''' The package the program runs from
''' </summary>
Public Class ApdPackageTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance owns its own TestFolders, which Dispose releases at the end of the test.
    ''' </summary>
    Private ReadOnly m_o_folders As New TestFolders()

    <Fact>
    Public Sub PackageIsValidOnlyWithItsCompanyDatabase()
        Dim l_s_indobj As String = m_o_folders.WritePackage()
        ' WritePackage returns the INDOBJ folder, and the package root is its parent: Package.xml
        ' and EXTOBJ are read from there, while the company database and Status.zip sit in INDOBJ.
        Dim l_s_root As String = Directory.GetParent(l_s_indobj).FullName

        Dim l_o_package As ApdPackage = ApdPackage.CreateFromFolder(l_s_root)
        Assert.True(l_o_package.IsValid)
        Assert.Equal("A320 APD 069", l_o_package.ResXmlRoot.PackageName)
        ' The expected version 69.0 is read from the "069" in the database file name
        ' Company_069.mdb.
        Assert.Equal(New Version(69, 0), l_o_package.ResCompanyFile.ResVersion)

        ' Removing only the company database must be enough to make the package invalid.
        File.Delete(Path.Combine(l_s_indobj, "Company_069.mdb"))
        Assert.False(ApdPackage.CreateFromFolder(l_s_root).IsValid)
    End Sub

    <Fact>
    Public Sub PackageNeedsItsDescriptionStatusAndNscFiles()
        Dim l_s_indobj As String = m_o_folders.WritePackage()
        Dim l_s_root As String = Directory.GetParent(l_s_indobj).FullName
        Dim l_s_description As String = Path.Combine(l_s_root, "Package.xml")

        ' The NSC file is required unless the description says to skip it
        Dim l_s_nsc As String = Path.Combine(l_s_root, "EXTOBJ", TestFolders.EXTOBJ_PREFIX & "NSC.xml")
        ' With the written description, the missing NSC file makes the package invalid. Setting
        ' SkipNSCCDL="true" makes it valid again without that file.
        File.Delete(l_s_nsc)
        Assert.False(ApdPackage.CreateFromFolder(l_s_root).IsValid)
        File.WriteAllText(l_s_description, "<Package Name=""A320 APD 069"" SkipNSCCDL=""true"" />")
        Dim l_o_package As ApdPackage = ApdPackage.CreateFromFolder(l_s_root)
        Assert.True(l_o_package.IsValid)
        Assert.True(l_o_package.SkipNSCCDL)

        ' A description without a package name, or one that can't be read
        File.WriteAllText(l_s_description, "<Package SkipNSCCDL=""true"" />")
        ' ApdXmlRootFile.Validate requires a non-empty PackageName, so a description without Name
        ' fails.
        Assert.False(ApdPackage.CreateFromFolder(l_s_root).IsValid)
        ' Malformed XML raises an XmlException, which OnParseFileName catches and logs, leaving
        ' PackageName empty, so validation fails again.
        File.WriteAllText(l_s_description, "<Package")
        Assert.False(ApdPackage.CreateFromFolder(l_s_root).IsValid)
        ' A valid description is restored so that the last check fails on the missing status
        ' archive alone.
        File.WriteAllText(l_s_description, "<Package Name=""A320 APD 069"" SkipNSCCDL=""true"" />")

        File.Delete(Path.Combine(l_s_indobj, "Status.zip"))
        Assert.False(ApdPackage.CreateFromFolder(l_s_root).IsValid)
    End Sub

    <Fact>
    Public Sub LatestVersionFileIsFoundUnderAnyPrefix()
        Dim l_s_folder As String = Directory.CreateDirectory(Path.Combine(m_o_folders.Root, "Versions")).FullName
        File.WriteAllText(Path.Combine(l_s_folder, "Custom_012.VER"), "")
        File.WriteAllText(Path.Combine(l_s_folder, "Custom_015.VER"), "")

        ' Both files carry the "Custom" prefix and are empty, so the version comes from the name:
        ' 15 beats 12.
        Assert.Equal(New Version(15, 0), ApdVersionFile.FindLatest(l_s_folder, "Custom").ResVersion)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_o_folders.Dispose()
    End Sub
End Class
