Imports System.Text.RegularExpressions
Imports System.Xml

Namespace Core

''' <summary>
''' Package description file, at the root of the APD package
''' </summary>
''' <remarks>
''' Fixed name Package.xml, one element whose attributes describe the package:
''' &lt;Package Name="A320 APD 069" SkipNSCCDL="false" /&gt;
''' The name is required; SkipNSCCDL is optional and defaults to false.
''' </remarks>
Public Class ApdXmlRootFile
    Inherits ApdResource

#Region "Private constants"
    Private Const C_S_IO_FILESEARCHPATERNS As String = "Package.xml"
    Private Const C_S_REGEX_FILENAMEPATTERN As String = "Package.xml"
    Private Const C_S_ATTR_PACKAGE_NAME As String = "Name"
    Private Const C_S_ATTR_SKIP_NSC_CDL As String = "SkipNSCCDL"
#End Region

#Region "Private fields"
    Private m_s_packageName As String = String.Empty
    Private m_b_skipNscCdl As Boolean = False
#End Region

#Region "Properties"
    Public Overrides ReadOnly Property FileNamePattern As String
        Get
            Return C_S_REGEX_FILENAMEPATTERN
        End Get
    End Property

    ''' <summary>
    ''' Name of the package
    ''' </summary>
    Public Property PackageName() As String
        Get
            Return Me.m_s_packageName
        End Get
        Protected Set(value As String)
            Me.m_s_packageName = value
        End Set
    End Property

    ''' <summary>
    ''' The package deploys no NSC file and needs none
    ''' </summary>
    Public Property SkipNSCCDL() As Boolean
        Get
            Return Me.m_b_skipNscCdl
        End Get
        Protected Set(value As Boolean)
            Me.m_b_skipNscCdl = value
        End Set
    End Property
#End Region

#Region "ctors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_s_fileName As String)
        MyBase.New(p_s_fileName)
    End Sub
#End Region

#Region "Overrides behaviors"
    Public Overrides Sub OnInitDefaultRequirement()
        MyBase.OnInitDefaultRequirement()
        ' The name carries no version: only the existence is required
        RequireVersion = False
    End Sub

    ''' <summary>
    ''' Read the package description from the file content
    ''' </summary>
    Public Overrides Sub OnParseFileName(p_o_matches As Match)
        MyBase.OnParseFileName(p_o_matches)
        If p_o_matches.Success = False OrElse Me.Exists = False Then Exit Sub

        Try
            Dim m_o_root As XElement = XDocument.Load(Me.FullName).Root
            Me.PackageName = CStr(m_o_root.Attribute(C_S_ATTR_PACKAGE_NAME))
            Me.SkipNSCCDL = CType(m_o_root.Attribute(C_S_ATTR_SKIP_NSC_CDL), Boolean?).GetValueOrDefault(False)
        Catch ex As XmlException
            ModInit.Logger.Warn("Package description file can not be read: " & Me.FullName, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Valid when the file exists and names the package
    ''' </summary>
    Public Overrides Function Validate() As Boolean
        Me.IsValid = MyBase.Validate() AndAlso Not String.IsNullOrEmpty(Me.PackageName)
        Return Me.IsValid
    End Function
#End Region

#Region "Methods"
    Public Shared Shadows Function Find(ByVal p_s_folder As String) As ApdXmlRootFile
        ' Returns the first match without checking validity, or Nothing when the folder holds no
        ' such file.
        Return ApdResource.FindOne(Of ApdXmlRootFile)(p_s_folder, C_S_IO_FILESEARCHPATERNS)
    End Function
#End Region
End Class

End Namespace
