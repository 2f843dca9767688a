' Represents LIM archives whose major and minor versions are encoded in the name: "LIM_10_3.zip"
' parses to 10.3, and BuildFileName turns 10.3 back into that name without zero padding. FindAll
' keeps only existing files with a non-zero version.
Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection

Namespace Core

''' <summary>
''' Managing APD2PEP LIM_nnn_mmm.zip file
''' </summary>
''' <remarks>
''' Its complicated beacause he can be in a specific format using [Plant]_Blabstuff syntax.  
''' It is possible to extract specific manifest from the archive
''' </remarks>
Public Class ApdLimFile
    Inherits ApdResource

#Region "Private constants"
    Private Const C_S_IO_FILESEARCHPATERNS As String = "LIM_*_*.zip"

    ''' <summary>
    ''' Each part allows one or two digits. A name found by the disk pattern but not matched here,
    ''' such as "LIM_A_B.zip", keeps version 0.0 and is dropped as invalid.
    ''' </summary>
    Private Const C_S_REGEX_FILENAMEPATTERN As String = "LIM_(?'MainVersion'\d{1,2})_(?'MinorVersion'\d{1,2}).zip"
    Private Const C_S_FILENAMEPATTERN As String = "LIM_{0}_{1}.zip"
#End Region

#Region "Properties"
    Public Overrides ReadOnly Property FileNamePattern As String
        Get
            Return C_S_REGEX_FILENAMEPATTERN
        End Get
    End Property
#End Region

#Region "ctors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal filename As String)
        MyBase.New(filename)
    End Sub

#End Region

#Region "Shared methods"
    Public Shared Shadows Function BuildFileName(ByVal p_o_version As Version) As String
        If p_o_version Is Nothing Then Throw New ArgumentNullException("Missing version")

        Return String.Format(C_S_FILENAMEPATTERN, p_o_version.Major, p_o_version.Minor)
    End Function

    Public Shared Shadows Function FindAll(ByVal p_s_folder As String) As Dictionary(Of String, ApdLimFile)
        Dim m_o_limfiles As List(Of ApdLimFile) = ApdResource.FindAll(Of ApdLimFile)(p_s_folder, C_S_IO_FILESEARCHPATERNS)
        Dim m_o_results As New Dictionary(Of String, ApdLimFile)
        Call m_o_limfiles.ForEach(
             Sub(item)
                 ' Keys are file names, which are distinct within one folder search.
                 m_o_results.Add(item.Name, item)
             End Sub)
        Return m_o_results
    End Function
#End Region

End Class

End Namespace
