' Represents version marker files named prefix_nnn.VER, with the main version taken from the name.
' FindLatest searches a folder for a prefix, rebuilds each hit with that prefix, keeps the valid
' ones and returns the highest by the CompareTo below. Both existence and a non-zero version are
' required.
Imports System.IO
Imports System.ComponentModel

Namespace Core

Public Class ApdVersionFile
    Inherits ApdResource
    Implements IComparable(Of ApdVersionFile)

#Region "Private constants"
    ''' <summary>
    ''' With the default prefix this becomes "Company(_(?'MainVersion'\d+)){0,1}.VER". There is no
    ''' minor group, so the minor part is always 0: "Company_069.VER" gives 69.0, and "Company.VER"
    ''' gives 0.0, which fails validation.
    ''' </summary>
    Private Const C_S_REGEX_FILENAMEPATTERN As String = "{0}(_(?'MainVersion'\d+)){{0,1}}.VER"
    Private Const C_S_IO_FILESEARCHPATERNS As String = "{0}*.VER"
    Private Const C_S_Default_PREFIX As String = "Company"
#End Region

#Region "Properties"

    <DefaultValue("Company")>
    Public Property NamePrefix As String

    Public Overrides ReadOnly Property FileNamePattern As String
        Get
            Return String.Format(C_S_REGEX_FILENAMEPATTERN, Me.NamePrefix)
        End Get
    End Property
#End Region

#Region "Ctors"
    Public Sub New()
        MyBase.New()
        Me.NamePrefix = C_S_Default_PREFIX
    End Sub

    Public Sub New(ByVal filename As String, p_s_prefixName As String)
        MyBase.New(filename)
        Me.NamePrefix = p_s_prefixName
        ' The base constructor parses before NamePrefix is assigned, so the name is parsed again
        ' once the prefix is in place.
        Me.SetFullFileName(filename)
    End Sub
#End Region

#Region "Ovrerides"
    Public Shared Function FindLatest(ByVal p_s_folder As String, Optional ByVal p_s_customprefix As String = C_S_Default_PREFIX) As ApdVersionFile
        Dim m_s_filePattern As String = String.Format(C_S_IO_FILESEARCHPATERNS, p_s_customprefix)
        ' Keeps only files that exist and have a non-zero version. FindAll builds the items with
        ' the default prefix, so each one is parsed again with the searched prefix.
        Dim m_o_files As List(Of ApdVersionFile) = ApdResource.FindAll(Of ApdVersionFile)(p_s_folder, m_s_filePattern, False)
        m_o_files = m_o_files.ConvertAll(Function(f) New ApdVersionFile(f.FullName, p_s_customprefix)).FindAll(Function(f) f.IsValid)

        If m_o_files Is Nothing OrElse m_o_files.Count < 1 Then
            Return Nothing
        End If

        m_o_files.Sort() 'Use CompareTo implementation in object to detect highest version file

        ' After the ascending sort, the last item holds the highest version.
        Return m_o_files(m_o_files.Count - 1)
    End Function

    Public Overrides Sub OnInitDefaultRequirement()
        MyBase.OnInitDefaultRequirement()
        Me.RequireExist = True
        Me.RequireVersion = True
    End Sub
#End Region

#Region "Implémentations"
    Public Function CompareTo(other As ApdVersionFile) As Integer Implements IComparable(Of ApdVersionFile).CompareTo
        If other Is Nothing Then Return 1
        Return Me.ResVersion.CompareTo(other.ResVersion)
    End Function
#End Region

End Class

End Namespace
