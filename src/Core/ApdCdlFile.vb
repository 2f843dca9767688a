' Locates CDL ini files from a list of known names and reads their version from the file's
' content, not from its name. Find takes the first match, reuses the file's own name as its regex
' pattern and parses it again. That second parse goes through the ParseVersion override, which
' reads the second line of the file. Only a major version results, so a second line "069" gives
' 69.0. Existence is not required, so any file object with a path validates true.
Imports System.IO
Imports APD2PEP.Core.ModConfig

Namespace Core

''' <summary>
''' Manage CDLnnn.ini file
''' </summary>
''' <remarks>CDLnnn.ini  comes from genereted from the exe 32KB_THL_Setup.exe and execute in SetREF.bat
''' The file contains one line with "4" and second line is a 3 digit describing the current version</remarks>
Public Class ApdCdlFile
    Inherits ApdResource

#Region "Private Constants"
    Private Const C_I_FILE_LINE_INDEX As Int16 = 2 'Line index (starts in 1)  where we have the version
    Private Const C_I_DEFAULT_INNER_VERSION As Integer = -1
#End Region

#Region "Private fields"
    Private m_s_fileNamePattern As String
    Private m_s_searchFileNamePattern As String
    Private m_i_innerVersion As Integer
#End Region

#Region "Properties"
    Public Overrides ReadOnly Property FileNamePattern As String
        Get
            Return CustomFileNamePattern
        End Get
    End Property

    ''' <summary>
    ''' This stays Nothing until Find sets it, so the regex step in Parse is skipped during the
    ''' first parse inside FindAll.
    ''' </summary>
    Public Property CustomFileNamePattern As String

    Public Property CustomSearchFileName As String

    Public Property ResInnerVersion As Integer
        Get
            Return m_i_innerVersion
        End Get
        Protected Set(value As Integer)
            m_i_innerVersion = value
        End Set
    End Property
#End Region

#Region "ctors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(p_s_FullFileName As String)
        MyBase.New(p_s_FullFileName)
    End Sub
#End Region

#Region "Overrides behaviors"
    Public Overrides Sub OnInitDefaultRequirement()
        MyBase.OnInitDefaultRequirement()
        RequireExist = False
        RequireVersion = True
    End Sub

    Public Overloads Overrides Function Validate() As Boolean
        IsValid = (InnerFileInfo IsNot Nothing)
        If RequireExist Then IsValid = IsValid And Exists
        If RequireVersion Then
        End If
        Return IsValid
    End Function
#End Region

#Region "Methods"
    Public Shared Function FindAllByKnowFileName(ByVal p_s_folder As String) As Dictionary(Of String, ApdCdlFile)
        Dim m_o_result As New Dictionary(Of String, ApdCdlFile)
        ' Each known name is searched on its own. Names with no file are left out, and each key is
        ' the searched name, not the found file name.
        For Each m_S_fileName As String In G_AS_CDL_FILENAMES
            Dim m_o_file As ApdCdlFile = ApdCdlFile.Find(p_s_folder, m_S_fileName)
            If m_o_file IsNot Nothing Then
                m_o_result.Add(m_S_fileName, m_o_file)
            End If
        Next
        Return m_o_result
    End Function

    Public Shared Shadows Function Find(ByVal p_s_folder As String, ByVal p_s_searchPattern As String) As ApdCdlFile
        Dim m_o_results As List(Of ApdCdlFile) = ApdResource.FindAll(Of ApdCdlFile)(p_s_folder, p_s_searchPattern, p_b_ensureIsValid:=False, p_i_maxRresult:=1)
        If m_o_results.Count < 1 Then Return Nothing
        Dim m_o_file As ApdCdlFile = m_o_results(0)
        m_o_file.CustomSearchFileName = p_s_searchPattern
        ' Using the file's own name as the pattern makes the next Parse match the regex and call
        ' ParseVersion. Validate is run again afterwards because Parse alone does not update
        ' IsValid.
        m_o_file.CustomFileNamePattern = m_o_file.Name
        m_o_file.Parse(m_o_file.FullName)
        m_o_file.Validate()
        Return m_o_file
    End Function

    Protected Overrides Sub ParseVersion(p_o_matches As Text.RegularExpressions.Match)
        If Me.Exists Then
            Call Me.ExtractInnerVersion()
            ' Only the major part comes from the file, so an inner version of 69 gives 69.0; a
            ' missing file leaves ResVersion unchanged.
            ResVersion = New Version(ResInnerVersion, 0)
        End If
    End Sub

    ''' <summary>
    ''' Read the content of the file in order to extract the inner version
    ''' File content should be "CDLn.TXTBBB.SHT" where n is 4 and BBB is 3 digitrs
    ''' </summary>
    Protected Sub ExtractInnerVersion()
        Dim m_s_line As String = String.Empty

        Using m_o_reader As TextReader = System.IO.File.OpenText(Me.FullName)
            For i As Integer = 1 To C_I_FILE_LINE_INDEX
                m_s_line = m_o_reader.ReadLine()
            Next

            Dim m_i_innerVersion As Integer
            If Not Integer.TryParse(m_s_line, m_i_innerVersion) Then
                ResInnerVersion = C_I_DEFAULT_INNER_VERSION
            End If
            ResInnerVersion = m_i_innerVersion
        End Using
    End Sub
#End Region

End Class

End Namespace
