' STAND-IN for the PEP application, which this machine does not have. Pep.exe carries a file
' version (5.3.0) as the real executable does, and "Pep.exe install <folder>" lays an installed PEP
' in <folder> the way APD2PEP finds one: the executable, the data folder, an empty-versioned company
' database, ADD_ONS\LSP\NSC.XML, and the registry values that point at them. It computes nothing:
' APD2PEP does the update.
Imports System.IO
Imports Microsoft.Win32

Public Module PepStandIn

    Public Const C_S_PEP_VERSION As String = "5.3"

    Public Function Main(ByVal p_as_args() As String) As Integer
        If p_as_args.Length = 2 AndAlso p_as_args(0) = "install" Then
            Install(Path.GetFullPath(p_as_args(1)))
            Console.WriteLine("PEP stand-in {0} installed in {1}", C_S_PEP_VERSION, Path.GetFullPath(p_as_args(1)))
            Return 0
        End If
        Console.WriteLine("PEP stand-in. Usage: Pep.exe install <folder>")
        Return 1
    End Function

    ''' <summary>
    ''' Lay a PEP installation in a folder and register it
    ''' </summary>
    Public Sub Install(ByVal p_s_folder As String)
        Dim m_s_dataFolder As String = Path.Combine(p_s_folder, "Data")
        Dim m_s_database As String = Path.Combine(m_s_dataFolder, "Databases", "Company.mdb")
        Dim m_s_nscFolder As String = Path.Combine(p_s_folder, "ADD_ONS", "LSP")

        Directory.CreateDirectory(Path.GetDirectoryName(m_s_database))
        Directory.CreateDirectory(m_s_nscFolder)
        File.Copy(GetType(PepStandIn).Assembly.Location, Path.Combine(p_s_folder, "Pep.exe"), True)
        File.WriteAllText(m_s_database, "PEP company database stand-in")
        File.WriteAllLines(Path.Combine(m_s_nscFolder, "NSC.XML"), {"<?xml version=""1.0""?>", "<!-- NSC_APD2PEP_VERSION: 001 -->", "<NSC />"})

        Const C_S_PEP_KEY As String = "\SOFTWARE\Airbus\PEP for Windows"
        Registry.SetValue("HKEY_CURRENT_USER" & C_S_PEP_KEY & "\General", "Application directory", p_s_folder)
        Registry.SetValue("HKEY_CURRENT_USER" & C_S_PEP_KEY & "\Directories", "Aircraft Files", m_s_dataFolder)
        Registry.SetValue("HKEY_LOCAL_MACHINE" & C_S_PEP_KEY, "Version", C_S_PEP_VERSION)
        Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\ODBC\ODBC.INI\PEP_Aircraft", "DBQ", m_s_database)
    End Sub

End Module
