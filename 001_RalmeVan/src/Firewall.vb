' Plain data shape for one firewall rule, with every field marked Required so data-annotation
' validation rejects a rule missing any of them.
Imports System.ComponentModel.DataAnnotations

Public Class Firewall
    Class Rule
        <Required>
        Public Property Name As String
        <Required>
        Public Property AllowFromIP As String
        <Required>
        Public Property Port As String
        <Required>
        Public Property PortType As String
        <Required>
        Public Property AllowToIP As String
    End Class
End Class
