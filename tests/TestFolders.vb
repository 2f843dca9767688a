Imports System.IO.Compression
Imports Microsoft.Win32

' The tests share the registry, PEP detection and the log configuration: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Writes APD packages and PEP installations in a temporary folder. Dispose removes the folder and
''' gives back the registry values that a PEP installation changed.
''' </summary>
Public Class TestFolders
    Implements IDisposable

    ''' <summary>
    ''' File name prefix of the EXTOBJ files, dropped when they are deployed (23 characters)
    ''' </summary>
    Public Const EXTOBJ_PREFIX As String = "A320APD069PACKAGE00001_"

    Private Shared ReadOnly s_as_pepRegistryValues(,) As String = {
        {"HKEY_CURRENT_USER\SOFTWARE\Airbus\PEP for Windows\General", "Application directory"},
        {"HKEY_LOCAL_MACHINE\SOFTWARE\Airbus\PEP for Windows\General", "Application directory"},
        {"HKEY_CURRENT_USER\SOFTWARE\Airbus\PEP for Windows\Directories", "Aircraft Files"},
        {"HKEY_LOCAL_MACHINE\SOFTWARE\Airbus\PEP for Windows", "Version"},
        {"HKEY_CURRENT_USER\SOFTWARE\ODBC\ODBC.INI\PEP_Aircraft", "DBQ"}}

    Private ReadOnly m_ao_savedValues(s_as_pepRegistryValues.GetLength(0) - 1) As Object

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "APD2PEP_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        For i As Integer = 0 To m_ao_savedValues.Length - 1
            m_ao_savedValues(i) = OpenKey(i).GetValue(s_as_pepRegistryValues(i, 1))
        Next
        ' Nothing registered: each test lays the PEP it needs
        Unregister()
    End Sub

    ''' <summary>
    ''' Write a package for PEP 5.3 with every resource; returns its INDOBJ folder
    ''' </summary>
    ''' <remarks>
    ''' Database A3202141 (EXTOBJ A3202141.PDF) has LIM, XML and TXT files; ZZZZZZZZ and A3202142
    ''' have no database. LIM_5_4.zip and XML_5_4.zip are for another PEP version.
    ''' </remarks>
    Public Function WritePackage(Optional ByVal p_b_skipNscCdl As Boolean = False) As String
        Dim l_s_root As String = Path.Combine(Root, "Package")
        Dim l_s_indobj As String = Path.Combine(l_s_root, "INDOBJ")
        Dim l_s_extobj As String = Path.Combine(l_s_root, "EXTOBJ")
        Directory.CreateDirectory(l_s_indobj)
        Directory.CreateDirectory(l_s_extobj)

        File.WriteAllText(Path.Combine(l_s_root, "Package.xml"), String.Format("<Package Name=""A320 APD 069"" SkipNSCCDL=""{0}"" />", p_b_skipNscCdl.ToString().ToLower()))
        File.WriteAllText(Path.Combine(l_s_indobj, "Company_069.mdb"), "package company database")
        WriteZip(Path.Combine(l_s_indobj, "Status.zip"), "A3202141.TXT", "ZZZZZZZZ.TXT")
        WriteZip(Path.Combine(l_s_indobj, "LIM_5_3.zip"), "A3202141.LIM", "ZZZZZZZZ.LIM")
        WriteZip(Path.Combine(l_s_indobj, "XML_5_3.zip"), "A3202141.XML")
        WriteZip(Path.Combine(l_s_indobj, "LIM_5_4.zip"), "A3202141.LIM", "A3202142.LIM")
        WriteZip(Path.Combine(l_s_indobj, "XML_5_4.zip"), "A3202141.XML")
        WriteZip(Path.Combine(l_s_indobj, "Add_ons.zip"), "TOOL.TXT")
        If Not p_b_skipNscCdl Then WriteNsc(Path.Combine(l_s_extobj, EXTOBJ_PREFIX & "NSC.xml"), "042")
        WriteCdl(Path.Combine(l_s_extobj, EXTOBJ_PREFIX & "CDLREF.INI"), "069")
        WriteCdl(Path.Combine(l_s_extobj, EXTOBJ_PREFIX & "CDLCMP.INI"), "069")
        File.WriteAllText(Path.Combine(l_s_extobj, "A3202141.PDF"), "database")
        Return l_s_indobj
    End Function

    ''' <summary>
    ''' Lay and register a PEP 5.3 installation with the stand-in; returns its folder
    ''' </summary>
    Public Function InstallPep() As String
        Dim l_s_folder As String = Path.Combine(Root, "PEP")
        Pep.PepStandIn.Install(l_s_folder)
        PepAppInfo.Reload()
        Return l_s_folder
    End Function

    ''' <summary>
    ''' Remove the registered PEP application directory, so that no PEP is detected
    ''' </summary>
    Public Sub Unregister()
        OpenKey(0).SetValue(s_as_pepRegistryValues(0, 1), "")
        OpenKey(1).SetValue(s_as_pepRegistryValues(1, 1), "")
        PepAppInfo.Reload()
    End Sub

    Public Shared Sub WriteNsc(ByVal p_s_file As String, ByVal p_s_version As String)
        File.WriteAllLines(p_s_file, {"<?xml version=""1.0""?>", "<!-- NSC_APD2PEP_VERSION: " & p_s_version & " -->", "<NSC />"})
    End Sub

    Public Shared Sub WriteCdl(ByVal p_s_file As String, ByVal p_s_version As String)
        File.WriteAllLines(p_s_file, {"4", p_s_version})
    End Sub

    ''' <summary>
    ''' A zip whose entries hold their own names
    ''' </summary>
    Private Shared Sub WriteZip(ByVal p_s_file As String, ByVal ParamArray p_as_entries() As String)
        Using l_o_zip As ZipArchive = ZipFile.Open(p_s_file, ZipArchiveMode.Create)
            For Each l_s_entry As String In p_as_entries
                Using l_o_writer As New StreamWriter(l_o_zip.CreateEntry(l_s_entry).Open())
                    l_o_writer.Write(l_s_entry)
                End Using
            Next
        End Using
    End Sub

    Private Shared Function OpenKey(ByVal p_i_index As Integer) As RegistryKey
        Dim l_s_path As String = s_as_pepRegistryValues(p_i_index, 0)
        Dim l_o_hive As RegistryKey = If(l_s_path.StartsWith("HKEY_LOCAL_MACHINE"), Registry.LocalMachine, Registry.CurrentUser)
        Return l_o_hive.CreateSubKey(l_s_path.Substring(l_s_path.IndexOf("\"c) + 1))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For i As Integer = 0 To m_ao_savedValues.Length - 1
            If m_ao_savedValues(i) Is Nothing Then
                OpenKey(i).DeleteValue(s_as_pepRegistryValues(i, 1), False)
            Else
                OpenKey(i).SetValue(s_as_pepRegistryValues(i, 1), m_ao_savedValues(i))
            End If
        Next
        PepAppInfo.Reload()
        If Directory.Exists(Root) Then Directory.Delete(Root, True)
    End Sub
End Class
