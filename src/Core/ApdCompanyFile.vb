Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Core

''' <summary>
'''   Company mdb
''' </summary>
''' <remarks>
'''   Standard name: Company_nnn.mdb where nnn is the version of APD resource
'''   Eg: Company_069.mdb
''' </remarks>
Public Class ApdCompanyFile
    Inherits ApdResource

#Region "Private constant"
    ''' <summary>
    ''' The doubled braces survive String.Format as {0,1}. With prefix "Company", "Company_069.mdb"
    ''' gives MainVersion 69, and the missing minor group gives version 69.0.
    ''' </summary>
    Private Const C_S_REGEX_FILENAMEPATTERN As String = "{0}(_(?'MainVersion'\d+)){{0,1}}.mdb"
    ''' <summary>
    ''' Wildcard for Directory.GetFiles, for example "Company*.mdb".
    ''' </summary>
    Private Const C_S_IO_FILESEARCHPATERNS As String = "{0}*.mdb"

    Private Const C_S_Default_PREFIX As String = "Company"

    Private Const C_S_REGEX_PREFIX As String = "(?'Prefix'.+?)(_\d+){0,1}.mdb"
    Private Const C_S_REGGRP_PREFIX As String = "Prefix"
#End Region

#Region "Private fields"
    Private m_o_ResVersionFile As ApdVersionFile
#End Region

#Region "Properties"
    ''' <summary>
    '''   Prefix for filename of resource
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue("Company")>
    Public Property NamePrefix As String

    Public Overrides ReadOnly Property FileNamePattern As String
        Get
            Return String.Format(C_S_REGEX_FILENAMEPATTERN, Me.NamePrefix)
        End Get
    End Property

    ''' <summary>
    ''' Get the path of the related APD 2 PEP version file
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property VersionFileName() As String
        Get
            ' Always built with the default prefix, not NamePrefix. Version 69 gives
            ' "Company_069.VER".
            If Me.IsValid = False Then Return String.Empty

            Return String.Format("{0}_{1:000}.VER", C_S_Default_PREFIX, Me.ResVersion.Major)
        End Get
    End Property

    Public Property ResVersionFile() As ApdVersionFile
        Get
            Return Me.m_o_ResVersionFile
        End Get
        Protected Set(value As ApdVersionFile)
            Me.m_o_ResVersionFile = value

            ' A valid version file overrides the version parsed from the mdb name.
            If value IsNot Nothing AndAlso value.IsValid Then
                'L'info réel d'un fichier de version APD2PEP est la version qu'il indique
                Me.ResVersion = value.ResVersion
            End If
        End Set
    End Property

    Public ReadOnly Property IsEmpty() As Boolean
        Get
            ' A missing path, a missing file or a zero-length file all count as empty.
            If Me.InnerFileInfo Is Nothing Then Return True
            If Me.InnerFileInfo.Exists = False Then Return True
            Return (Me.InnerFileInfo.Length <= 0)
        End Get
    End Property
#End Region

#Region "ctors"
    ''' <summary>
    ''' Used by FindAll through Activator. The version-file lookup in the other constructor is not
    ''' run on this path.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.NamePrefix = C_S_Default_PREFIX
    End Sub

    Public Sub New(ByVal filename As String, Optional p_b_extractCustomprefix As Boolean = False)
        ' The base constructor parses before NamePrefix is assigned. That first pass runs with an
        ' empty prefix in the pattern and with RequireVersion still True.
        MyBase.New(filename)
        Me.NamePrefix = C_S_Default_PREFIX
        If p_b_extractCustomprefix Then
            Me.NamePrefix = ExtractNamePrefix(Me.Name)
            ' Re-parse now that the prefix is set. The requirements are reset and RequireVersion
            ' is cleared.
            Me.SetFullFileName(filename)
        End If
        ' Takes the version from the highest valid .VER in the same folder, searched with the
        ' default prefix.
        Me.FindLastestVersionFile()
    End Sub
#End Region

#Region "Overrides behaviors"
    Public Overrides Sub OnInitDefaultRequirement()
        MyBase.OnInitDefaultRequirement()
        ' During base construction the prefix is still empty, so the base requirement
        ' (RequireVersion True) stays for that pass.
        If String.IsNullOrEmpty(Me.NamePrefix) = False Then
            '$$ : On initialise les requis ici car si on est en mode resource standard, on aura pas le prefix donc cette valeur est la 
            Me.RequireVersion = False
        End If
    End Sub
#End Region

#Region "Methods"
    Function FindLastestVersionFile() As ApdVersionFile
        ' Needs InnerFileInfo to be set. When no valid .VER exists, the setter leaves ResVersion
        ' as parsed from the name.
        Me.ResVersionFile = ApdVersionFile.FindLatest(Me.InnerFileInfo.Directory.FullName, C_S_Default_PREFIX)

        If Me.ResVersionFile IsNot Nothing AndAlso Me.ResVersionFile.IsValid Then
            'L'info réel d'un fichier de version APD2PEP est la version qu'il indique
            Me.ResVersion = Me.ResVersionFile.ResVersion
        End If
        ' Revalidate, because ResVersion may have changed.
        Me.Validate()
        Return Me.ResVersionFile
    End Function

    ''' <summary>
    ''' FindOne uses the parameterless constructor, so the result's version comes from the file
    ''' name, not from a .VER file.
    ''' </summary>
    Public Shared Shadows Function Find(ByVal p_s_folder As String, Optional ByVal p_s_customprefix As String = C_S_Default_PREFIX) As ApdCompanyFile
        Dim m_s_filePattern As String = String.Format(C_S_IO_FILESEARCHPATERNS, p_s_customprefix)
        Return ApdResource.FindOne(Of ApdCompanyFile)(p_s_folder, m_s_filePattern)
    End Function
    '-----------------------------
    'Reference for registry regex: http://www.regular-expressions.info/named.html
    '-----------------------------
    Public Shared Function ExtractNamePrefix(ByVal p_s_name As String) As String
        ' Throws ArgumentNullException for an empty name, for no match, and for an empty Prefix
        ' group.
        If String.IsNullOrEmpty(p_s_name) Then
            Throw New ArgumentNullException("Missing name")
        End If

        'Prefix should be any char group repeated
        'This must match with MAIN version: nnn is 3 digits number 
        'This must match extension dot must . mdb
        Dim m_o_regex As New Regex(C_S_REGEX_PREFIX, RegexOptions.IgnoreCase)
        Dim m_o_matches As Match = m_o_regex.Match(p_s_name)

        If m_o_matches.Success = False Then
            Throw New ArgumentNullException("Prefix not found")
        End If

        Dim m_s_prefix As String = m_o_matches.Groups(C_S_REGGRP_PREFIX).Value
        If String.IsNullOrEmpty(m_s_prefix) Then
            Throw New ArgumentNullException("Prefix not found")
        End If

        Return m_s_prefix
    End Function
#End Region

End Class

End Namespace
