Namespace Core

''' <summary>
''' Status archive with a fixed name, in the INDOBJ folder: a zip of the TXT status files that the
''' update extracts into the "PEP_SDK\perf data status" folder. It must exist and has no version.
''' </summary>
Public Class ApdStatusFile
    Inherits ApdResource

#Region "Private constants"
    Private Const C_S_IO_FILESEARCHPATERNS As String = "Status.zip"
    Private Const C_S_REGEX_FILEPATTERNS As String = "Status.zip"
#End Region

#Region "Properties"
    Public Overrides ReadOnly Property FileNamePattern As String
        Get
            Return C_S_REGEX_FILEPATTERNS
        End Get
    End Property
#End Region

#Region "ctor"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(p_s_fileName As String)
        MyBase.New(p_s_fileName)
    End Sub
#End Region

#Region "Overrides behaviors"
    Public Overrides Sub OnInitDefaultRequirement()
        MyBase.OnInitDefaultRequirement()
        RequireVersion = False
    End Sub
#End Region

#Region "Methods"
    Public Shared Shadows Function Find(p_s_folder As String) As ApdStatusFile
        ' Returns the first match without checking validity, or Nothing when the folder holds no
        ' such file.
        Return ApdResource.FindOne(Of ApdStatusFile)(p_s_folder, C_S_IO_FILESEARCHPATERNS)
    End Function
#End Region
End Class

End Namespace
