''' <summary>
''' Pairs a data center, by optional ID and code, with its existing and new API key.
''' </summary>
Public Class DatacentersAPIKEY
    Public Property DataCenterID As Nullable(Of Integer)
    Public Property DataCenterCode As String
    Public Property ExistingDCAPIKey As String
    Public Property NewDCAPIKey As String
End Class
