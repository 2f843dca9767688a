Namespace Core

''' <summary>
''' File names known to the update process
''' </summary>
Public Module ModConfig

    ''' <summary>
    ''' Known CDL files (reference and compare aircraft), as search patterns "*NAME": in a package's
    ''' EXTOBJ folder their names carry a prefix, in the PEP data folder they don't
    ''' </summary>
    Public ReadOnly G_AS_CDL_FILENAMES() As String = {"*CDLREF.INI", "*CDLCMP.INI"}

    ''' <summary>
    ''' File at the root of ADD_ONS\HSP (key) also copied into the subfolder (value)
    ''' </summary>
    Public ReadOnly G_S_HSP_FILE_TO_SUBFOLDER_MAPPING As New Dictionary(Of String, String) From {
        {"NSC.XML", "NSC_EXPORT"}}

    ''' <summary>
    ''' File at the root of ADD_ONS\LSP (key) also copied into the subfolder (value)
    ''' </summary>
    Public ReadOnly G_S_LSP_FILE_TO_SUBFOLDER_MAPPING As New Dictionary(Of String, String) From {
        {"NSC.XML", "NSC_EXPORT"}}

End Module

End Namespace
