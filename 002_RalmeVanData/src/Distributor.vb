''' <summary>
''' Carries a distributor's name, postal and contact details as strings, plus two nullable Boolean
''' settings, SubPartnersEnabled and RequireOrderCode, whose Nothing value stays distinct from
''' False.
''' </summary>
Public Class Distributor
    Public Property DistributorId As Integer
    Public Property Name As String
    Public Property Address1 As String
    Public Property Address2 As String
    Public Property City As String
    Public Property State As String
    Public Property Zip As String
    Public Property Phone As String
    Public Property Website As String
    Public Property SubPartnersEnabled As Boolean?
    Public Property Country As String
    Public Property RequireOrderCode As Boolean?
End Class
