Imports System.IO
Imports APD2PEP.Core
Imports APD2PEP.Core.Log
Imports Microsoft.Win32
Imports System.Text


#Region "PepAppInfo"

Namespace Core
''' <summary>
''' Handle detection of PEP executable and data folder
''' </summary>
''' <remarks >
''' <para>This class is a singleton. The following static method must be used &amp; checked through <see cref="IValid.IsValid"/> prop.</para>
''' </remarks>
<System.Diagnostics.DebuggerDisplay("[RegVersion={RegVersion}][BinaryVersion={BinaryVersion}][BinaryPath={BinaryPath}]")> _
Public NotInheritable Class PepAppInfo
  Implements IValid,
             IToLog,
             IToDictionary

#Region "Const"
  <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
  Private Const C_S_PEP_BINARY As String = "Pep.exe"
  ''' <summary>PEP folder (install directory) path in the CURRENT USER registry</summary>
  <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
  Private Const C_S_REGPATH_PEP_FOLDER_PATH_CURRENT_USER As String = "HKEY_CURRENT_USER\SOFTWARE\Airbus\PEP for Windows\General\"
  ''' <summary>PEP folder (install directory) path in the LOCAL MACHINE registry</summary>
  <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
  Private Const C_S_REGPATH_PEP_FOLDER_PATH_LOCAL_MACHINE As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Airbus\PEP for Windows\General\"
  ''' <summary>PEP data folder path in CurrentUser Hive registry</summary>
  <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
  Private Const C_S_REGPATH_PEP_DATA_FOLDER_PATH As String = "HKEY_CURRENT_USER\SOFTWARE\Airbus\PEP for Windows\Directories\"
  ''' <summary>PEP data folder path in HKEY_LOCAL_MACHINE</summary>
  <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
  Private Const C_S_REGPATH_PEP_DATA_FOLDER_PATH_HKLM As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Airbus\PEP for Windows\Directories\"
  <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
  Private Const C_S_REGPATH_PEP_VERSION_PATH As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Airbus\PEP for Windows\"
  ''' <summary>company db path in registy </summary>
  <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
  Private Const C_S_REGPATH_COMPANY_DATABASE As String = "HKEY_CURRENT_USER\SOFTWARE\ODBC\ODBC.INI\PEP_Aircraft\"
  ''' <summary>
  ''' This is read only when the current user DBQ value is empty.
  ''' </summary>
  Private Const C_S_REGPATH_COMPANY_DATABASE_HKLM As String = "HKEY_LOCAL_MACHINE\SOFTWARE\ODBC\ODBC.INI\PEP_Aircraft\"

  <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
  Private Const C_S_REGVAL_PEP_APPLICATION_DIRECTORY As String = "Application directory"
  <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
  Private Const C_S_REGVAL_PEP_DATA_FOLDER_VALUE As String = "Aircraft Files"
  <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
  Private Const C_S_REGVAL_PEP_VERSION As String = "Version"
  <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
  Private Const C_S_REGVAL_COMPANY_DATABASE As String = "DBQ"

  ''' <summary>SDK sub-path folder in file system</summary>
  <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
  Private Const C_S_SUB_PATH_SDKFOLDER As String = "PEP_SDK\perf data status"
  ''' <summary>folder of nsc in file system (was formerly nsc_export)</summary>
  <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
  Private Const C_S_SUB_PATH_NSC_FOLDER As String = "ADD_ONS\LSP"

#End Region

#Region "Singleton"

  ''' <summary>
  ''' This holds only an instance that passed detection; it is Nothing before detection runs or
  ''' after it fails.
  ''' </summary>
  Private Shared m_o_current As PepAppInfo

  ''' <summary>
  ''' Current instance of PepAppInto (singleton)
  ''' </summary>
  ''' <value>Return null if as been not detected (see <seealso cref="IValid.IsValid"/>)</value>
  Shared Property Current() As PepAppInfo
    Get
      ' A cached instance is always one that passed Validate, so it is returned without checking
      ' the registry or files again.
      If (m_o_current IsNot Nothing) Then
        Return m_o_current
      End If

      ' On failure nothing is cached, so every later read of Current runs the full detection again
      ' until one succeeds.
      If Detect() Then
        Return m_o_current
      End If 
      Return Nothing
    End Get
    Private Set(value As PepAppInfo)
      m_o_current = value
    End Set
  End Property

  ''' <summary>
  ''' Detection waits for the first read of Current, not type initialization, so loading the class
  ''' never reads the registry.
  ''' </summary>
  Shared Sub New()
    ' detection delayed
  End Sub

  ''' <summary>
  ''' Default constructor to force Detect public constructor using to create the singleton 
  ''' </summary>
  Private Sub New()
    ' detection delayed


    BinaryExists = False

    ' The dictionary starts empty so that validation and logging see no CDL files until the data
    ' folder is searched.
    ResCdlFiles = New Dictionary(Of String, ApdCdlFile)()

  End Sub


  ''' <summary>
  ''' To force reload information 
  ''' </summary>
  Public Shared Sub Reload()
    ' The old instance is dropped before detecting, so if detection fails Current returns Nothing
    ' instead of the previous installation.
    m_o_current = Nothing
    Detect()
  End Sub

#End Region

  ''' <summary>
  ''' Application directory
  ''' </summary>
  Property ApplicationDirectory() As String

  ''' <summary>
  ''' Pep version from registry
  ''' </summary>
  Public Property RegVersion() As Version

  ''' <summary>
  ''' Pep version from file
  ''' </summary>
  Public Property BinaryVersion() As Version

  ''' <summary>
  ''' pep executable path
  ''' </summary>
  Public Property BinaryPath() As String

  ''' <summary>
  ''' Pep executable exists in directory
  ''' </summary>
  Public Property BinaryExists() As Boolean

  ''' <summary>
  ''' Data folder
  ''' </summary>
  Public Property DataFolder() As String


  ''' <summary>
  ''' Built from ApplicationDirectory; neither Detect nor Validate checks that this folder exists.
  ''' </summary>
  Public Property SdkFolder() As String

  ''' <summary>
  ''' Nsc folder (of LSP)
  ''' </summary>
  Public Property NscFolder() As String

  ''' <summary>
  ''' Registered company mdb file 
  ''' </summary>
  Public Property RegCompanyMdbFileName() As String

  ''' <summary>
  ''' Wrapper on company database file
  ''' </summary>
  Public Property ResCompanyMdb() As ApdCompanyFile

  ''' <summary>
  ''' Wrappers on CDL files part of PEP installation
  ''' </summary>
  '''<remarks>
  ''' see current implementation: Only reference and compare AC cdl file/templates are initially referenced because AE section of compare model is not parsed here.
  ''' So all discovered cdl file will be wrapped here.
  ''' </remarks>
  Public Property ResCdlFiles() As Dictionary(Of String, ApdCdlFile)

  ''' <summary>
  ''' Wrapper on NSC.XML file
  ''' </summary>
  Public Property ResNscFile() As ApdNscFile

#Region "Methods"
  ''' <summary>
  ''' Detect PepInfo : 
  ''' </summary>
  ''' <returns>'true if detected and succeed. false otherwise</returns>
  ''' <remarks>The result singleton instance (current property) must be used with valid result</remarks>
  Protected Shared Function Detect() As Boolean
    ' New PepApp to collect all information before comit new app instance as current 
    Dim v_o_pepApp As New PepAppInfo()

#Region "check registry"

#Region "pep app"
    ' All values go into a local instance first; any early return leaves it uncommitted, so
    ' Current never exposes a half-filled object.
    With v_o_pepApp
      .ApplicationDirectory = GetPepFolder()
      If String.IsNullOrEmpty(.ApplicationDirectory) Then
        Return False
      End If


      ' Pep executable check
      .BinaryPath = Path.Combine(.ApplicationDirectory, C_S_PEP_BINARY)
      .BinaryExists = File.Exists(.BinaryPath)


      ' Pep data folder
      .DataFolder = ToolsRegistry.GetStrRegValueEx(C_S_REGPATH_PEP_DATA_FOLDER_PATH, C_S_REGVAL_PEP_DATA_FOLDER_VALUE, "")
      ' The current user's setting wins; the machine-wide key is read only when the user value is
      ' empty.
      If String.IsNullOrEmpty(.DataFolder) Then
        .DataFolder = ToolsRegistry.GetStrRegValueEx(C_S_REGPATH_PEP_DATA_FOLDER_PATH_HKLM, C_S_REGVAL_PEP_DATA_FOLDER_VALUE, "")
      End If

      'Pep Sdk folder
      .SdkFolder = Path.Combine(.ApplicationDirectory, C_S_SUB_PATH_SDKFOLDER)


      ' Pep version from registry (Nothing when not registered: the file version is used then)
      Dim v_s_regVersion As String = GetPepVersionFromRegistry()
      .RegVersion = If(String.IsNullOrEmpty(v_s_regVersion), Nothing, New Version(v_s_regVersion))

      'get registered company database file
      .RegCompanyMdbFileName = ToolsRegistry.GetStrRegValueEx(C_S_REGPATH_COMPANY_DATABASE, C_S_REGVAL_COMPANY_DATABASE, "")
      If String.IsNullOrEmpty(.RegCompanyMdbFileName) Then
        .RegCompanyMdbFileName = ToolsRegistry.GetStrRegValueEx(C_S_REGPATH_COMPANY_DATABASE_HKLM, C_S_REGVAL_COMPANY_DATABASE, "")
      End If


      ' check binary then folder existence
      If Not .BinaryExists Then
        Return False
      End If

      ' Pep version from executable 
      .BinaryVersion = ToolsIo.GetFileVersion(.BinaryPath)

      ' create company database file if exist
      If Not String.IsNullOrEmpty(.RegCompanyMdbFileName) Then
        ' Detection writes to disk here: a registered but missing company file is created empty.
        ' This makes ResCompanyMdb non-null, and ToDictionary reports an empty file as temporary
        ' provisioning. File.Create throws if the folder is missing or not writable.
        If Not File.Exists(.RegCompanyMdbFileName) Then
          ModInit.Logger.DebugFormat(" Registered company file do not exist. Provision temporary empty file : {0}", .RegCompanyMdbFileName)
          Using File.Create(.RegCompanyMdbFileName)
            ' do nothing but create empty file then close associated stream
          End Using
        End If
        .ResCompanyMdb = New ApdCompanyFile(.RegCompanyMdbFileName, True)
      End If

      ' finally check folder existence
      If Not Directory.Exists(.DataFolder) Then
        ' The data folder is checked after the company file step, so a missing data folder can
        ' still leave a newly created empty company file behind.
        Return False
      End If
      ' This replaces the empty dictionary set in the constructor with the files found in the data
      ' folder.
      .ResCdlFiles = ApdCdlFile.FindAllByKnowFileName(.DataFolder)

      ' The NSC folder is under the application directory, not the data folder.
      .NscFolder = Path.Combine(.ApplicationDirectory, C_S_SUB_PATH_NSC_FOLDER)
      If Not Directory.Exists(.NscFolder) Then
        Return False
      End If
      .ResNscFile = ApdNscFile.Find(.NscFolder, "NSC.XML")

      ' check full object then 
      If Not .Validate() Then
        Return False
      End If
    End With

#End Region


#End Region

    ' This is reached only after Validate returned True, so Current is either Nothing or an
    ' instance with IsValid True.
    m_o_current = v_o_pepApp
    Return True
  End Function

  ''' <summary>
  ''' The current user key is read before the local machine key; callers treat null and empty alike
  ''' as not installed.
  ''' </summary>
  Private Shared Function GetPepFolder() As String
    Dim v_S_value As String = Nothing

    v_S_value = ToolsRegistry.GetStrRegValueEx(C_S_REGPATH_PEP_FOLDER_PATH_CURRENT_USER, C_S_REGVAL_PEP_APPLICATION_DIRECTORY, "")
    If String.IsNullOrEmpty(v_S_value) Then
      v_S_value = ToolsRegistry.GetStrRegValueEx(C_S_REGPATH_PEP_FOLDER_PATH_LOCAL_MACHINE, C_S_REGVAL_PEP_APPLICATION_DIRECTORY, "")
    End If

    Return v_S_value
  End Function

  ''' <summary>
  ''' To get pep version from registry
  ''' </summary>
  Private Shared Function GetPepVersionFromRegistry() As String
    Return ToolsRegistry.GetStrRegValueEx(C_S_REGPATH_PEP_VERSION_PATH, C_S_REGVAL_PEP_VERSION, "")
  End Function

  ''' <summary>
  '''  to get pep version from executable file
  ''' </summary>
  Private Shared Function GetPepVersionFromExecutable() As Version
    Dim v_S_PepFolder As String
    Dim v_S_PepExeFile As String
    Dim v_o_pepVersion As Version

    v_S_PepFolder = GetPepFolder()
    If String.IsNullOrEmpty(v_S_PepFolder) Then ' check pep folder presence
      Return Nothing
    End If

    v_S_PepExeFile = Path.Combine(v_S_PepFolder, C_S_PEP_BINARY)
    If Not File.Exists(v_S_PepExeFile) Then ' exe file does not exist
      Return Nothing
    End If

    Dim v_o_pepFileVersion As System.Diagnostics.FileVersionInfo
    v_o_pepFileVersion = System.Diagnostics.FileVersionInfo.GetVersionInfo(v_S_PepExeFile)
    v_o_pepVersion = New Version(v_o_pepFileVersion.ProductVersion)

    Return v_o_pepVersion
  End Function

  ''' <summary>
  ''' global validation internal state
  ''' </summary>
  Private m_b_isValid As Boolean = False

  ''' <summary>
  ''' Validity state
  ''' </summary>
  Property IsValid As Boolean Implements IValid.IsValid
    Get
      Return m_b_isValid
    End Get
    Protected Set(value As Boolean)
      m_b_isValid = value
    End Set
  End Property

  Public Function Validate() As Boolean Implements IValid.Validate
    ' The flag is cleared first, so a failed revalidation never leaves an earlier True in place.
    m_b_isValid = False
    ' binary path exists

    If String.IsNullOrEmpty(ApplicationDirectory) Then
      Return False
    Else
      If Not Directory.Exists(ApplicationDirectory) Then
        Return False
      End If
    End If

    If String.IsNullOrEmpty(DataFolder) Then
      Return False
    Else
      If Not Directory.Exists(DataFolder) Then
        Return False
      End If
    End If

    ' binary exist
    If String.IsNullOrEmpty(BinaryPath) Then
      Return False
    End If
    If Not BinaryExists Then
      ModInit.Logger.Error("PEP detection error: PEP executable not found")
      Return False
    End If
    ' valid versions
    If RegVersion Is Nothing AndAlso BinaryVersion Is Nothing Then
      ModInit.Logger.Error("PEP detection error: PEP version not found")
      Return False
    End If

    ' company db exist 
    If ResCompanyMdb Is Nothing OrElse Not ResCompanyMdb.Exists Then
      ModInit.Logger.Error("PEP detection error: company database file not found")
      Return False
    End If
    ' valid company file
    If Not ResCompanyMdb.IsValid Then
      ModInit.Logger.Error("PEP detection error: invalid company database file ")
      Return False
    End If
    ' valid CDL file(s)
    If ResCdlFiles IsNot Nothing Then
      For Each v_o_itemCdl In ResCdlFiles.Values
        If Not v_o_itemCdl.IsValid Then
          ModInit.Logger.Error("PEP detection error: invalid CDL file : " & v_o_itemCdl.FullName)
          Return False
        End If
      Next
    End If

    ' NSC.xml file exist
    If ResNscFile Is Nothing Then
      ModInit.Logger.Error("PEP detection error: NSC.xml file not found")
      Return False
    End If
    'valid NSC file
    If Not ResNscFile.IsValid Then
      ModInit.Logger.Error("PEP detection error: Invalid NSC.xml file " & ResNscFile.FullName)
      Return False
    End If

    m_b_isValid = True

    Return Me.IsValid
  End Function

  Public Overloads Sub ToLog(Optional ByVal p_s_pattern As String = "{0}={1}", _
                             Optional ByVal p_b_debugLogLevel As Boolean = True) Implements IToLog.ToLog
    ToolsLog.ToLog(ToDictionary(), p_s_pattern, p_b_debugLogLevel)
  End Sub

  Public Function ToDictionary() As Dictionary(Of String, String) Implements IToDictionary.ToDictionary
    ' BinaryVersion is dereferenced, so this needs an instance where it is set, as after a
    ' successful detection.
    Dim v_D_val As New Dictionary(Of String, String) From _
       {
         {"Pep version (registered version) ", If(RegVersion Is Nothing, "not found", RegVersion.ToString())}, _
         {"Pep version (file version ) ", BinaryVersion.ToString()}, _
         {"Application Directory", ApplicationDirectory}, _
         {"Binary Path", BinaryPath}, _
         {"Binary Exists", BinaryExists}, _
         {"Data Folder", DataFolder}, _
         {"Sdk Folder", SdkFolder}, _
         {"NSC Folder(LSP)", NscFolder}, _
         {"NSC file", If(ResNscFile Is Nothing, "not found", If(ResNscFile.IsValid, "checked", If(ResNscFile.Exists = True And ResNscFile.ResVersion.Major = 0, "Old file format => evaluated as version 0", "invalid")))}, _
         {"NSC file (detail)", If(ResNscFile IsNot Nothing, ToolsLog.ToStringEx(ResNscFile.ToDictionary(), "[{0}={1}] "), "not found")}, _
         {"Company database (registrered name)", RegCompanyMdbFileName}, _
         {"Company database (file)", If(ResCompanyMdb Is Nothing, "not found", If(ResCompanyMdb.IsValid, "checked", "not found"))}, _
         {"Company database (detail)", If(ResCompanyMdb IsNot Nothing, If(ResCompanyMdb.IsEmpty = False, ToolsLog.ToStringEx(ResCompanyMdb.ToDictionary(), "[{0}={1}] "), "not found (temp provisioning)"), "not found")}, _
         {"CDL files", If(ResCdlFiles Is Nothing, "not found", String.Format("{0} file(s)", ResCdlFiles.Count))} _
       }

    ' provision count of Cdl detail
    Dim v_i_cdlCount As Integer = 1
    ' provision all detail of CDL file
    If ResCdlFiles IsNot Nothing Then
      For Each v_o_resCdl In ResCdlFiles.Values
        ' Keys are numbered from 1 with at least two digits, for example "CDL01 - ", "CDL02 - ",
        ' so each CDL file gets its own entry.
        v_D_val.Add(String.Format("{1}{0:0#} - ", v_i_cdlCount, "CDL"), ToolsLog.ToStringEx(v_o_resCdl.ToDictionary(), "[{0}={1}] "))
        v_i_cdlCount += 1
      Next
    End If
    Return v_D_val
  End Function

  Public Overrides Function ToString() As String
    Dim v_o_sb As New StringBuilder()
    v_o_sb.Append("PEP installation: ")
    v_o_sb.AppendLine()
    ' Each pair goes on its own indented line, for example "     Binary Exists : True".
    v_o_sb.Append(ToolsLog.ToStringEx(ToDictionary(), "     {0} : {1}" & System.Environment.NewLine))
    v_o_sb.AppendLine()
    Return v_o_sb.ToString()
  End Function

#End Region


End Class
End Namespace
#End Region
