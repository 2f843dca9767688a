' Represents the Lsp archive located by its fixed name. With both requirements off, any path gives
' a valid object, and the version is never read.
Namespace Core

Public Class ApdLspFile
    Inherits ApdResource

#Region "Private constants"
    Private Const C_S_REGEX_FILENAMEPATTERN As String = "Lsp.zip"
    Private Const C_S_IO_FILESEARCHPATERNS As String = "Lsp.zip"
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

#Region "Overrides behaviors"
    Public Overrides Sub OnInitDefaultRequirement()
        MyBase.OnInitDefaultRequirement()
        RequireExist = False
        RequireVersion = False
    End Sub
#End Region

#Region "Shared Methods"
    Public Shared Shadows Function Find(ByVal p_s_folder As String) As ApdLspFile
        ' Uses FindOne, so only the first top-directory match is kept, without a validity filter;
        ' the result is Nothing if nothing is found.
        Return ApdResource.FindOne(Of ApdLspFile)(p_s_folder, C_S_IO_FILESEARCHPATERNS)
    End Function
#End Region

End Class

End Namespace
