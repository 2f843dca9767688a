Imports System.Runtime.CompilerServices
Imports System.Text

Namespace Core.Log

''' <summary>
''' Log helpers over name/value dictionaries
''' </summary>
Public Module ToolsLog

    ''' <summary>
    ''' Log one line per entry
    ''' </summary>
    ''' <param name="p_o_values">Entries to log</param>
    ''' <param name="p_s_pattern">Line format: {0} is the key, {1} the value</param>
    ''' <param name="p_b_debugLogLevel">True logs at Debug level (detailed log only), False at Info level</param>
    <Extension()>
    Public Sub ToLog(ByVal p_o_values As Dictionary(Of String, String), Optional ByVal p_s_pattern As String = "{0}={1}", Optional ByVal p_b_debugLogLevel As Boolean = True)
        For Each m_o_entry As KeyValuePair(Of String, String) In p_o_values
            Dim m_s_line As String = String.Format(p_s_pattern, m_o_entry.Key, m_o_entry.Value)
            If p_b_debugLogLevel Then
                ModInit.Logger.Debug(m_s_line)
            Else
                ModInit.Logger.Info(m_s_line)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Join the entries, each one formatted with the pattern ({0} is the key, {1} the value)
    ''' </summary>
    <Extension()>
    Public Function ToStringEx(ByVal p_o_values As Dictionary(Of String, String), ByVal p_s_pattern As String) As String
        Dim m_o_result As New StringBuilder()
        For Each m_o_entry As KeyValuePair(Of String, String) In p_o_values
            m_o_result.AppendFormat(p_s_pattern, m_o_entry.Key, m_o_entry.Value)
        Next
        Return m_o_result.ToString()
    End Function

End Module

End Namespace
