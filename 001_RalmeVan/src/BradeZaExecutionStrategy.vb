' Decides which failures Entity Framework should retry. A SqlException is retried when any of its
' errors carries a number from a fixed list, and a TimeoutException is always retried. The retry
' count and delay come from the base class, either its defaults or the values passed in.
Imports System.Data.Entity.Infrastructure
Imports System.Data.SqlClient
Imports System.Linq

Public Class BradeZaExecutionStrategy
    Inherits DbExecutionStrategy

    Public Sub New()
    End Sub

    Public Sub New(maxRetryCount As Integer, maxDelay As TimeSpan)
        MyBase.New(maxRetryCount, maxDelay)
    End Sub

    Protected Overrides Function ShouldRetryOn(ex As Exception) As Boolean
        Dim shouldRetry As Boolean = False
        Dim sqlEx As SqlException = TryCast(ex, SqlException)
        If sqlEx IsNot Nothing Then
            Dim numbers As Integer() = {1205, -2, 2601, 40613, 40501, 40197, 10929, 10928, 10060, 10054, 10053, 233, 64, 20, 40, 53}
            ' One matching error among several is enough to retry. Any other exception returns
            ' False and fails at once.
            If sqlEx.Errors.Cast(Of SqlError).Any(Function(x) numbers.Contains(x.Number)) Then
                shouldRetry = True
            Else
                'Do not retry
            End If
        End If

        If TypeOf ex Is TimeoutException Then
            shouldRetry = True
        End If

        Return shouldRetry
    End Function

End Class
