Public Class cwbradeza_ResellerConfiguredDataCenter
    Public Property ResellerID As Integer
    Public Property DataCenterCode As String
    ''' <summary>
    ''' Lacks the cwbradeza_ prefix, so Entity Framework's ClassName plus Id key convention does
    ''' not match it.
    ''' </summary>
    Public Property ResellerConfiguredDataCenterId As Integer
End Class
