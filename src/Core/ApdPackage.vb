' Models one APD source folder and the resource files found in it. CreateFromFolder runs three
' steps in a fixed order: the constructor checks the root folder and derives the INDOBJ and EXTOBJ
' paths, Load searches those folders for each resource kind, and Validate folds the resources'
' presence and validity into IsValid. SkipNSCCDL comes from the root XML file and decides whether
' the NSC file is loaded and whether it is required. ToDictionary turns the loaded state into
' labelled text that ToLog and ToString both reuse.
Imports APD2PEP.Core.Log

Namespace Core
    ''' <summary>
    ''' represents an APD folder containing Apd source files
    ''' </summary>
    <DebuggerDisplay("[IsValid={IsValid}][PackageName={ResXmlRoot.PackageName}][RootFolder={RootFolder}]")> _
    Public Class ApdPackage
        Implements IValid, IToLog, IToDictionary

        'New naming convention for sub-folder container the objects to be loaded in PEP
        <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
        Public Const C_S_INDOBJ_FOLDER As String = "INDOBJ"
        ''' <summary>
        ''' Sibling of INDOBJ under the root folder; the NSC file and the CDL files are searched
        ''' here rather than in INDOBJ.
        ''' </summary>
        <DebuggerBrowsable(DebuggerBrowsableState.Never)> _
        Public Const C_S_EXTOBJ_FOLDER As String = "EXTOBJ"

        ''' <summary>
        ''' Stays False until Validate runs, so a package that has only been built and loaded
        ''' reports itself as not valid.
        ''' </summary>
        Private m_b_IsValid As Boolean = False
        ''' <summary>
        ''' Set only by InitRootFolder, and only after the folder is known to exist.
        ''' </summary>
        Private m_s_rootFolder As String = String.Empty
        ''' <summary>
        ''' Built from the root with Path.Combine; whether this subfolder exists is never checked
        ''' here.
        ''' </summary>
        Private m_s_indObjPath As String = String.Empty
        Private m_s_extObjPath As String = String.Empty

        Private m_b_skipNSCCDL As Boolean = False

        Property ResXmlRoot As ApdXmlRootFile
        Property ResCompanyFile As ApdCompanyFile
        Property ResStatusFile As ApdStatusFile
        ''' <summary>
        ''' Starts as an empty dictionary so the property is never Nothing before Load; Load then
        ''' replaces it with whatever FindAll returns.
        ''' </summary>
        Property ResLimFiles As New Dictionary(Of String, ApdLimFile)
        Property ResXmlFiles As New Dictionary(Of String, ApdXmlFile)
        Property ResNscFile As ApdNscFile
        Property ResApdAddOnsFile As ApdAddOnsFile
        Property ResCdlFiles As New Dictionary(Of String, ApdCdlFile)
        ''' <summary>
        ''' Filled by Load from the root XML file; if that file is not found it keeps its default of
        ''' False, so the NSC file is then searched for and required.
        ''' </summary>
        Property SkipNSCCDL As Boolean

        Public ReadOnly Property RootFolder() As String
            Get
                Return m_s_rootFolder
            End Get
        End Property
        Public ReadOnly Property IndobjPath() As String
            Get
                Return m_s_indObjPath
            End Get
        End Property
        Public ReadOnly Property ExtobjPath() As String
            Get
                Return m_s_extObjPath
            End Get
        End Property

        ''' <summary>
        ''' Hidden so that every instance goes through InitRootFolder and always has an existing
        ''' root folder.
        ''' </summary>
        Private Sub New()
        End Sub
        ''' <summary>
        ''' Gives subclasses the same root folder checks; an empty or missing folder throws before
        ''' any resource is loaded.
        ''' </summary>
        Protected Sub New(ByVal p_s_rootFolder As String)
            InitRootFolder(p_s_rootFolder)
        End Sub


        ''' <summary>
        ''' Init a package from its INDOBJ folder
        ''' </summary>
        Public Shared Function CreateFromIndObjFolder(ByVal p_s_folder As String) As ApdPackage
            ' The given folder is not checked to be named INDOBJ; its parent is taken as the
            ' package root, and both subfolder paths are then rebuilt from that parent.
            Dim l_oDI As New System.IO.DirectoryInfo(p_s_folder)
            Return CreateFromFolder(p_s_apdRootFolder:=l_oDI.Parent.FullName)
        End Function

        ''' <summary>
        ''' Init a package from a Apd source folder
        ''' </summary>
        ''' <param name="p_s_apdRootFolder">the root folder which contains INDOBJ & EXTOBJ 'ApdPackage.IndobjPath'</param>
        Public Shared Function CreateFromFolder(ByVal p_s_apdRootFolder As String) As ApdPackage
            ' Order matters: Load needs the paths set by the constructor, and Validate needs the
            ' resources set by Load.
            Dim l_o_pack As New ApdPackage(p_s_rootFolder:=p_s_apdRootFolder)
            Load(l_o_pack)
            l_o_pack.Validate()
            Return l_o_pack
        End Function

        Public Property IsValid As Boolean Implements IValid.IsValid
            Get
                Return m_b_IsValid
            End Get
            Protected Set(ByVal value As Boolean)
                m_b_IsValid = value
            End Set
        End Property

        ''' <summary>
        ''' Validate the current package instance
        ''' </summary>
        ''' <remarks>
        ''' Dont forget to call from children classes
        ''' </remarks>
        Public Overridable Function Validate() As Boolean Implements IValid.Validate
            ' With SkipNSCCDL set, the NSC check is left out, because Load never searched for that
            ' file and ResNscFile is still Nothing.
            If SkipNSCCDL Then
                IsValid = ValidateApdResource(ResXmlRoot, True, True) _
                   AndAlso ValidateApdResource(ResCompanyFile, True, True) _
                   AndAlso ValidateApdResource(ResStatusFile, True, True) _
                   AndAlso (ResLimFiles.Count >= 0) _
                   AndAlso (New List(Of ApdLimFile)(ResLimFiles.Values).TrueForAll(Function(i) ValidateApdResource(i, True, True))) _
                   AndAlso (ResXmlFiles.Count >= 0) _
                   AndAlso (New List(Of ApdXmlFile)(ResXmlFiles.Values).TrueForAll(Function(i) ValidateApdResource(i, True, True))) _
                   AndAlso ValidateApdResource(ResApdAddOnsFile, False, False)
            Else
                IsValid = ValidateApdResource(ResXmlRoot, True, True) _
                    AndAlso ValidateApdResource(ResCompanyFile, True, True) _
                    AndAlso ValidateApdResource(ResStatusFile, True, True) _
                    AndAlso ValidateApdResource(ResNscFile, True, True) _
                    AndAlso (ResLimFiles.Count >= 0) _
                    AndAlso (New List(Of ApdLimFile)(ResLimFiles.Values).TrueForAll(Function(i) ValidateApdResource(i, True, True))) _
                    AndAlso (ResXmlFiles.Count >= 0) _
                    AndAlso (New List(Of ApdXmlFile)(ResXmlFiles.Values).TrueForAll(Function(i) ValidateApdResource(i, True, True))) _
                    AndAlso ValidateApdResource(ResApdAddOnsFile, False, False)
            End If
            Return IsValid
        End Function

        ''' <summary>
        ''' Validate an APD resource file
        ''' </summary>
        ''' <param name="p_o_item">the resource file</param>
        ''' <param name="p_b_requireValid">resource.IsValid must be true</param>
        ''' <param name="p_b_requireExist">non empty resource is expected</param>
        Private Function ValidateApdResource(ByVal p_o_item As IApdResource, ByVal p_b_requireValid As Boolean, ByVal p_b_requireExist As Boolean) As Boolean
            ' A missing resource fails only when it is required to exist; for example, Nothing
            ' with p_b_requireExist=True gives False, and with False gives True.
            If (p_o_item Is Nothing) Then Return Not p_b_requireExist
            ' A resource that is present is checked for IsValid only when p_b_requireValid is
            ' True.
            Return If(p_b_requireValid = True, p_o_item.IsValid, True)
        End Function

        Public Function ToDictionary() As System.Collections.Generic.Dictionary(Of String, String) Implements IToDictionary.ToDictionary
            ' The padded labels differ by their trailing spaces, and each is added once, so the
            ' initializer does not hit a duplicate key.
            Dim l_oD As New Dictionary(Of String, String) From {
                {"Validated package ? :", If(IsValid = True, "yes", "no")},
                {"Root folder ", Me.RootFolder},
                {"INDOBJ folder", Me.IndobjPath},
                {"EXTOBJ Folder", Me.ExtobjPath},
                {"Resource - Root Xml file", If(ResXmlRoot Is Nothing, "not found", ResXmlRoot.ToDictionary().ToStringEx("[{0}={1}] "))},
                {"Resource - Company file ", If(ResCompanyFile Is Nothing, "not found", ResCompanyFile.ToDictionary().ToStringEx("[{0}={1}] "))},
                {"Resource - Status file  ", If(ResStatusFile Is Nothing, "not found", ResStatusFile.ToDictionary().ToStringEx("[{0}={1}] "))},
                {"Resource - NSC file     ", If(ResNscFile Is Nothing, "not found", ResNscFile.ToDictionary().ToStringEx("[{0}={1}] "))},
                {"Resource - Add_ons file ", If(ResApdAddOnsFile Is Nothing, "not found", ResApdAddOnsFile.ToDictionary().ToStringEx("[{0}={1}] "))}
            }
            ' Each LIM file then gets its own entry keyed with a 1-based index, such as "LIM1 - "
            ' and "LIM2 - ", in the dictionary's enumeration order.
            l_oD.Add("LIM packages", If(ResLimFiles Is Nothing, "not found", String.Format("{0} file(s)", ResLimFiles.Count)))
            Dim l_i_index As Integer = 1
            If ResLimFiles IsNot Nothing Then
                For Each l_o_cur As ApdLimFile In ResLimFiles.Values
                    l_oD.Add(String.Format("{1}{0:#0} - ", l_i_index, "LIM"), l_o_cur.ToDictionary().ToStringEx("[{0}={1}] "))
                    l_i_index += 1
                Next
            End If
            ' The index is reset for each group; the "XML" and "CDL" prefixes keep keys from
            ' different groups distinct.
            l_oD.Add("XML packages", If(ResXmlFiles Is Nothing, "not found", String.Format("{0} file(s)", ResXmlFiles.Count)))
            l_i_index = 1
            If ResXmlFiles IsNot Nothing Then
                For Each l_o_cur As ApdXmlFile In ResXmlFiles.Values
                    l_oD.Add(String.Format("{1}{0:#0} - ", l_i_index, "XML"), l_o_cur.ToDictionary().ToStringEx("[{0}={1}] "))
                    l_i_index += 1
                Next
            End If
            ' CDL files are listed here even though Validate never checks them.
            l_oD.Add("CDL files", If(ResCdlFiles Is Nothing, "not found", String.Format("{0} file(s)", ResCdlFiles.Count)))
            l_i_index = 1
            If ResCdlFiles IsNot Nothing Then
                For Each l_o_cur As ApdCdlFile In ResCdlFiles.Values
                    l_oD.Add(String.Format("{1}{0:#0} - ", l_i_index, "CDL"), l_o_cur.ToDictionary().ToStringEx("[{0}={1}] "))
                    l_i_index += 1
                Next
            End If

            Return l_oD
        End Function

        ''' <summary>
        ''' Both optional parameters are passed straight to the dictionary's ToLog extension, so the
        ''' log shows the same entries as ToDictionary.
        ''' </summary>
        Public Sub ToLog(Optional p_s_pattern As String = "{0}={1}", Optional p_b_debugLogLevel As Boolean = True) Implements IToLog.ToLog
            ToDictionary().ToLog(p_s_pattern, p_b_debugLogLevel)
        End Sub

        Public Overrides Function ToString() As String
            Return ToDictionary().ToStringEx("")
        End Function

        ''' <summary>
        ''' check & init the package root folder
        ''' </summary>
        Private Sub InitRootFolder(ByVal p_s_rootFolder As String)
            ' The empty check comes first, so an empty path throws ArgumentNullException rather
            ' than the folder-not-found error.
            If (String.IsNullOrEmpty(p_s_rootFolder)) Then Throw New ArgumentNullException("Missing APD package path")
            If (System.IO.Directory.Exists(p_s_rootFolder) = False) Then Throw New ArgumentOutOfRangeException("Apd package folder not found")

            ' Fields are assigned only after both checks pass, so a thrown exception leaves no
            ' partly set root.
            m_s_rootFolder = p_s_rootFolder
            m_s_indObjPath = System.IO.Path.Combine(m_s_rootFolder, C_S_INDOBJ_FOLDER)
            m_s_extObjPath = System.IO.Path.Combine(m_s_rootFolder, C_S_EXTOBJ_FOLDER)
        End Sub

        ''' <summary>
        ''' Load all resources
        ''' </summary>
        Protected Shared Sub Load(ByRef p_o_item As ApdPackage)
            ' The root XML file must be read first because its SkipNSCCDL value decides below
            ' whether the NSC file is searched for.
            With p_o_item
                .ResXmlRoot = ApdXmlRootFile.Find(.RootFolder)
                If .ResXmlRoot IsNot Nothing Then .SkipNSCCDL = .ResXmlRoot.SkipNSCCDL
                ' The company, status, LIM, XML and add-ons resources are all searched for in
                ' INDOBJ.
                .ResCompanyFile = ApdCompanyFile.Find(.m_s_indObjPath, "Company")
                .ResStatusFile = ApdStatusFile.Find(.m_s_indObjPath)
                .ResLimFiles = ApdLimFile.FindAll(.m_s_indObjPath)
                .ResXmlFiles = ApdXmlFile.FindAll(.m_s_indObjPath)
                ' When skipped, ResNscFile keeps its current value, which is Nothing for a new
                ' package, and ToDictionary then reports it as not found.
                If Not .SkipNSCCDL Then .ResNscFile = ApdNscFile.Find(.m_s_extObjPath, "")
                .ResApdAddOnsFile = ApdAddOnsFile.Find(.m_s_indObjPath)
                ' CDL files are loaded from EXTOBJ even when SkipNSCCDL is set; only the NSC
                ' search is skipped.
                .ResCdlFiles = ApdCdlFile.FindAllByKnowFileName(.m_s_extObjPath)
            End With
        End Sub

    End Class
End Namespace
