Imports log4net.Core

Namespace Core.Log

''' <summary>
''' One message written to the log
''' </summary>
Public Class MessageLoggedEventArgs
    Inherits EventArgs

    Public ReadOnly Property LoggingEvent As LoggingEvent

    Public Sub New(ByVal p_o_loggingEvent As LoggingEvent)
        Me.LoggingEvent = p_o_loggingEvent
    End Sub
End Class

End Namespace
