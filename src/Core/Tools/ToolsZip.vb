Imports System.IO
Imports System.IO.Compression

Namespace Core

''' <summary>
''' Zip archives
''' </summary>
Public Module ToolsZip

    ''' <summary>
    ''' Extract every entry of an archive into a folder, overwriting the files that are there
    ''' </summary>
    Public Sub ExtractZipToFolder(ByVal p_s_zipFile As String, ByVal p_s_folder As String)
        ModInit.Logger.DebugFormat("   Extract {0} to {1}", Path.GetFileName(p_s_zipFile), p_s_folder)
        Using m_o_zip As ZipArchive = ZipFile.OpenRead(p_s_zipFile)
            For Each m_o_entry As ZipArchiveEntry In m_o_zip.Entries
                Dim m_s_target As String = Path.Combine(p_s_folder, m_o_entry.FullName)
                If String.IsNullOrEmpty(m_o_entry.Name) Then
                    Directory.CreateDirectory(m_s_target)
                Else
                    Directory.CreateDirectory(Path.GetDirectoryName(m_s_target))
                    m_o_entry.ExtractToFile(m_s_target, True)
                End If
            Next
        End Using
    End Sub

End Module

End Namespace
