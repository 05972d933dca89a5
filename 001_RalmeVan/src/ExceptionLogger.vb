' Base exception logger that lets each logger instance record a given exception at most once. The
' interface entry point checks the context and asks ShouldLog. Only then does it call the
' overridable LogAsync, whose default runs the Log hook, which is empty here, so subclasses
' override Log or LogAsync. Deduplication uses a list of logger instances stored in the
' exception's Data dictionary under LoggedByKey.
Imports System.Web.Http.ExceptionHandling
Imports System.Web.Http.Results
Imports System.Threading
Imports System.Dynamic
Imports System.Web.Http
Imports System.Diagnostics.Contracts

Public MustInherit Class ExceptionLogger
    Implements IExceptionLogger

    Friend Const LoggedByKey As String = "MS_LoggedBy"

    Private Function IExceptionLogger_LogAsync(context As ExceptionLoggerContext, cancellationToken As CancellationToken) As Task Implements IExceptionLogger.LogAsync
        If context Is Nothing Then
            Throw New ArgumentNullException("context")
        End If
        Dim exceptionContext As ExceptionContext = context.ExceptionContext

        Contract.Assert(exceptionContext IsNot Nothing)

        If ShouldLog(context) = False Then
            Return Task.CompletedTask
        End If

        Return LogAsync(context, cancellationToken)
    End Function

    Public Overridable Function LogAsync(ByVal context As ExceptionLoggerContext, cancellationToken As CancellationToken) As Task
        Log(context)
        Return Task.CompletedTask
    End Function

    Public Overridable Sub Log(ByVal context As ExceptionLoggerContext)

    End Sub

    Public Overridable Function ShouldLog(context As ExceptionLoggerContext) As Boolean
        If context Is Nothing Then
            Throw New ArgumentNullException("context")
        End If
        Dim exceptionContext As ExceptionContext = context.ExceptionContext

        Contract.Assert(exceptionContext IsNot Nothing)

        Dim data As IDictionary = exceptionContext.Exception.Data

        ' If Data is missing or read-only there is nowhere to record the logger, so the exception
        ' is always logged.
        If data Is Nothing OrElse data.IsReadOnly Then
            Return True
        Else
            Dim loggers As ICollection(Of Object)

            If data.Contains(LoggedByKey) Then
                Dim obj As Object = data(LoggedByKey)
                loggers = TryCast(obj, ICollection(Of Object))
                ' A value of another type under the key is left untouched, and logging goes ahead
                ' without recording this logger.
                If loggers Is Nothing Then
                    Return True
                End If

                ' Example: the first call from a logger creates the list holding it and returns
                ' True. A repeat call from the same instance returns False. A different logger
                ' instance is appended and also returns True.
                If loggers.Contains(Me) Then
                    Return False
                End If
            Else
                loggers = New List(Of Object)()
                data.Add(LoggedByKey, loggers)
            End If

            Contract.Assert(loggers IsNot Nothing)
            loggers.Add(Me)

            Return True
        End If
    End Function
End Class
