' Represents the add-on archive found by its fixed name; it needs neither existence nor a version
' to be valid, so its version stays 0.0.
Namespace Core

Public Class ApdAddOnsFile
    Inherits ApdResource

#Region "Private constants"
    Private Const C_S_IO_FILESEARCHPATERNS As String = "Add_ons.zip"
    Private Const C_S_REGEX_FILEPATTERNS As String = "Add_ons.zip"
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
        RequireExist = False
        RequireVersion = False
    End Sub
#End Region

#Region "Methods"
    Public Shared Shadows Function Find(p_s_folder As String) As ApdAddOnsFile
        ' Takes the first file of that name in the top folder, without checking validity, and
        ' returns Nothing when the folder or the file is missing.
        Return ApdResource.FindOne(Of ApdAddOnsFile)(p_s_folder, C_S_IO_FILESEARCHPATERNS)
    End Function
#End Region
End Class

End Namespace
