Imports Microsoft.Win32

Namespace Core

''' <summary>
''' Registry reading
''' </summary>
Public Module ToolsRegistry

    ''' <summary>
    ''' Read a string value
    ''' </summary>
    ''' <param name="p_s_keyPath">Full key path, starting with the hive (HKEY_CURRENT_USER\...)</param>
    ''' <param name="p_s_valueName">Name of the value</param>
    ''' <param name="p_s_default">Returned when the key or the value is missing</param>
    Public Function GetStrRegValueEx(ByVal p_s_keyPath As String, ByVal p_s_valueName As String, ByVal p_s_default As String) As String
        Dim m_o_value As Object = Registry.GetValue(p_s_keyPath, p_s_valueName, p_s_default)
        If m_o_value Is Nothing Then Return p_s_default
        Return m_o_value.ToString()
    End Function

End Module

End Namespace
