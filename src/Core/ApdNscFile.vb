' Represents an NSC XML file: its package name comes from the file-name prefix and its version
' from a header on its second line. Parse drives the steps. ParseVersion first resets the version
' to 0.0 and, if the file exists, reads the header. OnParseFileName then takes the prefix.
' Validity needs the file to exist and a non-empty inner version string; a non-zero ResVersion is
' not required.
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Core

''' <summary>
''' Managing of NSC.XML file
''' </summary>
''' <remarks>
''' NSC_APD2PEP_VERSION: nnn 
''' </remarks>

Public Class ApdNscFile
    Inherits ApdResource


#Region "Private Constants"
    Public Const C_S_OCTO_NAME As String = "NSC.XML"
    Private Const C_S_IO_FILESEARCHPATERNS As String = "*_NSC.xml"
    ''' <summary>
    ''' The prefix group is optional, so "Plant1_NSC.xml" gives package "Plant1" and a bare
    ''' "NSC.xml" gives an empty package.
    ''' </summary>
    Private Const C_S_REGEX_FILENAMEPATTERN As String = "((?'nsc'.*)_){0,1}NSC.xml"
    ''' <summary>
    ''' Trace to the group name used to extract APD name for NSC file name
    ''' </summary>
    ''' <remarks></remarks>
    Private Const C_S_REGGROUP_APD_NAME As String = "nsc"
    Private Const C_I_FILE_LINE_INDEX As Int16 = 2 'Line index (starts in 1)  where we have the version
    Private Const C_S_FILE_LINE_VERSION_HEADER As String = "NSC_APD2PEP_VERSION:"
    Private Const C_S_DEFAULT_INNER_VERSION As String = "000"
    Private Const C_I_DEFAULT_INNER_VERSION As Integer = 0
#End Region

#Region "Private fields"
    Private m_s_innerVersion As String
    Private m_s_PackageName As String


#End Region

#Region "Properties"
    Public Overrides ReadOnly Property FileNamePattern As String
        Get
            Return C_S_REGEX_FILENAMEPATTERN
        End Get
    End Property

    Public Property ResInnerVersion() As String
        Get
            Return Me.m_s_innerVersion
        End Get
        Protected Set(value As String)
            Me.m_s_innerVersion = value
        End Set
    End Property

    Public Property PackageName() As String
        Get
            Return Me.m_s_PackageName
        End Get
        Protected Set(value As String)
            Me.m_s_PackageName = value
        End Set
    End Property
#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal filename As String)
        MyBase.New(filename)
    End Sub
#End Region

#Region "Shared methods"
    ''' <summary>
    ''' The default pattern only finds prefixed names, so a bare file needs an override such as
    ''' C_S_OCTO_NAME. The first hit is returned without a validity filter.
    ''' </summary>
    Public Shared Function Find(ByVal p_s_folder As String, Optional ByVal p_s_overrideSearchPattern As String = "") As ApdNscFile
        Dim m_s_filePattern = C_S_IO_FILESEARCHPATERNS
        If Not String.IsNullOrEmpty(p_s_overrideSearchPattern) Then m_s_filePattern = p_s_overrideSearchPattern

        Return ApdResource.FindOne(Of ApdNscFile)(p_s_folder, m_s_filePattern)
    End Function
#End Region

#Region "Overrides"
    Protected Overrides Sub ParseVersion(p_o_matches As Text.RegularExpressions.Match)
        'Reset default versions
        Me.ResVersion = New Version(0, 0)

        If Me.Exists Then Call Me.ExtractInnerVersion()
    End Sub

    ''' <summary>
    ''' Read the content of the file in order to extract the inner version
    ''' </summary>
    Protected Sub ExtractInnerVersion()

        Dim m_s_line As String = String.Empty
        Dim m_s_version As String = String.Empty
        Dim m_i_innerVersion As Integer = 0

        Using m_o_reader As TextReader = System.IO.File.OpenText(Me.FullName)
            For i As Integer = 1 To C_I_FILE_LINE_INDEX
                m_s_line = m_o_reader.ReadLine()
            Next

            'Line format: NSC_APD2PEP_VERSION: nnn % mmm
            If Mid(m_s_line, 6, 20) = C_S_FILE_LINE_VERSION_HEADER Then
                ' The header fills characters 6 to 25, so characters 27 to 29 hold the number:
                ' five leading characters, the header, a space and "069" give "069" and 69.
                m_s_version = Mid(m_s_line, 27, 3)

                If Not Integer.TryParse(m_s_version, m_i_innerVersion) Then
                    m_i_innerVersion = C_I_DEFAULT_INNER_VERSION
                End If

            Else
                ' Without the header the string becomes "000", which keeps Validate passing. A
                ' Nothing line, from a file with fewer than two lines, skips the warning.
                m_s_version = C_S_DEFAULT_INNER_VERSION
                If m_s_line IsNot Nothing Then
                    ModInit.Logger.WarnFormat("     NSC.xml does not contains the file version => loaded as version 0.0")
                End If
            End If

            Me.ResInnerVersion = m_s_version

            ' A zero inner version gets build 1, so 0 gives 0.0.1 and 69 gives 69.0.0; an
            ' unversioned file therefore still compares above the 0.0 reset.
            Me.ResVersion = New Version(m_i_innerVersion, 0, If(m_i_innerVersion > 0, 0, 1))
        End Using
    End Sub

    Public Overrides Sub OnInitDefaultRequirement()
        MyBase.OnInitDefaultRequirement()
        RequireExist = True
        RequireVersion = True
    End Sub

    Public Overrides Sub OnParseFileName(p_o_matches As Match)
        MyBase.OnParseFileName(p_o_matches)
        ' When the name has no prefix, this group value is empty.
        Me.PackageName = p_o_matches.Groups(C_S_REGGROUP_APD_NAME).Value
    End Sub

    Public Overloads Overrides Function Validate() As Boolean
        '--------------------
        'Standart validation
        '--------------------
        Me.IsValid = (Me.InnerFileInfo IsNot Nothing)
        ' RequireExist is true here, so a missing file is invalid. The custom check below needs
        ' ResInnerVersion, which ExtractInnerVersion sets.
        If Me.RequireExist Then Me.IsValid = Me.IsValid And Me.Exists
        If Me.RequireVersion Then
        End If

        '--------------------
        'Custom validators
        '--------------------
        Me.IsValid = Me.IsValid AndAlso (Not String.IsNullOrEmpty(Me.ResInnerVersion))
        Return Me.IsValid
    End Function
#End Region

End Class

End Namespace
