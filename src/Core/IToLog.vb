Namespace Core

''' <summary>
''' An object that writes its information to the log
''' </summary>
Public Interface IToLog
    ''' <summary>
    ''' Log one line per information item
    ''' </summary>
    ''' <param name="p_s_pattern">Line format: {0} is the item name, {1} its value</param>
    ''' <param name="p_b_debugLogLevel">True logs at Debug level (detailed log only), False at Info level</param>
    Sub ToLog(Optional ByVal p_s_pattern As String = "{0}={1}", Optional ByVal p_b_debugLogLevel As Boolean = True)
End Interface

End Namespace
