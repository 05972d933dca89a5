' A plain data record with no logic: integer identifiers, a TotalUsers count, two nullable ids
' that may be Nothing, and an overridable EntityCount reference.
Partial Public Class EntityCountsApplication
    Public Property EntityCountsApplicationId As Integer
    Public Property EntityCountId As Integer
    Public Property ApplicationId As Integer
    Public Property AssociatedApplicationId As Integer
    Public Property TotalUsers As Integer
    Public Property ClientApplicationId As Integer?
    Public Property ApplicationServiceApplicationId As Integer?

    Public Overridable Property EntityCount As EntityCount
End Class
