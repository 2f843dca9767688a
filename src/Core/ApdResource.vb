Imports System.IO
Imports System.Text.RegularExpressions

Namespace Core
    ''' <summary>
    '''   Represents a standart APD resource
    ''' </summary>
    ''' <remarks>Conceptually a ApdResource can be any file type either if it's a single file or a file zipped</remarks>
    <DebuggerDisplay("[Name={Name}][ResVersion={ResVersion}][IsValid={IsValid}][Exists={Exists}]")>
    Public MustInherit Class ApdResource
        Implements IApdResource
        Implements IToLog
        Implements IToDictionary
        Implements IComparable(Of ApdResource)

#Region "Const"
        ''' <summary>
        ''' Group names that subclass patterns may define. A missing group parses as 0.
        ''' </summary>
        Protected Const REGGROUP_MainVersion As String = "MainVersion"
        Protected Const REGGROUP_MinorVersion As String = "MinorVersion"
#End Region

#Region "Private fields"
        ''' <summary>
        ''' Requirement to consider valid or not the resource
        ''' </summary>
        ''' <remarks></remarks>
        Private m_b_RequireVersion As Boolean

        ''' <summary>
        ''' Requirement to consider valid or not the resource
        ''' </summary>
        ''' <remarks></remarks>
        Private m_b_RequireExist As Boolean

        Private m_b_IsValid As Boolean = False
        ''' <summary>
        ''' 0.0 means "no version" to Validate and ToDictionary.
        ''' </summary>
        Private m_o_ResVersion As Version = New Version(0, 0)
        Private m_o_InnerFileInfo As FileInfo = Nothing
#End Region

#Region "Properties"
        ''' <summary>
        ''' Get or set the search pattern used to identify the resource
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>
        ''' A pattern can be specified in order to use standard search on disk. But some resources does not heavy the same searchFilter and fileName filter
        ''' </remarks>
        MustOverride ReadOnly Property FileNamePattern As String

        ''' <summary>
        ''' A file name is not enough to identify uniquely any APD resource
        ''' </summary>
        ''' <remarks>
        ''' Some resources file name contains a version data
        ''' </remarks>
        Public Overridable Property RequireVersion As Boolean
            Get
                Return Me.m_b_RequireVersion
            End Get
            Protected Set(value As Boolean)
                Me.m_b_RequireVersion = value
            End Set
        End Property

        ''' <summary>
        ''' Flag to describe when a resource must exist or not to be valid
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Property RequireExist As Boolean
            Get
                Return Me.m_b_RequireExist
            End Get
            Protected Set(value As Boolean)
                Me.m_b_RequireExist = value
            End Set
        End Property

        Public Property IsValid As Boolean Implements IApdResource.IsValid
            Get
                Return Me.m_b_IsValid
            End Get
            Protected Set(value As Boolean)
                Me.m_b_IsValid = value
            End Set
        End Property

        Public Property InnerFileInfo As FileInfo
            Get
                Return Me.m_o_InnerFileInfo
            End Get
            Protected Set(value As FileInfo)
                Me.m_o_InnerFileInfo = value
            End Set
        End Property

        ''' <summary>
        ''' Version of the resource
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ResVersion As Version
            Get
                Return Me.m_o_ResVersion
            End Get
            Protected Set(value As Version)
                Me.m_o_ResVersion = value
            End Set
        End Property

        ''' <summary>
        ''' Name of the resource
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Name() As String
            Get
                Return If(Me.InnerFileInfo IsNot Nothing, Me.InnerFileInfo.Name, String.Empty)
            End Get
        End Property

        ''' <summary>
        ''' Full name of the resource
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property FullName() As String
            Get
                Return If(Me.InnerFileInfo IsNot Nothing, Me.InnerFileInfo.FullName, String.Empty)
            End Get
        End Property

        ''' <summary>
        ''' Physical existence of the resource
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Exists() As Boolean
            Get
                Return If(Me.InnerFileInfo IsNot Nothing, Me.InnerFileInfo.Exists, False)
            End Get
        End Property
#End Region

#Region "Ctors"
        ''' <summary>
        ''' Initialize ApdResource object
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            'REM : To be used when resource does not change file name after version change
            Me.OnInitDefaultRequirement()
        End Sub

        ''' <summary>
        ''' Initialize ApdResource object
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(ByVal p_s_fullFileName As String)
            'REM : To be used when resource MAIN version is needed
            Me.OnInitDefaultRequirement()
            ' OnInitDefaultRequirement runs from this constructor before derived field setters and
            ' constructor bodies. Overrides that read derived state see it unset until
            ' SetFullFileName runs it again.
            Me.SetFullFileName(p_s_fullFileName)
        End Sub
#End Region

#Region "Overrides behaviors"
        ''' <summary>
        ''' Called after full filename is set, and allow to retrieve additional informations from file name
        ''' </summary>
        ''' <param name="p_o_matches"></param>
        ''' <remarks></remarks>
        Public Overridable Sub OnParseFileName(p_o_matches As Match)
            ' Overrides are called even when the match failed, so they must check Success.
            If (p_o_matches.Success = False) Then Exit Sub

        End Sub

        ''' <summary>
        '''   Configure requirements to consider resource valid
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Sub OnInitDefaultRequirement()
            'REM : To be used when resource does not change file name after version change
            Me.m_b_RequireVersion = True
            ' Overrides call base first and then relax these flags.
            Me.m_b_RequireExist = True
        End Sub

        Public Sub SetFullFileName(ByVal fullFileName As String)
            ' Requirements are reset on every parse, so any earlier change to RequireExist or
            ' RequireVersion is lost.
            Me.OnInitDefaultRequirement()
            Me.Parse(fullFileName)
            ' Validate reads InnerFileInfo and ResVersion, so it must follow Parse.
            Me.Validate()
        End Sub

        ''' <summary>
        ''' Ensure file is valid
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function Validate() As Boolean
            '-- Standart validation
            Me.IsValid = (Me.InnerFileInfo IsNot Nothing)
            If Me.RequireExist Then
                Me.IsValid = Me.IsValid And Me.Exists
            End If
            If Me.RequireVersion Then
                ' Either part being non-zero is enough: 0.5 passes and 0.0 fails. Build and
                ' revision are ignored.
                Me.IsValid = Me.IsValid AndAlso (Me.ResVersion IsNot Nothing) AndAlso (Me.ResVersion.Major > 0 OrElse Me.ResVersion.Minor > 0)
            End If

            Return Me.IsValid
        End Function
#End Region

#Region "Methods"
        ''' <summary>
        ''' Extract main version
        ''' </summary>
        ''' <param name="p_o_matches"></param>
        ''' <remarks></remarks>
        Protected Overridable Sub ParseVersion(ByVal p_o_matches As Match)
            If (p_o_matches.Success = False) Then Exit Sub

            ' PadLeft(1) turns a missing group into "0". A digit run beyond Integer range makes
            ' Parse throw OverflowException.
            Dim m_i_major As Integer = Integer.Parse(p_o_matches.Groups(REGGROUP_MainVersion).Value.PadLeft(1, "0"c))
            Dim m_i_minor As Integer = Integer.Parse(p_o_matches.Groups(REGGROUP_MinorVersion).Value.PadLeft(1, "0"c))

            Me.ResVersion = New Version(m_i_major, m_i_minor)
        End Sub

        ''' <summary>
        ''' Get as much information we can from file name
        ''' </summary>
        ''' <param name="fullFilename">The full file name</param>
        ''' <remarks></remarks>
        Protected Sub Parse(ByVal fullFilename As String)
            If String.IsNullOrEmpty(fullFilename) Then
                ' Throws ArgumentNullException when the file name is Nothing or empty.
                Throw New ArgumentNullException("fullFilename")
            End If

            ' FileInfo does not require the file to exist. Existence is checked later by Exists.
            Me.InnerFileInfo = New FileInfo(fullFilename)

            ' An empty pattern skips version parsing entirely. Matching ignores case and is
            ' unanchored, and "." in the patterns matches any character.
            If String.IsNullOrEmpty(Me.Name) = False AndAlso String.IsNullOrEmpty(Me.FileNamePattern) = False Then
                Dim m_o_regex As New Regex(Me.FileNamePattern, RegexOptions.IgnoreCase)
                Dim m_o_matches As Match = m_o_regex.Match(Me.Name)
                ' ParseVersion runs before OnParseFileName.
                Call Me.ParseVersion(m_o_matches)
                Call Me.OnParseFileName(m_o_matches)
            End If
        End Sub

        Public Shared Function FindOne(Of T As {ApdResource, New})(p_s_folder As String, p_s_searchPattern As String, Optional p_en_searchOption As IO.SearchOption = IO.SearchOption.TopDirectoryOnly) As T
            ' Returns the first file GetFiles returns, without checking validity. GetFiles does
            ' not guarantee any order.
            Dim m_o_results = ApdResource.FindAll(Of T)(p_s_folder, p_s_searchPattern, p_b_ensureIsValid:=False, p_i_maxRresult:=1, p_en_searchOption:=p_en_searchOption)
            If m_o_results.Count <= 0 Then Return Nothing
            Return m_o_results(0)
        End Function

        ''' <summary>
        ''' Find all APD resource in specified folder using pattern specified
        ''' </summary>
        ''' <typeparam name="T"></typeparam>
        ''' <param name="p_s_folder">Folder to search in</param>
        ''' <param name="p_s_searchPattern">Search pattern to find resources (using standard find method)</param>
        ''' <param name="p_i_maxRresult">Maximum number of resources to find</param>
        ''' <returns></returns>
        ''' <remarks>We use NULLABLE just to demonstrate.If we really want to have null values, we must replace ?(for parameter p_maxRresult) by "As T = Nothing"</remarks>
        Public Shared Function FindAll(Of T As {ApdResource, New})(p_s_folder As String, p_s_searchPattern As String, Optional p_b_ensureIsValid As Boolean = True, Optional p_i_maxRresult? As Integer = Nothing, Optional p_en_searchOption As IO.SearchOption = IO.SearchOption.TopDirectoryOnly) As List(Of T)
            Dim m_o_outputs As New List(Of T)
            ' A missing folder gives an empty list, not an exception.
            If Directory.Exists(p_s_folder) = False Then Return m_o_outputs

            ' Uses Windows wildcards. A pattern with a three-character extension such as "*.ver"
            ' also matches longer extensions that start with it.
            Dim m_as_files() As String = Directory.GetFiles(path:=p_s_folder, searchPattern:=p_s_searchPattern, searchOption:=p_en_searchOption)
            Dim m_i_resultCounter As Integer = 0

            For Each m_S_file As String In m_as_files
                ' Always uses the parameterless constructor, so logic in derived constructors that
                ' take arguments is skipped.
                Dim m_o_item As T = Activator.CreateInstance(Of T)
                m_o_item.SetFullFileName(m_S_file)

                ' Only kept items are counted, so the maximum applies to returned results. A
                ' missing maximum means no limit.
                If p_b_ensureIsValid = False OrElse m_o_item.IsValid = True Then
                    m_o_outputs.Add(m_o_item)
                    m_i_resultCounter += 1
                End If

                If p_i_maxRresult.HasValue AndAlso m_i_resultCounter >= p_i_maxRresult.Value Then
                    Return m_o_outputs
                End If
            Next

            Return m_o_outputs
        End Function

        ''' <summary>
        ''' Convert info to dictionnary
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function ToDictionary() As System.Collections.Generic.Dictionary(Of String, String) Implements IToDictionary.ToDictionary
            Dim m_o_result As New Dictionary(Of String, String) From {
                {"Name", Me.Name},
                {"Path", Me.FullName}}

            ' "Exist" is reported when it is required or when the file is present.
            If Me.RequireExist OrElse Me.Exists Then
                m_o_result.Add(key:="Exist", value:=CStr(Me.Exists))
            End If

            ' "Version" is reported when it is required or when it is non-zero.
            If Me.RequireVersion OrElse ((Me.ResVersion IsNot Nothing) AndAlso (Me.ResVersion.Major > 0 OrElse Me.ResVersion.Minor > 0)) Then
                m_o_result.Add(key:="Version", value:=Me.ResVersion.ToString)
            End If

            Return m_o_result
        End Function

        ''' <summary>
        ''' Log resouce information to log file
        ''' </summary>
        ''' <param name="p_s_pattern"></param>
        ''' <param name="p_b_debugLogLevel"></param>
        ''' <remarks></remarks>
        Public Overridable Sub ToLog(Optional ByVal p_s_pattern As String = "{0}={1}", Optional ByVal p_b_debugLogLevel As Boolean = True) Implements IToLog.ToLog
            APD2PEP.Core.Log.ToolsLog.ToLog(Me.ToDictionary, p_s_pattern, p_b_debugLogLevel)
        End Sub

        ''' <summary>
        ''' Compare two APDResource by version.
        ''' 10.1 > 10.0
        ''' </summary>
        ''' <param name="other">The resource to compare to</param>
        ''' <returns>Less or equal to 0 if 'other' is greater than this, see <seealso cref="[IComparable].CompareTo" /></returns>
        ''' <remarks></remarks>
        Public Function CompareTo(other As ApdResource) As Integer Implements IComparable(Of ApdResource).CompareTo
            If other Is Nothing Then Return 1
            ' Compares by version only: 10.1 is greater than 10.0, and 0.0.1 is greater than 0.0.
            ' Nothing sorts first.
            Return Me.ResVersion.CompareTo(other.ResVersion)
        End Function
#End Region

    End Class
End Namespace
