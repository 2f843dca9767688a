Imports System.IO
Imports log4net

Namespace Core

''' <summary>
''' Logger and file operations that log what they do
''' </summary>
Public Module ModInit

    ''' <summary>
    ''' Application logger
    ''' </summary>
    Public ReadOnly Logger As ILog = LogManager.GetLogger(GetType(ModInit))

    ''' <summary>
    ''' Create a folder and its parents when missing
    ''' </summary>
    ''' <param name="p_s_folder">Folder to create</param>
    ''' <param name="p_b_whatIf">True only logs what would be created</param>
    ''' <returns>The folder</returns>
    Public Function CreateDirectoryEx(ByVal p_s_folder As String, ByVal p_b_whatIf As Boolean) As DirectoryInfo
        Dim m_o_folder As New DirectoryInfo(p_s_folder)
        If Not m_o_folder.Exists Then
            Logger.DebugFormat("   Create folder {0}", m_o_folder.FullName)
            If Not p_b_whatIf Then m_o_folder.Create()
        End If
        Return m_o_folder
    End Function

    ''' <summary>
    ''' Copy a file
    ''' </summary>
    ''' <param name="p_s_sourceFile">File to copy</param>
    ''' <param name="p_s_destFile">Target file</param>
    ''' <param name="p_b_overwrite">Overwrite the target when it exists</param>
    ''' <param name="p_b_clearReadOnly">Clear the read-only flag of an existing target first, so that it can be overwritten</param>
    ''' <param name="p_b_debugLogLevel">True logs the copy at Debug level (detailed log only), False at Info level</param>
    Public Sub FileCopyEx(ByVal p_s_sourceFile As String, ByVal p_s_destFile As String, ByVal p_b_overwrite As Boolean, ByVal p_b_clearReadOnly As Boolean, ByVal p_b_debugLogLevel As Boolean)
        Dim m_s_message As String = String.Format("   Copy {0} to {1}", Path.GetFileName(p_s_sourceFile), p_s_destFile)
        If p_b_debugLogLevel Then
            Logger.Debug(m_s_message)
        Else
            Logger.Info(m_s_message)
        End If

        If p_b_clearReadOnly AndAlso File.Exists(p_s_destFile) Then
            File.SetAttributes(p_s_destFile, File.GetAttributes(p_s_destFile) And Not FileAttributes.ReadOnly)
        End If
        File.Copy(p_s_sourceFile, p_s_destFile, p_b_overwrite)
    End Sub

    ''' <summary>
    ''' Delete a file when it exists, even a read-only one
    ''' </summary>
    Public Sub FileDeleteEx(ByVal p_s_file As String)
        If Not File.Exists(p_s_file) Then Return

        Logger.DebugFormat("   Delete {0}", p_s_file)
        File.SetAttributes(p_s_file, FileAttributes.Normal)
        File.Delete(p_s_file)
    End Sub

    ''' <summary>
    ''' Check that files and folders can be written in a folder, by creating and deleting a test
    ''' file and a test folder in it
    ''' </summary>
    ''' <param name="p_s_folder">Folder to check</param>
    ''' <param name="p_b_checkFileWrite">Check that a file can be written</param>
    ''' <param name="p_b_checkFolderCreate">Check that a folder can be created</param>
    ''' <returns>False when a check fails</returns>
    Public Function EnsureFolderReadWrite(ByVal p_s_folder As String, ByVal p_b_checkFileWrite As Boolean, ByVal p_b_checkFolderCreate As Boolean) As Boolean
        Dim m_s_testPath As String = Path.Combine(p_s_folder, "APD2PEP_" & Guid.NewGuid().ToString("N"))
        Try
            If p_b_checkFileWrite Then
                File.WriteAllText(m_s_testPath, String.Empty)
                File.Delete(m_s_testPath)
            End If
            If p_b_checkFolderCreate Then
                Directory.CreateDirectory(m_s_testPath)
                Directory.Delete(m_s_testPath)
            End If
            Return True
        Catch ex As Exception
            Logger.Error("No write access right on folder " & p_s_folder, ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Check that a destination folder exists and can be written
    ''' </summary>
    Public Function EnsureDestinationFolderValidity(ByVal p_s_folder As String) As Boolean
        If Not Directory.Exists(p_s_folder) Then
            Logger.ErrorFormat("Destination folder not found: {0}", p_s_folder)
            Return False
        End If
        Return EnsureFolderReadWrite(p_s_folder, True, True)
    End Function

    ''' <summary>
    ''' Write a version file (see <see cref="ApdVersionFile"/>: its name carries the version)
    ''' </summary>
    ''' <param name="p_s_fileName">Full name of the version file</param>
    ''' <param name="p_o_version">Version written in the file</param>
    ''' <param name="p_i_fieldCount">Number of version parts written</param>
    ''' <returns>False when the file can not be written</returns>
    Public Function CreateVERFile(ByVal p_s_fileName As String, ByVal p_o_version As Version, ByVal p_i_fieldCount As Integer) As Boolean
        Try
            Logger.DebugFormat("   Write version file {0}", p_s_fileName)
            File.WriteAllText(p_s_fileName, p_o_version.ToString(p_i_fieldCount))
            Return True
        Catch ex As Exception
            Logger.Error("Version file can not be written: " & p_s_fileName, ex)
        End Try
        Return False
    End Function

End Module

End Namespace
