Namespace Core

''' <summary>
''' File information
''' </summary>
Public Module ToolsIo

    ''' <summary>
    ''' File version of an executable or a library
    ''' </summary>
    Public Function GetFileVersion(ByVal p_s_file As String) As Version
        Dim m_o_info As FileVersionInfo = FileVersionInfo.GetVersionInfo(p_s_file)
        Return New Version(m_o_info.FileMajorPart, m_o_info.FileMinorPart, m_o_info.FileBuildPart, m_o_info.FilePrivatePart)
    End Function

End Module

End Namespace
