Namespace Helpers
''' <summary>
''' An authentication bound to the data center that has this domain, as
''' UtilitiesController makes it.
''' </summary>
Partial Public Class AzureAuthenticate

    Public Enum AuthApplication
        Azure
        AzureRM
    End Enum

    Public ReadOnly Property AccessToken As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' A Graph token of the data center whose domain this is; throws when no data center has it.
    ''' </summary>
    Public Sub New(Domain As String, Application As AuthApplication)
        Dim code As String
        Using db As New Data.RalmeVanDbContext
            code = db.dradario_DataCenters.AsNoTracking().Where(Function(t) t.Domain = Domain).Select(Function(t) t.DataCenterCode).FirstOrDefault()
        End Using
        If code Is Nothing Then Throw New Exception("No data center has the domain " & Domain & ".")
        AccessToken = getAccessToken(AzureScope.Graph, code)
    End Sub

End Class
End Namespace
