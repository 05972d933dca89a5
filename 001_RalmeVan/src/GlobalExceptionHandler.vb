' Global Web API exception handling. The handler replaces the failed response with a fixed
' plain-text 500 message. The logger writes each exception as an Error row to the APILogs table
' through RalmeVanDbContext. Log runs inside the pipeline and swallows its own failures, so
' logging raises no second error. LogManual is the shared entry point for code that catches
' exceptions itself, and it falls back to the Windows Application event log when the database
' write fails.
Imports System.Web.Http.ExceptionHandling
Imports System.Web.Http.Results
Imports System.Threading
Imports System.Dynamic
Imports System.Web.Http
Imports System.Net.Http
Imports System.Net

Public Class GlobalExceptionHandler
    Inherits ExceptionHandler

    Public Overrides Sub Handle(context As ExceptionHandlerContext)
        Dim exception As Exception = context.Exception

        ' No exception details reach the client; the result carries only the generic message and
        ' the originating request.
        context.Result = New TextPlainErrorResult() With {
             .Request = context.ExceptionContext.Request,
             .Content = "There was an unknown error detected, please contact support."
            }
    End Sub

    Private Class TextPlainErrorResult
        Implements IHttpActionResult

        Public Property Request As HttpRequestMessage

        Public Property Content As String


        ''' <summary>
        ''' Builds the response synchronously and wraps it in a completed task. The request is
        ''' attached so the response is tied to the request that failed.
        ''' </summary>
        Public Function ExecuteAsync(cancellationToken As CancellationToken) As Task(Of HttpResponseMessage) _
            Implements IHttpActionResult.ExecuteAsync
            Dim response As New HttpResponseMessage(HttpStatusCode.InternalServerError)
            response.Content = New StringContent(Content)
            response.RequestMessage = Request

            Return Task.FromResult(response)
        End Function
    End Class
End Class

Public Class GlobalExceptionLogger
    Inherits ExceptionLogger

    ''' <summary>
    ''' Reached through the base class's LogAsync after ShouldLog has accepted the exception, so a
    ''' given logger instance stores each exception once. Timestamps are in UTC.
    ''' </summary>
    Public Overrides Sub Log(ByVal context As System.Web.Http.ExceptionHandling.ExceptionLoggerContext)
        Try
            Using dbc As New Data.RalmeVanDbContext
                Dim newAPILog As New Data.APILog
                newAPILog.APILogDateTime = Date.UtcNow
                newAPILog.APILogLevel = "Error"
                newAPILog.ApiName = "RalmeVan"
                ' The message takes the form Error #, then the exception's HResult, a space and
                ' the exception message.
                newAPILog.Message = "Error #: " & context.Exception.HResult.ToString() & " " & context.Exception.Message
                newAPILog.Request = context.Request.Content.ToString()
                newAPILog.StackTrace = context.Exception.StackTrace
                ' Only the inner exception's message, not its stack trace, is appended to the
                ' stack trace after a marker. The nested Try keeps a failure here from losing the
                ' whole row.
                If context.Exception.InnerException IsNot Nothing Then
                    Try
                        newAPILog.StackTrace &= "</br></br>"
                        newAPILog.StackTrace &= "INNER EXCEPTION"
                        newAPILog.StackTrace &= "</br></br>"
                        newAPILog.StackTrace &= context.Exception.InnerException.Message
                    Catch ex As Exception

                    End Try
                End If

                dbc.APILogs.Add(newAPILog)
                dbc.SaveChanges()
            End Using

        Catch ex As Exception
            'Catch silently
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Log, this stores no request content and no HResult, and it is not gated by ShouldLog,
    ''' so calling it twice for one exception writes two rows.
    ''' </summary>
    Public Shared Sub LogManual(ByVal exception As Exception)
        Try
            Using dbc As New Data.RalmeVanDbContext
                Dim newAPILog As New Data.APILog
                newAPILog.APILogDateTime = Date.UtcNow
                newAPILog.APILogLevel = "Error"
                newAPILog.ApiName = "RalmeVan"
                newAPILog.Message = exception.Message
                newAPILog.StackTrace = exception.StackTrace
                If exception.InnerException IsNot Nothing Then
                    Try
                        newAPILog.StackTrace &= "</br></br>"
                        newAPILog.StackTrace &= "INNER EXCEPTION"
                        newAPILog.StackTrace &= "</br></br>"
                        newAPILog.StackTrace &= exception.InnerException.Message
                    Catch ex As Exception

                    End Try
                End If

                dbc.APILogs.Add(newAPILog)
                dbc.SaveChanges()
            End Using
        Catch ex As Exception
            ' The event log write is not wrapped in a Try, so a failure there propagates to the
            ' caller.
            Dim errorlog As New System.Diagnostics.EventLog("Application")
            errorlog.Source = "RalmeVan"
            errorlog.WriteEntry("RalmeVan GlobalExceptionLogger Error. Error: " & ex.Message, EventLogEntryType.Error)
        End Try
    End Sub
End Class
