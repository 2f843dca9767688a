Imports log4net.Appender
Imports log4net.Core

Namespace Core.Log

''' <summary>
''' log4net appender that raises <see cref="MessageLogged"/> for each message it receives
''' </summary>
Public Class MessageLoggedAppender
    Inherits AppenderSkeleton

    Public Event MessageLogged As EventHandler(Of MessageLoggedEventArgs)

    Protected Overrides Sub Append(ByVal p_o_loggingEvent As LoggingEvent)
        RaiseEvent MessageLogged(Me, New MessageLoggedEventArgs(p_o_loggingEvent))
    End Sub
End Class

End Namespace
