' Deploys the content of an APD package either into the locally detected PEP installation or into
' a custom destination folder, depending on Mode. The constructors set Mode, SourcePackage,
' PepInfo and DestinationFolder and then call Validate. Update calls Validate again, logs both
' sides and dispatches to UpdateToPepFolder or UpdateToCustomFolder. Each of those runs a fixed
' chain of ProcessStep functions that share the same package, PEP information and destination
' paths, and the chain stops at the first step that returns False. After a successful run the PEP
' information is reloaded and the package is re-read from its IndobjPath.
Imports APD2PEP.Core.ModInit ' To use tracing methods (.net extension)

Imports System.IO

Namespace Core

  ''' <summary>
  ''' Handle the whole package update process
  ''' </summary>
  ''' <remarks></remarks>
  <System.Diagnostics.DebuggerDisplay("[IsValid={IsValid}][Mode={Mode}][Pep detected={PepInfo isnot Nothing}]")>
  Public NotInheritable Class UpdateRunner
    Implements IValid

#Region "Members"

    ''' <summary>
    ''' Subfolder of FullDestinationPath that receives the company database and its version file in
    ''' custom-folder mode.
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Private Const C_S_CPATH_COMPANYSUBFOLDER = "Data\Databases"
    ''' <summary>
    ''' Format pattern filled with a LIM resource's major and minor version, so a resource at
    ''' version 5.3 is extracted to FullDestinationPath\Data\LIM_5_3. The deploy and cleanup steps
    ''' both build the folder from this pattern, so they must keep matching.
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Private Const C_S_CPATH_LIMFOLDER_PATTERN = "Data\LIM_{0}_{1}"
    ''' <summary>
    ''' XML counterpart of the LIM pattern: version 2.1 maps to Data\XML_2_1 under
    ''' FullDestinationPath, used for both extraction and later cleanup.
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Private Const C_S_CPATH_XMLFOLDER_PATTERN = "Data\XML_{0}_{1}"

    ''' <summary>
    ''' Folder under FullDestinationPath where the status archive is extracted in custom mode; the
    ''' TXT cleanup scans this folder afterwards.
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Private Const C_S_CPATH_STATUSFILE_FOLDER = "PEP_SDK\perf data status"
    ''' <summary>
    ''' Root of the add-on tree, created before its HSP and LSP children.
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Private Const C_S_CPATH_ADDONS_FOLDER = "ADD_ONS\"
    ''' <summary>
    ''' Receives NSC.XML, the extracted add-ons archive and the files expanded by the HSP mapping.
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Private Const C_S_CPATH_HSP_FOLDER = "ADD_ONS\HSP"
    ''' <summary>
    ''' Receives NSC.XML and the files expanded by the LSP mapping; the add-ons archive is not
    ''' extracted here.
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Private Const C_S_CPATH_LSP_FOLDER = "ADD_ONS\LSP"
    ''' <summary>
    ''' ExtObj target under FullDestinationPath in custom mode. It also serves as the database
    ''' folder against which LIM, XML and TXT files are kept or deleted.
    ''' </summary>
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Private Const C_S_CPATH_EXTOBJ = "Data\"

    ''' <summary>
    ''' Backing flag for IsValid. Validate resets it to False first and sets it to True only when
    ''' every check for the current mode passes.
    ''' </summary>
    Private m_b_isValid As Boolean = False
    Private m_o_SourcePackage As ApdPackage
    Private m_o_PepInfo As PepAppInfo

    Private _SourcePackage As ApdPackage
    ''' <summary>
    ''' Gets the source package
    ''' </summary>
    ''' <remarks>required for creation</remarks>
    Public Property SourcePackage() As ApdPackage
      Get
        Return Me._SourcePackage
      End Get

      Set(ByVal value As ApdPackage)
        Me._SourcePackage = value
      End Set
    End Property

    ''' <summary>
    ''' Written by Validate through its backing field. Between validations it keeps the last result,
    ''' even if Mode, PepInfo or DestinationFolder change.
    ''' </summary>
    Public Property IsValid() As Boolean Implements IValid.IsValid
      Get
        Return Me.m_b_isValid
      End Get

      Protected Set(ByVal value As Boolean)
        m_b_isValid = value
      End Set
    End Property

#Region "Process update context"

    Private _Mode As En_UpdateModel
    ''' <summary>
    ''' Gets or sets the update mode that drives the process
    ''' </summary>
    ''' <remarks>Required update information: none</remarks>
    Public Property Mode() As En_UpdateModel
      Get
        Return Me._Mode
      End Get
      Set(ByVal value As En_UpdateModel)
        Me._Mode = value
      End Set
    End Property

    Private _PepInfo As PepAppInfo
    ''' <summary>
    ''' Gets or sets the predefined PEP destination in case of <see cref="Mode">update model</see> is PEP DEFAULT.
    ''' </summary>
    ''' <remarks>
    ''' Defined by constructor. Set by default to <see cref="PepAppInfo.Current">detected PEP</see> in case of PepFolder update model.
    ''' Else, set to Nothing.<br/>
    ''' Required update information: none
    ''' </remarks>
    Public Property PepInfo() As PepAppInfo
      Get
        Return Me._PepInfo
      End Get
      Set(ByVal value As PepAppInfo)
        Me._PepInfo = value
      End Set
    End Property

    Private m_s_DestinationFolder As String
    ''' <summary>
    ''' Gets or sets the predefined ROOT destination for CUSTOM_FOLDER update model.
    ''' </summary>
    ''' <remarks>This update the <see cref="Mode">update model</see> to CUSTOM_FOLDER on set action. Setting this value updates the <see cref="FullDestinationPath">fullpath</see> too
    ''' <br/>Required update information: <para>
    ''' In case of CustomFolder update model, the targeted root path is mandatory</para>
    ''' <para>NOTE: I you chose to keep APD original version structure, set this property with the value Source folder.</para></remarks>
    Public Property DestinationFolder() As String
      Get
        Return Me.m_s_DestinationFolder
      End Get

      Set(ByVal value As String)
        ' Any non-empty value forces CustomFolder mode. An empty or Nothing value leaves Mode as
        ' it was, so a PepFolder runner stays in PepFolder mode.
        If Not String.IsNullOrEmpty(value) Then
          Me.Mode = En_UpdateModel.CustomFolder
        End If


        Me.m_s_DestinationFolder = value
        ' Mode is switched before this rebuild, so the full path is computed for the new mode.
        BuildFullDestinationFolder()
      End Set
    End Property

    Private m_s_CustomPackageName As String
    ''' <summary>
    ''' Gets or sets the custom name to give to the final package
    ''' </summary>
    ''' <remarks>Default is APD Manual version
    ''' Updates the <see cref="FullDestinationPath">fullpath</see>
    ''' <br/>Required update information: Optional</remarks>
    Public Property CustomPackageName() As String
      Get
        ' Lazy default: on a read while no name is set, the package name from the package's root
        ' XML is copied into the field and kept for later reads. With no package or no root, the
        ' field is returned as it is.
        If String.IsNullOrEmpty(Me.m_s_CustomPackageName) AndAlso Me.SourcePackage IsNot Nothing AndAlso Me.SourcePackage.ResXmlRoot IsNot Nothing Then
          Me.m_s_CustomPackageName = Me.SourcePackage.ResXmlRoot.PackageName
        End If

        Return Me.m_s_CustomPackageName
      End Get

      Set(ByVal value As String)
        Me.m_s_CustomPackageName = value

        ' Rebuilds the full path so it stays consistent with DestinationFolder; the package name
        ' itself is not part of the path built by BuildFullDestinationFolder.
        BuildFullDestinationFolder()
      End Set
    End Property

    Private m_s_FullDestinationFolder As String
    ''' <summary>
    ''' Get the full destination path
    ''' </summary>
    ''' <remarks>Used in CUSTOM_FOLDER update mode | Value is the destination folder</remarks>
    Public ReadOnly Property FullDestinationPath() As String
      Get
        Return Me.m_s_FullDestinationFolder
      End Get
    End Property

    Public ReadOnly Property ExpectedLimFileName() As String
      Get
        Dim s_result As String

        ' Only PepFolder mode with a detected PEP has an expected file. Every other case yields an
        ' empty name, which ExpectedLim turns into Nothing.
        If Not Me.Mode = En_UpdateModel.PepFolder Then
          s_result = String.Empty

        ElseIf Me.PepInfo Is Nothing Then
          s_result = String.Empty

        Else
          ' The name is derived from the PEP binary version, so it selects the one LIM archive of
          ' the package that matches the installed PEP.
          s_result = ApdLimFile.BuildFileName(Me.PepInfo.BinaryVersion)
        End If

        Return s_result
      End Get
    End Property

    Public ReadOnly Property ExpectedLim() As ApdLimFile
      Get
        Dim s_expectedLimFileName As String = Me.ExpectedLimFileName

        ' Returns Nothing when there is no expected name, no package, no LIM dictionary or no
        ' entry under that name. UpdateToPepFolder uses Nothing to skip the LIM step rather than
        ' fail it.
        If String.IsNullOrEmpty(s_expectedLimFileName) OrElse
            Me.SourcePackage Is Nothing OrElse
            Me.SourcePackage.ResLimFiles Is Nothing OrElse
            Not Me.SourcePackage.ResLimFiles.ContainsKey(s_expectedLimFileName) Then
          Return Nothing

        Else
          Return Me.SourcePackage.ResLimFiles(s_expectedLimFileName)
        End If

      End Get
    End Property

    Public ReadOnly Property ExpectedXmlFileName() As String
      Get
        Dim s_result As String

        ' Same rule as ExpectedLimFileName: the name is empty outside PepFolder mode or without a
        ' detected PEP.
        If Not Me.Mode = En_UpdateModel.PepFolder Then
          s_result = String.Empty

        ElseIf Me.PepInfo Is Nothing Then
          s_result = String.Empty
        Else
          s_result = ApdXmlFile.BuildFileName(Me.PepInfo.BinaryVersion)
        End If

        Return s_result
      End Get
    End Property

    Public ReadOnly Property ExpectedXml() As ApdXmlFile
      Get
        Dim s_expectedXmlFileName As String = Me.ExpectedXmlFileName

        ' Any missing link in the chain gives Nothing, which makes UpdateToPepFolder skip the XML
        ' step.
        If String.IsNullOrEmpty(s_expectedXmlFileName) OrElse
            Me.SourcePackage Is Nothing OrElse
            Me.SourcePackage.ResXmlFiles Is Nothing OrElse
            Not Me.SourcePackage.ResXmlFiles.ContainsKey(s_expectedXmlFileName) Then
          Return Nothing

        Else
          Return Me.SourcePackage.ResXmlFiles(s_expectedXmlFileName)
        End If
      End Get
    End Property

#End Region

    Private m_b_whatIfMode As Boolean = False
    Private m_b_skipNSCCDL As Boolean = False

    ''' <summary>
    ''' Gets whether the process only tells what it would do
    ''' </summary>
    Public ReadOnly Property WhatIfMode() As Boolean
      Get
        ' Read by ProcessStepCreateAddOnsFolders and ProcessStepCleanLimOrStatusFile so they can
        ' tolerate folders that do not exist.
        Return Me.m_b_whatIfMode
      End Get
    End Property

#End Region

#Region "Constructors and initialization"

    ''' <summary>
    ''' Linked to Pep-Apd update process monitored by PEP Application.
    ''' </summary>
    ''' <param name="p_en_updateMode">Expected update target</param>
    ''' <param name="p_o_apdPackage">APD Package related to the update request</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal p_en_updateMode As En_UpdateModel, ByVal p_o_apdPackage As ApdPackage, Optional p_s_customDestinationFolder As String = "")
      ' Properties are set in a fixed order: Mode first, then the package, then PepInfo from the
      ' current detection whatever the mode, and DestinationFolder last. That last setter switches
      ' Mode to CustomFolder when the custom folder is non-empty, even if PepFolder was requested.
      ' Validate then runs on the final combination.
      Logger.DebugFormat("Load update runner...")

      Me.Mode = p_en_updateMode
      Me.SourcePackage = p_o_apdPackage
      ' p_o_apdPackage is dereferenced here, so it must not be Nothing.
      Me.m_b_skipNSCCDL = p_o_apdPackage.SkipNSCCDL
      Me.PepInfo = PepAppInfo.Current

      Me.DestinationFolder = p_s_customDestinationFolder

      ' The result is not returned; callers read IsValid or rely on Update, which validates again.
      Me.Validate()

      Me.m_b_skipNSCCDL = p_o_apdPackage.SkipNSCCDL
    End Sub

    ''' <summary>
    ''' THIS IS A FALLBACK METHOD
    ''' Deploy context shall be set by user for future versions
    ''' </summary>
    ''' <param name="p_s_startupFolder"></param>
    ''' <remarks></remarks>
    Public Sub New(Optional ByVal p_s_startupFolder As String = "")
      ' With an empty startup folder nothing is set: SourcePackage stays Nothing, Mode keeps the
      ' enum's default value and IsValid stays False.
      Logger.DebugFormat("Load update runner...")

      If Not String.IsNullOrEmpty(p_s_startupFolder) Then
        ' The package is built from the given folder, and the runner targets the detected PEP
        ' installation.
        Me.SourcePackage = ApdPackage.CreateFromIndObjFolder(p_s_startupFolder)

        Me.Mode = En_UpdateModel.PepFolder
        Me.PepInfo = PepAppInfo.Current
        ' Setting an empty destination keeps PepFolder mode and clears FullDestinationPath.
        Me.DestinationFolder = String.Empty

        Me.Validate() ' To enable the IsValid flag if ready
      End If
    End Sub

#End Region

    ''' <summary>
    ''' Determines if current IsValid flag value is TRUE
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Validate() As Boolean Implements IValid.Validate
      ' Every early Return below reports False, because the flag is reset first and only set to
      ' True at the end.
      Logger.DebugFormat("Validate context...")
      Me.m_b_isValid = False

      ' Comparing an enum with Nothing tests for its zero value. That case ends with IsValid False
      ' without looking at the package.
      If Me.Mode = Nothing Then
        'No context selected : This is no issue.

      Else
        Logger.DebugFormat("Check APD package validity...")
        ' An invalid package also ends with IsValid False. The package object itself must exist,
        ' because its IsValid is read directly.
        If Not Me.SourcePackage.IsValid Then
          ' No package detected : This is no issue.

        Else
          Select Case Me.Mode
            Case En_UpdateModel.PepFolder
              ' Check target existence
              Logger.DebugFormat("Ensure detection of PEP application...")
              ' PepFolder checks run in order: a detected PEP, valid PEP information, then write
              ' access to its application directory.
              If Me.PepInfo Is Nothing Then
                Return Me.IsValid
              End If

              Logger.DebugFormat("Ensure PEP application info validity...")
              If Not Me.PepInfo.IsValid Then
                Return Me.IsValid
              End If

              'Ensure target write access rights
              Logger.DebugFormat("Test File/Folder write accessright on PEP application...")
              If Not EnsureDestinationFolderValidity(Me.PepInfo.ApplicationDirectory) Then
                Return Me.IsValid
              End If


            Case En_UpdateModel.CustomFolder
              ' Check target existence
              Logger.DebugFormat("Check destination folder...")
              ' The custom root must be set and must already exist; Validate does not create it.
              If String.IsNullOrEmpty(Me.DestinationFolder) OrElse Not Directory.Exists(Me.DestinationFolder) Then
                Return Me.IsValid
              End If

              'Ensure target write access rights
              Logger.DebugFormat("Test File/Folder write accessright on destination folder...")
              If Not EnsureDestinationFolderValidity(Me.DestinationFolder) Then
                Return Me.IsValid
              End If


            Case Else
              ' An unrecognised non-zero mode throws instead of returning False, so callers of
              ' both Validate and Update see an exception.
              Throw New ArgumentOutOfRangeException("Unknown update model: " & Me.Mode.ToString())
          End Select

          ' Reached only after all the checks of the selected mode have passed.
          Me.m_b_isValid = True
        End If
      End If

      Return Me.IsValid
    End Function

    ''' <summary>
    ''' Writes the detected PEP state, when there is one, and the package content to the debug log.
    ''' SourcePackage must be set.
    ''' </summary>
    Public Sub ToLogPEPandAPD()
      If Me.PepInfo IsNot Nothing Then
        Logger.DebugFormat("----------------------------------------")
        Logger.DebugFormat("Detected PEP installation and resources")
        Me.PepInfo.ToLog("{0}={1}", True)
      End If

      Logger.DebugFormat("----------------------------------------")
      Logger.DebugFormat(" APD Package content ")
      Me.SourcePackage.ToLog("{0}={1}", True)
      Logger.DebugFormat("----------------------------------------")
    End Sub

    ''' <summary>
    ''' Runs the appropriate update process regarding the selected update moode
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update() As Boolean
      Dim b_updateResult As Boolean = False

      Logger.DebugFormat("Validating APD Package and destination context...")
      ' Revalidates so that changes made to Mode, DestinationFolder or PepInfo since construction
      ' are checked before any file is touched.
      If Not Me.Validate() Then
        Logger.WarnFormat("Process cancelled")
        Return False
      End If

      Me.ToLogPEPandAPD()

      Logger.Info("Processing performance files")

      Select Case Me.Mode
        'Regarding the update mode, call the right update process
        Case En_UpdateModel.PepFolder
          b_updateResult = Me.UpdateToPepFolder()

        Case En_UpdateModel.CustomFolder
          b_updateResult = Me.UpdateToCustomFolder()

        Case Else
          ' Validate already throws on unknown non-zero modes and returns False on the zero value,
          ' so this branch acts only as a guard.
          Throw New System.Exception("Unsupported update mode")
      End Select


      If b_updateResult Then
        'Refresh states
        Core.PepAppInfo.Reload()

        ' PepAppInfo is reloaded before Current is read again. As a result, PepInfo and the
        ' re-read package describe the state after deployment, both for logging and for later runs
        ' with the same runner.
        Me.PepInfo = Core.PepAppInfo.Current
        Me.SourcePackage = Core.ApdPackage.CreateFromIndObjFolder(Me.SourcePackage.IndobjPath)

        If Me.Mode = En_UpdateModel.PepFolder Then
          ' Present something to the user
          Logger.DebugFormat("----------------------------------------")
          Logger.DebugFormat(" PEP -  Updated status")
          ' Only PepFolder mode logs the refreshed PEP state, since custom mode writes outside the
          ' PEP installation.
          Me.PepInfo.ToLog("{0}={1}", True)
        End If
      End If

      'End of process - Inform user
      If b_updateResult Then
        Logger.DebugFormat("{0}Successful update process{0}", Environment.NewLine)
      Else
        Logger.DebugFormat("{0}Update process failed{0}", Environment.NewLine)
      End If

      Return b_updateResult
    End Function

#Region "Update Methods"

    ''' <summary>
    ''' Configure update of current Pep application
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function UpdateToPepFolder() As Boolean
      ' Steps run in a fixed order, and the first one returning False ends the run with False.
      ' Files written by earlier steps stay in place, as nothing here undoes them.
      Dim b_updateresult As Boolean = False

      If Not Me.Mode = En_UpdateModel.PepFolder Then
        Throw New ArgumentOutOfRangeException("Invalid update model")
      End If

      Logger.Debug("Update mode : Update to local installation of PEP application.")

      Logger.Debug("Processing company file...")
      ' The company database is handled first. It is only replaced when the package carries a
      ' higher major version or the installed database is empty.
      If Not Me.ProcessStepCopyCompanyMdbToPep() Then
        Return b_updateresult
      End If

      '--------------------------
      ' Deploy Extobj content
      '--------------------------
      Logger.InfoFormat("")
      Logger.DebugFormat("Processing EXTOBJ files...")
      ' ExtObj files go straight into the PEP data folder, which the cleanup steps later use as
      ' the database folder.
      If Not Me.ProcessStepExtObj(Me.PepInfo.DataFolder) Then
        Return b_updateresult
      End If

      '--------------------------
      ' Deploy LIM content
      '--------------------------
      Logger.DebugFormat("Processing LIM files...")
      ' Only the LIM archive matching the installed PEP version is deployed; when the package has
      ' none, the step is skipped without failing.
      If Me.ExpectedLim IsNot Nothing Then
        If Not Me.ProcessStepLimFileToPep() Then
          Return b_updateresult
        End If
      End If

      ' ---------------------------
      ' Deploy XML content
      ' ---------------------------
      Logger.DebugFormat("Processing XML files...")
      ' As for LIM, a missing matching XML archive skips this step.
      If Me.ExpectedXml IsNot Nothing Then
        If Not Me.ProcessStepXmlFileToPep() Then
          Return b_updateresult
        End If
      End If


      ' Deploy status file
      Logger.DebugFormat("Processing Status file ...")
      ' The status archive goes to the PEP SDK folder, which the TXT cleanup scans further down.
      If Not Me.ProcessStepStatusFileToPep() Then
        Return b_updateresult
      End If


      ' this step is requested prior the NSC as NSC should handle the HSP/LSP files content
      Logger.DebugFormat("Create Add_ons/HSP/LSP folders ...")
      If Not Me.ProcessStepCreateAddOnsFolders(Me.PepInfo.ApplicationDirectory) Then
        Return b_updateresult
      End If

      ' The package's own flag decides whether NSC.XML is deployed in this run.
      If Me.SourcePackage.SkipNSCCDL Then
        Logger.InfoFormat("")
        Logger.DebugFormat("skip NSC file...")
      Else
        Logger.InfoFormat("")
        Logger.DebugFormat("Processing NSC file...")
        If Not Me.ProcessStepNscFile(Me.PepInfo.ApplicationDirectory) Then
          Return b_updateresult
        End If
      End If

      ' Update Add_ons content 
      ' -------------------------------
      Logger.DebugFormat("Processing Add_ons file...")
      ' Without an add-ons resource the step is skipped, and the run continues.
      If Me.SourcePackage.ResApdAddOnsFile IsNot Nothing Then
        ' Deploy add_ons content
        If Not Me.ProcessStepAddOnsFile(Me.PepInfo.ApplicationDirectory) Then
          Return b_updateresult
        End If

      Else
        Logger.InfoFormat("   The APD Manual does not contain any ADD_ONS to deploy")
      End If


      ' Expand add_ons files
      Logger.DebugFormat("Expand HSP subfolders...")
      ' Expansion runs after the NSC and add-on steps, so the files they placed in HSP and LSP are
      ' available to copy into their mapped subfolders.
      If Not Me.ExpandFileToSubFolders(Path.Combine(Me.PepInfo.ApplicationDirectory, C_S_CPATH_HSP_FOLDER), G_S_HSP_FILE_TO_SUBFOLDER_MAPPING) Then
        Return b_updateresult
      End If

      Logger.DebugFormat("Expand LSP subfolders...")
      If Not Me.ExpandFileToSubFolders(Path.Combine(Me.PepInfo.ApplicationDirectory, C_S_CPATH_LSP_FOLDER), G_S_LSP_FILE_TO_SUBFOLDER_MAPPING) Then
        Return b_updateresult
      End If


      ' Clean Lim files - retain lim file having related database file
      Logger.DebugFormat("Cleanup LIM file (retain lim file having related database file)...")
      ' The data folder serves as both the scanned folder and the database folder. A LIM or XML
      ' file is therefore kept only when its related database file also sits in the data folder.
      If Not Me.ProcessStepCleanLimOrStatusFile(Me.PepInfo.DataFolder, Me.PepInfo.DataFolder, "LIM") Then
        Return b_updateresult
      End If

      ' Clean XML files - retain xml file having related database file
      Logger.DebugFormat("Cleanup XML file (retain xml file having related database file)...")
      If Not Me.ProcessStepCleanLimOrStatusFile(Me.PepInfo.DataFolder, Me.PepInfo.DataFolder, "XML") Then
        Return b_updateresult
      End If

      ' Clean TXT files - retain lim file having related database file
      Logger.DebugFormat("Cleanup TXT file (retain lim file having related database file)...")
      ' TXT status files are scanned in the SDK folder but matched against database files in the
      ' data folder.
      If Not Me.ProcessStepCleanLimOrStatusFile(Me.PepInfo.SdkFolder, Me.PepInfo.DataFolder, "TXT") Then
        Return b_updateresult
      End If

      'Deploy LDD file
      Logger.InfoFormat("")
      Logger.Debug("Processing LDD files...")
      ' The PEP binary version is reduced to two components and compared with "5.3" and "5.4" to
      ' choose which LDD marker files to delete.
      If Not Me.ProcessStepPostProcessforA380(Me.PepInfo.BinaryVersion.ToString(2)) Then
        Return b_updateresult
      End If

      Return True
    End Function

    ''' <summary>
    ''' Configure Update to custom destination
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function UpdateToCustomFolder() As Boolean
      ' Mirrors UpdateToPepFolder but writes everything under FullDestinationPath. It deploys
      ' every LIM and XML archive of the package into versioned folders, and applies no version
      ' comparison to company, NSC or CDL files. The first failing step ends the run with False.
      Dim b_updateresult As Boolean = False

      If Not Me.Mode = En_UpdateModel.CustomFolder Then
        Throw New ArgumentOutOfRangeException("Invalid Update model")
      End If

      Logger.Debug("Update mode : update to custom destination folder")

      Logger.DebugFormat("Check destination folder...")
      ' A missing root throws rather than returning False, unlike the later steps.
      If Not Directory.Exists(Me.DestinationFolder) Then
        Throw New Exception("Destination folder do not exist")
      End If

      ' Write access is required on the destination folder, and the missing subfolder is created

      Logger.DebugFormat("Ensure Write accessright on destination folder ...")
      ' A False result here ends the run before any file is written.
      If Not EnsureFolderReadWrite(Me.DestinationFolder, True, True) Then
        Return b_updateresult
      End If

      ' Create destination subfolder
      If Not Directory.Exists(Me.FullDestinationPath) Then
        ' FullDestinationPath is built from DestinationFolder alone, so it normally equals the
        ' root checked above and already exists.
        Logger.DebugFormat("Create destination subfolder  {0}", Me.FullDestinationPath)
        CreateDirectoryEx(Me.FullDestinationPath, False)
      End If

      Logger.DebugFormat("Processing company file...")
      If Not Me.ProcessStepCopyCompanyMDBToCustomFolder() Then
        Return b_updateresult
      End If

      '--------------------------
      ' Deploy Extobj content
      '--------------------------
      Logger.InfoFormat("")
      Logger.DebugFormat("Processing EXTOBJ files...")
      ' The ExtObj target is FullDestinationPath\Data\. The same path is passed later as the
      ' database folder for the LIM, XML and TXT cleanup.
      Dim s_extobj_path As String = Path.Combine(Me.FullDestinationPath, C_S_CPATH_EXTOBJ)

      If Not Me.ProcessStepExtObj(s_extobj_path) Then
        Return b_updateresult
      End If

      '--------------------------
      ' Deploy LIM content
      '--------------------------
      Logger.DebugFormat("Processing LIM files...")
      ' Unlike PEP mode, all LIM archives are deployed, each into its own Data\LIM_major_minor
      ' folder.
      If Not Me.ProcessStepLimFileCustom() Then
        Return b_updateresult
      End If


      ' ---------------------------
      ' Deploy XML content
      ' ---------------------------
      Logger.DebugFormat("Processing XML files...")
      If Not Me.ProcessStepXmlFileCustom() Then
        Return b_updateresult
      End If


      ' ---------------------------
      ' Deploy status file
      ' ---------------------------
      Logger.DebugFormat("Processing Status file ...")
      If Not Me.ProcessStepStatusFileCustom() Then
        Return b_updateresult
      End If

      ' this step is requested prior the NSC as NSC should handle the HSP/LSP files content
      Logger.DebugFormat("Create Add_ons/HSP/LSP folders ...")
      ' The add-on folders must exist before NSC.XML is copied into HSP and LSP.
      If Not Me.ProcessStepCreateAddOnsFolders(Me.FullDestinationPath) Then
        Return b_updateresult
      End If

      If Me.SourcePackage.SkipNSCCDL Then
        Logger.DebugFormat("skip NSC file...")
      Else
        Logger.InfoFormat("")
        Logger.DebugFormat("Processing NSC file...")
        If Not Me.ProcessStepNscFile(Me.FullDestinationPath) Then
          Return b_updateresult
        End If
      End If


      ' ---------------------------
      ' Update Add_ons content 
      ' ---------------------------
      Logger.DebugFormat("Processing Add_ons file...")
      If Me.SourcePackage.ResApdAddOnsFile IsNot Nothing Then
        ' Deploy add_ons content
        If Not Me.ProcessStepAddOnsFile(Me.FullDestinationPath) Then
          Return b_updateresult
        End If
      Else
        Logger.InfoFormat("   The APD Manual does not contain any ADD_ONS to deploy")
      End If

      ' Expand add_ons files
      Logger.DebugFormat("Expand HSP subfolders...")
      If Not Me.ExpandFileToSubFolders(Path.Combine(Me.FullDestinationPath, C_S_CPATH_HSP_FOLDER), G_S_HSP_FILE_TO_SUBFOLDER_MAPPING) Then
        Return b_updateresult
      End If
      Logger.DebugFormat("Expand LSP subfolders...")
      If Not Me.ExpandFileToSubFolders(Path.Combine(Me.FullDestinationPath, C_S_CPATH_LSP_FOLDER), G_S_LSP_FILE_TO_SUBFOLDER_MAPPING) Then
        Return b_updateresult
      End If


      ' Clean Lim files - retain lim file having related database file
      Logger.DebugFormat("Cleanup LIM file (retain lim file having related database file)...")
      ' Each versioned LIM folder is cleaned against the ExtObj folder, which holds the database
      ' files in this mode.
      If Not Me.ProcessStepCleanAllLimFoldersCustom(s_extobj_path) Then
        Return b_updateresult
      End If

      ' Clean Xml files - retain xml file having related database file
      Logger.DebugFormat("Cleanup XML file (retain xml file having related database file)...")
      If Not Me.ProcessStepCleanAllXmlFoldersCustom(s_extobj_path) Then
        Return b_updateresult
      End If

      ' Clean TXT files - retain txt file having related database file
      Logger.DebugFormat("Cleanup TXT file (retain txt file having related database file)...")
      ' The TXT cleanup scans the extracted status folder and matches against the same ExtObj
      ' folder.
      If Not Me.ProcessStepCleanLimOrStatusFile(Path.Combine(Me.FullDestinationPath, C_S_CPATH_STATUSFILE_FOLDER), s_extobj_path, "TXT") Then
        Return b_updateresult
      End If

      Return True
    End Function
#End Region

    ''' <summary>
    ''' Update the FullDestinationFolder property from DestinationFolder
    ''' </summary>
    Private Sub BuildFullDestinationFolder()
      ' The result is DestinationFolder, or empty when that is Nothing or empty. The second test
      ' always assigns the field, so it decides the final value in every mode.
      If Not Me.Mode = En_UpdateModel.CustomFolder Then
        Me.m_s_FullDestinationFolder = String.Empty
      End If

      If String.IsNullOrEmpty(Me.DestinationFolder) Then
        Me.m_s_FullDestinationFolder = String.Empty

      Else
        Me.m_s_FullDestinationFolder = Me.DestinationFolder
      End If
    End Sub

#Region "Process steps commands"

#Region "Mandatory rules"

#Region "Company.mdb processing"

    ''' <summary>
    ''' Deploy company file to external folder with version file (preserve APD version)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ProcessStepCopyCompanyMDBToCustomFolder() As Boolean
      ' Copies the package company file into FullDestinationPath\Data\Databases under its own name
      ' and writes the version file beside it. Any exception is logged and reported as False.
      Try
        Dim s_sourceFileName As String = Me.SourcePackage.ResCompanyFile.FullName
        Dim s_folder As String = Path.Combine(Me.FullDestinationPath, C_S_CPATH_COMPANYSUBFOLDER)
        Dim s_name As String = Me.SourcePackage.ResCompanyFile.InnerFileInfo.Name
        Dim s_fileName As String = Path.Combine(s_folder, s_name)
        Dim s_versionFileName As String = Path.Combine(s_folder, Me.SourcePackage.ResCompanyFile.VersionFileName)

        ' Create destination folder
        CreateDirectoryEx(s_folder, False)

        ' Deploy company file
        FileCopyEx(s_sourceFileName, s_fileName, True, True, False)

        ' Create version file
        If Not CreateVERFile(s_versionFileName, Me.SourcePackage.ResCompanyFile.ResVersion, 1) Then
          ' A failed version-file write reports False even though the database copy is already in
          ' place.
          Return False
        End If

        Return True

      Catch ex As Exception
        Logger.Error("An error occurred while processing the company.mdb file", ex)
      End Try

      Return False
    End Function

    ''' <summary>
    ''' manage company.mdb file on PEP destination application.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Provides file backup and version file management</remarks>
    Private Function ProcessStepCopyCompanyMdbToPep() As Boolean
      ' Replaces the installed company database only when the package major version is higher, or
      ' when the installed database is empty. For example, installed 4 against package 4 keeps the
      ' file and returns True. Installed 4 against package 5 backs up to .BAK, copies the new
      ' file, then writes the version file. Minor versions are ignored, so 4.1 and 4.9 count as
      ' equal.
      Try

        Dim o_currentCompanyFile As ApdCompanyFile = Me.PepInfo.ResCompanyMdb
        Dim o_packageCompanyFile As ApdCompanyFile = Me.SourcePackage.ResCompanyFile

        Dim i_currentVersionIndex As Integer = o_currentCompanyFile.ResVersion.Major
        Dim i_packageVersionIndex As Integer = o_packageCompanyFile.ResVersion.Major

        Dim s_versionFileName As String = Me.SourcePackage.ResCompanyFile.VersionFileName
        ' The version file is written next to the installed database, using the file name supplied
        ' by the package.
        Dim s_versionFullFileName As String = Path.Combine(o_currentCompanyFile.InnerFileInfo.Directory.FullName, s_versionFileName)

        ' An empty installed database is always replaced, whatever the versions.
        If i_packageVersionIndex <= i_currentVersionIndex AndAlso Not Me.PepInfo.ResCompanyMdb.IsEmpty Then
          Logger.DebugFormat("   {0} not updated. Kept in version {1}", o_currentCompanyFile.Name, i_currentVersionIndex)

          Return True
        Else
          ' first backup current file, then update

          ' backup current file and version
          If Not Me.PepInfo.ResCompanyMdb.IsEmpty Then
            ' No backup is made when the installed database is empty.
            Logger.DebugFormat("   Launch update of company file from version {0} to version {1}", i_currentVersionIndex, i_packageVersionIndex)

            Logger.DebugFormat("   Backup current file to {0}", o_currentCompanyFile.Name & ".BAK")
            ' The backup is taken before the overwrite, so a failure in the copy below still
            ' leaves a .BAK of the previous file.
            FileCopyEx(o_currentCompanyFile.FullName, o_currentCompanyFile.FullName & ".BAK", True, True, False)
          End If


          ' deploy file and version file
          Logger.DebugFormat("   Copy new company database file to {0}", o_currentCompanyFile.FullName)
          FileCopyEx(o_packageCompanyFile.FullName, o_currentCompanyFile.FullName, True, True, False)

          Logger.DebugFormat("   Add version file : {0}", s_versionFileName)
          If Not CreateVERFile(s_versionFullFileName, o_packageCompanyFile.ResVersion, 1) Then
            Return False
          End If

          If Me.PepInfo.ResCompanyMdb.IsEmpty Then
            Logger.DebugFormat("   Company database added (version {0})", i_packageVersionIndex)
          Else
            Logger.DebugFormat("   Company database upgraded from version {0} to version {1}", i_currentVersionIndex, i_packageVersionIndex)
          End If
        End If

        Return True
      Catch ex As Exception
        Logger.Error("An error occurred while processing of the company.mdb file", ex)
      End Try

      Return False
    End Function

#End Region

#Region "Lim files management"

    ''' <summary>
    ''' Deploys every LIM archive of the package. After the first failure the remaining archives are
    ''' still enumerated but not processed, and the overall result is False.
    ''' </summary>
    Private Function ProcessStepLimFileCustom() As Boolean
      Dim b_result As Boolean = True

      Try
        ' ResLimFiles must be set. An exception from the Count read or from the loop is logged and
        ' turned into False.
        Logger.DebugFormat(Space(5) & " Processing LIM packages ({0} item(s))", Me.SourcePackage.ResLimFiles.Count)

        For Each o_limFileResource As ApdLimFile In Me.SourcePackage.ResLimFiles.Values
          If b_result Then
            b_result = Me.ProcessStepSingleLimFileCustom(o_limFileResource)
          End If
        Next

      Catch ex As Exception
        Logger.Error("An error occurred while processing of the limit files", ex)
        b_result = False
      End Try

      Return b_result
    End Function


    ''' <summary>
    ''' Called only when ExpectedLim is not Nothing. It extracts that single archive into the PEP
    ''' data folder.
    ''' </summary>
    Private Function ProcessStepLimFileToPep() As Boolean
      Dim b_result As Boolean = True

      Try
        Logger.DebugFormat(Space(5) & " Deploy LIM package {0} to Pep data folder", Me.ExpectedLim.Name)
        ToolsZip.ExtractZipToFolder(Me.ExpectedLim.FullName, Me.PepInfo.DataFolder)

      Catch ex As Exception
        b_result = False
        Logger.Error("An error occurred while processing of the limit file", ex)
      End Try

      Return b_result
    End Function

    ''' <summary>
    ''' For example, a LIM resource at version 5.3 is extracted into
    ''' FullDestinationPath\Data\LIM_5_3, which is created first if missing.
    ''' </summary>
    Private Function ProcessStepSingleLimFileCustom(ByVal p_o_limfile As ApdLimFile) As Boolean
      Try
        Logger.DebugFormat(Space(5) & " Processing LIM package version {0} from file {1} ", p_o_limfile.ResVersion, p_o_limfile.Name)

        ' Combine keeps the {0} and {1} placeholders intact; they are filled on the next line.
        Dim s_destFolder As String = Path.Combine(Me.FullDestinationPath, C_S_CPATH_LIMFOLDER_PATTERN)

        ' Create destination subfolder
        s_destFolder = String.Format(s_destFolder, p_o_limfile.ResVersion.Major, p_o_limfile.ResVersion.Minor)
        CreateDirectoryEx(s_destFolder, False)

        ' Deploy LIM package
        ToolsZip.ExtractZipToFolder(p_o_limfile.FullName, s_destFolder)

        Return True
      Catch ex As Exception
        Logger.Error("An error occurred while processing of the limit file " & p_o_limfile.Name, ex)
      End Try

      Return False
    End Function

#End Region

#Region "Xml Files management"

    ''' <summary>
    ''' Same flow as ProcessStepLimFileCustom, applied to XML archives: each one goes to its own
    ''' versioned folder, and processing stops after the first failure.
    ''' </summary>
    Private Function ProcessStepXmlFileCustom() As Boolean
      Dim b_result As Boolean = True

      Try
        Logger.DebugFormat(Space(5) & " Processing XML packages ({0} item(s))", Me.SourcePackage.ResXmlFiles.Count)

        For Each o_xmlFileResource As ApdXmlFile In Me.SourcePackage.ResXmlFiles.Values
          If b_result Then
            b_result = Me.ProcessStepSingleXmlFileCustom(o_xmlFileResource)
          End If
        Next

      Catch ex As Exception
        Logger.Error("An error occurred while processing of the limit files", ex)
        b_result = False
      End Try

      Return b_result
    End Function

    ''' <summary>
    ''' Called only when ExpectedXml is not Nothing. The archive is extracted into the PEP data
    ''' folder.
    ''' </summary>
    Private Function ProcessStepXmlFileToPep() As Boolean
      Dim b_result As Boolean = True

      Try
        Logger.DebugFormat(Space(5) & " Deploy XML package {0} to Pep data folder", Me.ExpectedXml.Name)
        ToolsZip.ExtractZipToFolder(Me.ExpectedXml.FullName, Me.PepInfo.DataFolder)

      Catch ex As Exception
        b_result = False
        Logger.Error("An error occurred while processing of the limit file", ex)
      End Try

      Return b_result
    End Function

    ''' <summary>
    ''' For example, an XML resource at version 2.1 lands in FullDestinationPath\Data\XML_2_1.
    ''' </summary>
    Private Function ProcessStepSingleXmlFileCustom(ByVal p_o_xmlfile As ApdXmlFile) As Boolean
      Try
        Logger.DebugFormat(Space(5) & " Processing XML package version {0} from file {1} ", p_o_xmlfile.ResVersion, p_o_xmlfile.Name)

        Dim s_destFolder As String = Path.Combine(Me.FullDestinationPath, C_S_CPATH_XMLFOLDER_PATTERN)

        ' Create destination subfolder
        s_destFolder = String.Format(s_destFolder, p_o_xmlfile.ResVersion.Major, p_o_xmlfile.ResVersion.Minor)
        CreateDirectoryEx(s_destFolder, False)

        ' Deploy XML package
        ToolsZip.ExtractZipToFolder(p_o_xmlfile.FullName, s_destFolder)

        Return True
      Catch ex As Exception
        Logger.Error("An error occurred while processing of the limit file " & p_o_xmlfile.Name, ex)
      End Try

      Return False
    End Function

    ' Deploy status file
    Private Function ProcessStepStatusFileCustom() As Boolean
      ' Extracts the status archive into FullDestinationPath\PEP_SDK\perf data status, creating
      ' the folder first.
      Try
        Dim s_infoDeployFolder As String = Path.Combine(Me.FullDestinationPath, C_S_CPATH_STATUSFILE_FOLDER)

        CreateDirectoryEx(s_infoDeployFolder, False)

        ' Deploy status file
        ToolsZip.ExtractZipToFolder(Me.SourcePackage.ResStatusFile.FullName, s_infoDeployFolder)

        Return True
      Catch ex As Exception
        Logger.Error("An error occurred while processing the status file", ex)
      End Try

      Return False
    End Function

#End Region

    ''' <summary>
    ''' Recomputes each LIM folder exactly as ProcessStepSingleLimFileCustom built it and cleans it
    ''' against the ExtObj folder. Two archives with the same major and minor share a folder, which
    ''' is then cleaned twice.
    ''' </summary>
    Private Function ProcessStepCleanAllLimFoldersCustom(ByVal p_s_ExtObjFolder As String) As Boolean
      Dim b_result As Boolean = True

      Try
        Logger.DebugFormat(Space(5) & " Cleanup LIM files (extracted packages: ({0} item(s))", Me.SourcePackage.ResLimFiles.Count)

        For Each o_LimFileResource As ApdLimFile In Me.SourcePackage.ResLimFiles.Values
          ' Clean Lim folder
          Dim s_destFolder As String = Path.Combine(Me.FullDestinationPath, C_S_CPATH_LIMFOLDER_PATTERN)
          s_destFolder = String.Format(s_destFolder, o_LimFileResource.ResVersion.Major, o_LimFileResource.ResVersion.Minor)

          If b_result Then
            b_result = Me.ProcessStepCleanLimOrStatusFile(s_destFolder, p_s_ExtObjFolder, "LIM")
          End If
        Next

      Catch ex As Exception
        Logger.Error("An error occurred while processing of the limit files", ex)
        b_result = False
      End Try

      Return b_result
    End Function

    ''' <summary>
    ''' XML counterpart of the LIM folder cleanup, using the same versioned folder names as the XML
    ''' deployment.
    ''' </summary>
    Private Function ProcessStepCleanAllXmlFoldersCustom(ByVal p_s_ExtObjFolder As String) As Boolean
      Dim b_result As Boolean = True

      Try
        Logger.DebugFormat(Space(5) & " Cleanup XML files (extracted packages: ({0} item(s))", Me.SourcePackage.ResXmlFiles.Count)

        For Each o_XmlFileResource As ApdXmlFile In Me.SourcePackage.ResXmlFiles.Values
          Dim s_destFolder As String = Path.Combine(Me.FullDestinationPath, C_S_CPATH_XMLFOLDER_PATTERN)
          s_destFolder = String.Format(s_destFolder, o_XmlFileResource.ResVersion.Major, o_XmlFileResource.ResVersion.Minor)

          If b_result Then
            b_result = Me.ProcessStepCleanLimOrStatusFile(s_destFolder, p_s_ExtObjFolder, "XML")
          End If
        Next

      Catch ex As Exception
        Logger.Error("An error occurred while processing of the limit files", ex)
        b_result = False
      End Try

      Return b_result
    End Function

    ''' <summary>
    ''' In PEP mode the status archive is extracted into the SDK folder, which is created if needed.
    ''' The TXT cleanup later scans this folder.
    ''' </summary>
    Private Function ProcessStepStatusFileToPep() As Boolean
      Try
        Dim s_infoDeployFolder As String = Me.PepInfo.SdkFolder

        CreateDirectoryEx(s_infoDeployFolder, False)

        ' Deploy status file
        ToolsZip.ExtractZipToFolder(Me.SourcePackage.ResStatusFile.FullName, s_infoDeployFolder)

        Return True
      Catch ex As Exception
        Logger.Error("An error occurs while processing the status files", ex)
      End Try

      Return False
    End Function


    ''' <summary>
    ''' Each mapping entry names a file (key) found directly in the root folder and a subfolder
    ''' (value) to copy it into. For example, "a.cfg" mapped to "X" copies root\a.cfg to
    ''' root\X\a.cfg and leaves the original in place. Subfolders are created even when the file is
    ''' absent, and absent files are skipped without error.
    ''' </summary>
    Private Function ExpandFileToSubFolders(ByVal p_s_rootFolder As String, ByVal p_o_mappings As Dictionary(Of String, String)) As Boolean
      Try
        For Each o_mapping As KeyValuePair(Of String, String) In p_o_mappings
          Dim s_parentDestinationFolder As String = Path.Combine(p_s_rootFolder, o_mapping.Value)
          If Not Directory.Exists(s_parentDestinationFolder) Then
            CreateDirectoryEx(s_parentDestinationFolder, False)
          End If

          Dim s_sourceFile As String = Path.Combine(p_s_rootFolder, o_mapping.Key)
          Dim s_destFile As String = Path.Combine(s_parentDestinationFolder, o_mapping.Key)

          If File.Exists(s_sourceFile) Then
            FileCopyEx(s_sourceFile, s_destFile, True, True, False)
          End If

        Next

        Return True
      Catch ex As Exception
        Logger.Error("An error occurs while processing the ADD_ONS files", ex)
      End Try

      Return False
    End Function

    ''' <summary>
    ''' Extracts the add-ons archive into the HSP folder, not the ADD_ONS root. A missing archive
    ''' file is treated as an optional case and returns True. An exception leaves the result at its
    ''' default of False.
    ''' </summary>
    Private Function ProcessStepAddOnsFile(ByVal p_s_rootFolder As String) As Boolean
      Dim b_result As Boolean

      Try
        If Not File.Exists(Me.SourcePackage.ResApdAddOnsFile.FullName) Then
          Logger.InfoFormat("   Skip this optional process: APD package do not contain any add-ons package to deploy")
          Return True
        End If

        ' import process performed with no ADDON folder creation ...
        Dim s_destFolder As String = Path.Combine(p_s_rootFolder, C_S_CPATH_HSP_FOLDER)
        Dim s_sourceFile As String = Me.SourcePackage.ResApdAddOnsFile.FullName

        ' Deploy addons in read write mode
        ToolsZip.ExtractZipToFolder(s_sourceFile, s_destFolder)

        b_result = True

      Catch ex As Exception
        Logger.Error("An error occurs while processing the ADD_ONS files", ex)
      End Try

      Return b_result
    End Function

    ''' <summary>
    ''' The parent must exist unless WhatIfMode is on; then ADD_ONS, LSP and HSP are created below
    ''' it. A missing parent throws inside the Try and is reported as False.
    ''' </summary>
    Private Function ProcessStepCreateAddOnsFolders(ByVal p_s_parentFolder As String) As Boolean
      Try
        ' Check parent folder presence
        If Not Directory.Exists(p_s_parentFolder) AndAlso Not WhatIfMode Then
          Throw New ArgumentException(p_s_parentFolder & " folder do not exist")
        End If

        ' Create folders
        CreateDirectoryEx(Path.Combine(p_s_parentFolder, C_S_CPATH_ADDONS_FOLDER), False)
        CreateDirectoryEx(Path.Combine(p_s_parentFolder, C_S_CPATH_LSP_FOLDER), False)
        CreateDirectoryEx(Path.Combine(p_s_parentFolder, C_S_CPATH_HSP_FOLDER), False)

        Return True
      Catch ex As Exception
        Logger.Error("An error occurs while processing the ADD_ONS files", ex)
      End Try

      Return False
    End Function

#End Region

#Region "Optional update processes"

    ''' <summary>
    ''' In PepFolder mode NSC.XML is copied only when the package major version exceeds the
    ''' installed one. For example, installed 3 against package 3 returns True without copying,
    ''' while package 4 copies. In custom mode the file is always copied. The same file goes to both
    ''' LSP and HSP under the fixed name NSC.XML.
    ''' </summary>
    Private Function ProcessStepNscFile(ByVal p_s_rootFolder As String) As Boolean
      Try
        ' ResNscFile is read before the mode test, so a missing NSC resource ends in the Catch and
        ' returns False in both modes.
        Dim s_sourcePath As String = Me.SourcePackage.ResNscFile.FullName
        Dim s_fileName As String = "NSC.XML"
        Dim i_currentVersion As Integer
        Dim i_packageVersion As Integer

        If Me.Mode = En_UpdateModel.PepFolder Then
          Dim o_currentNscFile As ApdNscFile = Me.PepInfo.ResNscFile
          Dim o_packageNscFile As ApdNscFile = Me.SourcePackage.ResNscFile

          i_currentVersion = o_currentNscFile.ResVersion.Major
          i_packageVersion = o_packageNscFile.ResVersion.Major

          If i_packageVersion <= i_currentVersion Then
            Logger.InfoFormat("   NSC.xml not updated. Kept in version {0}", i_currentVersion)

            Return True
          Else
            Logger.DebugFormat("   Update NSC.xml from version {0} to version {1}", i_currentVersion, i_packageVersion)
          End If
        End If

        ' Copy nsc to LSP folder
        Dim s_destFolder As String = Path.Combine(p_s_rootFolder, C_S_CPATH_LSP_FOLDER)
        Dim s_destPath As String = Path.Combine(s_destFolder, s_fileName)

        CreateDirectoryEx(s_destFolder, False)
        FileCopyEx(s_sourcePath, s_destPath, True, True, False)

        ' Copy nsc to HSP folder
        s_destFolder = Path.Combine(p_s_rootFolder, C_S_CPATH_HSP_FOLDER)
        s_destPath = Path.Combine(s_destFolder, s_fileName)

        CreateDirectoryEx(s_destFolder, False)
        FileCopyEx(s_sourcePath, s_destPath, True, True, False)

        ' Versions are only known in PEP mode, so the upgrade message is limited to that mode.
        If Me.Mode = En_UpdateModel.PepFolder Then
          Logger.InfoFormat("   NSC.xml upgraded from version {0} to version {1}", i_currentVersion, i_packageVersion)
        End If

        Return True

      Catch ex As Exception
        Logger.Error("An error occurred while processing NSC.xml", ex)

      End Try

      Return False
    End Function

    ''' <summary>
    ''' Copies every file under the package ExtObj folder, subfolders included, flat into one
    ''' destination folder under a filtered name. NSC.XML is skipped. In PEP mode, CDL files listed
    ''' in both the package and the PEP are replaced only when the package version is higher.
    ''' </summary>
    Private Function ProcessStepExtObj(ByVal p_s_destExtobjPath As String) As Boolean
      ' An empty path throws outside the Try, so the exception reaches the caller of Update
      ' instead of becoming False.
      If String.IsNullOrEmpty(p_s_destExtobjPath) Then
        Throw New ArgumentNullException("Missing destination folder of EXTObj files")
      End If

      ' Check and create extobj folder
      Dim o_extobjFolder As DirectoryInfo = CreateDirectoryEx(p_s_destExtobjPath, False)
      Dim s_extobjSourceFolder As String = Me.SourcePackage.ExtobjPath
      ' This value stays False and is returned only when the Try catches an exception; the success
      ' path returns True directly.
      Dim b_result As Boolean = False

      Dim i_deployCount As Integer = 0
      Dim i_filtered As Integer = 0
      Dim i_updateCount As Integer = 0
      Dim i_kept As Integer = 0

      Try
        Dim a_extFiles() As String = Directory.GetFiles(s_extobjSourceFolder, "*.*", SearchOption.AllDirectories)

        For Each s_extFile As String In a_extFiles
          Dim o_extFile As New FileInfo(s_extFile)
          ' Names longer than 24 characters keep only the part from the 24th character onward. For
          ' example, a 30-character name becomes its last 7 characters, while a name of 24
          ' characters or fewer is used unchanged. The filtered name serves as both the target
          ' file name and the CDL lookup key.
          Dim s_filterName As String = If(o_extFile.Name.Length > 24, Mid$(o_extFile.Name, 24), o_extFile.Name)

          i_deployCount += 1

          Logger.DebugFormat("{0}{3:0000} - Processing ExtFile : {1} [Octo filename = {2}]", Space(3), o_extFile.Name, s_filterName, i_deployCount)

          ' NSC.XML is left to ProcessStepNscFile, which places it in the HSP and LSP folders; the
          ' comparison ignores case.
          If s_filterName.Equals("NSC.XML", StringComparison.InvariantCultureIgnoreCase) Then
            Logger.DebugFormat(Space(5) & "Skip NSC file - (already processed on previous process stage)")

          ElseIf Me.SourcePackage.ResCdlFiles.ContainsKey("*" & s_filterName) AndAlso Me.Mode = En_UpdateModel.PepFolder Then
            ' CDL resources are keyed by an asterisk plus the filtered name in both the package
            ' and the PEP dictionaries. This branch only applies in PepFolder mode, so custom mode
            ' copies CDL files like any other file.
            Dim o_OctoCdlFile As ApdCdlFile = Me.SourcePackage.ResCdlFiles("*" & s_filterName)

            i_filtered += 1

            ' Check if file already deployed
            If Me.PepInfo.ResCdlFiles.ContainsKey("*" & s_filterName) Then
              Dim o_PepCDLFile As ApdCdlFile = Me.PepInfo.ResCdlFiles("*" & s_filterName)

              ' Only a strictly greater package version replaces the deployed file. Equal or lower
              ' versions keep the deployed file and count as kept.
              If o_OctoCdlFile.ResVersion > o_PepCDLFile.ResVersion Then
                Logger.InfoFormat("          {0} updated from version {1} to version {2}", s_filterName, o_PepCDLFile.ResVersion.ToString(1), o_OctoCdlFile.ResVersion.ToString(1))
                Logger.DebugFormat("               from file {0} to {1}", o_extFile.Name, s_filterName)
                FileCopyEx(s_extFile, Path.Combine(o_extobjFolder.FullName, s_filterName), True, True, True)
                i_updateCount += 1
              Else
                Logger.InfoFormat("          {0} not updated. Kept in version {1}", s_filterName, o_PepCDLFile.ResVersion.ToString(1))
                i_kept += 1
              End If
            Else
              Logger.DebugFormat(Space(5) & "Deploy new CDL file as it do not exist on current destination folder")
              ' A CDL file the PEP does not list is copied, and whether a file of that name
              ' already exists in the target is passed on to the copy helper.
              FileCopyEx(s_extFile, Path.Combine(o_extobjFolder.FullName, s_filterName), True, File.Exists(Path.Combine(o_extobjFolder.FullName, s_filterName)), True)
            End If
          Else
            ' Non-CDL files, and every file in custom mode, are copied without a version check.
            ' Two sources with the same filtered name write to the same target.
            FileCopyEx(s_extFile, Path.Combine(o_extobjFolder.FullName, s_filterName), True, File.Exists(Path.Combine(o_extobjFolder.FullName, s_filterName)), True)
          End If
        Next

        ' The count covers every file seen, including the skipped NSC file and kept CDL files.
        Logger.DebugFormat(Space(3) & "Processed files : {0}", i_deployCount)
        If Me.Mode = En_UpdateModel.PepFolder Then
          Logger.DebugFormat(Space(10) & "Including replacement of {0} cdlfiles. Application ignored {1} Cdl files (already up to date)", i_updateCount, i_kept)
        End If

        Return True

      Catch ex As Exception
        Logger.Error("An error occurred while processing EXTOBJ content", ex)
      End Try

      Return b_result
    End Function

    ''' <summary>
    ''' Deletes files with the given extension from the data folder when the database folder holds
    ''' no matching database file, matched on the first eight characters of the name. It first
    ''' deletes any NSC.xml in the data folder. Argument checks throw outside the Try, while missing
    ''' folders throw inside it and are reported as False.
    ''' </summary>
    Private Function ProcessStepCleanLimOrStatusFile(ByVal p_s_datafolder As String, ByVal p_s_databaseFolder As String, ByVal p_s_fileExtension As String) As Boolean
      If String.IsNullOrEmpty(p_s_datafolder) Then
        Throw New ArgumentNullException(p_s_datafolder, "Missing data folder path on call of function CleanUpLimOrStatusFile")
      End If

      If String.IsNullOrEmpty(p_s_databaseFolder) Then
        Throw New ArgumentNullException(p_s_datafolder, "Missing database folder path on call of function CleanUpLimOrStatusFile")
      End If

      If String.IsNullOrEmpty(p_s_fileExtension) Then
        Throw New ArgumentNullException(p_s_fileExtension, "Missing file extension pattern on call of function CleanUpLimOrStatusFile")
      End If

      Dim o_dataFolder As New DirectoryInfo(p_s_datafolder)
      Dim o_databaseFolder As New DirectoryInfo(p_s_databaseFolder)

      Try
        'Exception: If whatif mode, data folder may not exist. So no cleanup could be made. 
        If WhatIfMode AndAlso Not o_dataFolder.Exists Then
          'In this context, just simplify the process but gives any outup about this mode.
          Return True
        End If

        ' Outside WhatIfMode both folders must exist; otherwise the step fails, and the calling
        ' update ends with False.
        If Not o_dataFolder.Exists Then
          Throw New ArgumentOutOfRangeException("Data folder do not exist " & p_s_datafolder)
        End If

        If Not o_databaseFolder.Exists Then
          Throw New ArgumentOutOfRangeException("Database folder do not exist " & p_s_databaseFolder)
        End If

        ' Delete cstom NSC.xml file
        Dim s_customNscFile As String = Path.Combine(p_s_datafolder, "NSC.xml")
        ' NSC.xml is removed from each folder this step scans.
        If File.Exists(s_customNscFile) Then
          Logger.InfoFormat("Deleting NSC.xml file from data folder ({0}", s_customNscFile)
          FileDeleteEx(s_customNscFile)
        End If

        ' Only the top level of the data folder is scanned.
        For Each o_file As FileInfo In o_dataFolder.GetFiles("*." & p_s_fileExtension, SearchOption.TopDirectoryOnly)
          ' Re-checks the exact extension, because the wildcard search can also return files whose
          ' extension only starts with the given one.
          If o_file.Extension.Equals("." & p_s_fileExtension, StringComparison.InvariantCultureIgnoreCase) Then
            ' For example, 12345678_A.LIM is kept when the database folder holds 12345678 or
            ' 12345678.PDF, and deleted otherwise. Names shorter than eight characters are used
            ' whole.
            Dim s_8Digits As String = Left$(o_file.Name, 8)
            Dim s_dbFileName As String = String.Format("{0}.PDF", s_8Digits)
            Dim s_dbLimFullName As String = Path.Combine(p_s_databaseFolder, s_8Digits)
            Dim s_dbFileFullName As String = Path.Combine(p_s_databaseFolder, s_dbFileName)

            If File.Exists(s_dbLimFullName) OrElse File.Exists(s_dbFileFullName) Then
              Logger.DebugFormat("   Skip {0} file {1} because related database file exist {2} or base file {3}", p_s_fileExtension, o_file.Name, s_8Digits, s_dbFileName)
            Else
              Logger.DebugFormat("   {0} file {1} do not have related database file {2}", p_s_fileExtension, o_file.Name, s_dbFileName)

              FileDeleteEx(o_file.FullName)
            End If
          End If
        Next

        Return True

      Catch ex As Exception
        Logger.Error("An error occurred while processing cleanup process of " & p_s_fileExtension & "files", ex)
      End Try

      Return False
    End Function

    ''' <summary>
    ''' Adjusts LDD marker files in the PEP data folder according to the PEP version. On 5.3 the
    ''' LDDC04 and LDDC05 files are deleted, and a missing LDDB05 produces a warning. On any other
    ''' version LDDB05 is deleted, and on 5.4 a warning is logged when both LDDC files are present.
    ''' </summary>
    Private Function ProcessStepPostProcessforA380(ByVal p_s_pep_version_short As String) As Boolean
      ' Trailing slashes and backslashes are trimmed before the marker file names are combined
      ' with the folder.
      Dim s_rootFolder As String = Me.PepInfo.DataFolder.TrimEnd("\/".ToCharArray)


      Try
        If p_s_pep_version_short = "5.3" Then
          ' Manual is based on release 5.3 - verify WQDP and LDDC logics are correct
          If (File.Exists(Path.Combine(s_rootFolder, "LDDC04.fail")) OrElse File.Exists(Path.Combine(s_rootFolder, "LDDC05.fail"))) Then
            Logger.Info("   Files LDDC04.fail and LDDC05.fail deleted because the detected PEP version is 5.3")
          End If

          ' Both deletions run whether or not the files were found; the check above only decides
          ' the log message.
          FileDeleteEx(Path.Combine(s_rootFolder, "LDDC04.fail"))
          FileDeleteEx(Path.Combine(s_rootFolder, "LDDC05.fail"))

          If Not File.Exists(Path.Combine(s_rootFolder, "LDDB05.fail")) Then
            Logger.WarnFormat("   WARNING: LDDB05.fail not found in {0} - Please contact Ralsaro Support to check your APD Manual", s_rootFolder)
          End If
        Else
          ' Manual is not based on release 5.3 - remove unexpected LDD file
          Dim s_LDDB05_file As String = Path.Combine(s_rootFolder, "LDDB05.fail")

          If File.Exists(s_LDDB05_file) Then
            Logger.InfoFormat("   File LDDB05.fail deleted because the detected PEP version is {0}", p_s_pep_version_short)
          End If

          ' As in the 5.3 branch, the deletion runs regardless; the existence check only controls
          ' the log line.
          FileDeleteEx(s_LDDB05_file)

          If p_s_pep_version_short = "5.4" Then
            If File.Exists(Path.Combine(s_rootFolder, "LDDC04.fail")) AndAlso File.Exists(Path.Combine(s_rootFolder, "LDDC05.fail")) Then
              Logger.WarnFormat("   WARNING: LDDC04.fail and LDDC05.fail files are available in {0} - Please delete the file LDDC05.fail if you are using NSS/OIS 3.0.4", s_rootFolder)
            End If
          End If
        End If

        Return True

      Catch ex As Exception
        Logger.Error("An error occurred while processing NSC.xml", ex)

      End Try

      Return False
    End Function


#End Region

#End Region

  End Class

End Namespace
