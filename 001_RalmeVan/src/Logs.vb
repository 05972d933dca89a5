''' <summary>
''' Log records: each Log identifies one operation for a company code and holds a list of
''' timestamped LogDetail messages under it.
''' </summary>
Public Class Logs
    Public Class Log
        Public Property LogID As String
        Public Property operation As String
        Public Property DateTime As DateTime
        Public Property message As String
        Public Property CompanyCode As String
        Public Property Details As List(Of LogDetail)
    End Class

    Public Class LogDetail
        Public Property DateTime As DateTime
        Public Property message As String
    End Class
End Class
