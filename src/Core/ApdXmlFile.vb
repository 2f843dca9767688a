' Represents XML archives versioned by name, such as "XML_2_15.zip" giving 2.15. BuildFileName
' does the reverse, and FindAll gathers the valid archives keyed by file name.
Imports System.Reflection

Namespace Core

''' <summary>
''' Manage XML_nnn_mmm.ZIP
''' </summary>
''' <remarks>
''' Its complicated beacause he can be in a specific format using [Plant]_BlabStuff syntax. 
''' It is possible to extract specific manifest from the archive
''' </remarks>
Public Class ApdXmlFile
    Inherits ApdResource


#Region "Private constants"
    Private Const C_S_IO_FILESEARCHPATERNS As String = "XML_*_*.zip"
    ''' <summary>
    ''' A part with three digits, as in "XML_100_1.zip", fails to match, so the file keeps 0.0 and
    ''' is treated as invalid.
    ''' </summary>
    Private Const C_S_REGEX_FILENAMEPATTERN As String = "XML_(?'MainVersion'\d{1,2})_(?'MinorVersion'\d{1,2}).zip"
    Private Const C_S_FILENAMEPATTERN As String = "XML_{0}_{1}.zip"
#End Region

#Region "Properties"
    Public Overrides ReadOnly Property FileNamePattern As String
        Get
            Return C_S_REGEX_FILENAMEPATTERN
        End Get
    End Property
#End Region

#Region "Ctors"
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

        ' Version 2.15 gives "XML_2_15.zip"; build and revision are ignored.
        Return String.Format(C_S_FILENAMEPATTERN, p_o_version.Major, p_o_version.Minor)
    End Function

    Public Shared Shadows Function FindAll(ByVal p_s_folder As String) As Dictionary(Of String, ApdXmlFile)
        ' The default ensureIsValid of True drops files that are missing or that parse to version
        ' 0.0.
        Dim m_o_xmlfiles As List(Of ApdXmlFile) = ApdResource.FindAll(Of ApdXmlFile)(p_s_folder, C_S_IO_FILESEARCHPATERNS)
        Dim m_o_results As New Dictionary(Of String, ApdXmlFile)
        Call m_o_xmlfiles.ForEach(
             Sub(item)
                 m_o_results.Add(item.Name, item)
             End Sub)
        Return m_o_results
    End Function
#End Region

End Class

End Namespace
