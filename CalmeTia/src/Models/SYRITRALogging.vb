' Static wrapper over one named NLog logger. Each of the four level methods passes the exception
' to NLog's exception overload when one is given, and otherwise logs only the message.
Imports NLog

Namespace Models
    Public Class SYRITRALogging
        ''' <summary>
        ''' Fetched once for the class, so NLog configuration for this logger name decides the
        ''' targets and minimum level of every call below.
        ''' </summary>
        Private Shared ReadOnly logger As ILogger = LogManager.GetLogger("SYRITRA Vision 2021")

        Public Shared Sub Debug(message As String, Optional ex As Exception = Nothing)
            If ex IsNot Nothing Then
                logger.Debug(ex, message)
            Else
                logger.Debug(message)
            End If
        End Sub

        Public Shared Sub [Error](message As String, Optional ex As Exception = Nothing)
            If ex IsNot Nothing Then
                logger.[Error](ex, message)
            Else
                logger.[Error](message)
            End If
        End Sub

        Public Shared Sub Warn(message As String, Optional ex As Exception = Nothing)
            If ex IsNot Nothing Then
                logger.Warn(ex, message)
            Else
                logger.Warn(message)
            End If
        End Sub

        Public Shared Sub Info(message As String, Optional ex As Exception = Nothing)
            If ex IsNot Nothing Then
                logger.Info(ex, message)
            Else
                logger.Info(message)
            End If
        End Sub

    End Class
End Namespace
