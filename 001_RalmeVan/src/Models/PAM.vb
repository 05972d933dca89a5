Imports System.ComponentModel.DataAnnotations

Namespace Models
''' <summary>
''' Groups the request models as nested classes, so other code names them as PAM.Request,
''' PAM.RequestEvent and so on.
''' </summary>
Public Class PAM
    ''' <summary>
    ''' The Required attributes take effect only when DataAnnotations validation is run on the
    ''' object. Request inherits every field here, so all requests share these rules.
    ''' </summary>
    Public Class baseRequest
        <Required>
        Public Property RequestedBy As String
        <Required>
        Public Property RequestorEmail As String
        <Required>
        Public Property RequestorPhone As String
        <Required>
        Public Property RequestorIP As String
        ''' <summary>
        ''' DurationDays is an Integer, which always holds a value (0 by default), so Required never
        ''' rejects a missing duration.
        ''' </summary>
        <Required>
        Public Property DurationDays As Integer
        ''' <summary>
        ''' Notes has no Required attribute, so it may be Nothing or empty.
        ''' </summary>
        Public Property Notes As String
    End Class
    Public Class Request
        Inherits baseRequest
        ''' <summary>
        ''' Unlike the inherited fields, DataCenterCode has no Required, so a Request may arrive
        ''' without it.
        ''' </summary>
        Public Property DataCenterCode As String
    End Class
    ''' <summary>
    ''' Has no validation attributes. Besides the requestor fields, it adds an id, a type, a
    ''' timestamp, a status pair and CompanyCode.
    ''' </summary>
    Public Class RequestInfo
        Public Property RequestId As Integer
        Public Property Type As String
        Public Property DateTime As DateTime
        Public Property RequestedBy As String
        Public Property RequestorIP As String
        Public Property RequestorEmail As String
        Public Property DataCenterCode As String
        Public Property Status As String
        Public Property StatusDetail As String
        Public Property DurationDays As Integer
        Public Property Notes As String
        Public Property CompanyCode As String
    End Class
    Public Class RequestInfoDetail
        Inherits RequestInfo
        ''' <summary>
        ''' Events is Nothing until assigned, so readers should handle both Nothing and an empty
        ''' list.
        ''' </summary>
        Public Property Events As List(Of RequestEvent)
    End Class
    ''' <summary>
    ''' Only EventBy and EventByIP are Required. Every other field may be left unset.
    ''' </summary>
    Public Class RequestEventInfo
        Public Property Notes As String
        <Required>
        Public Property EventBy As String
        <Required>
        Public Property EventByIP As String
        Public Property ApprovalURL As String
        Public Property RequestorEmail As String
        Public Property EventNotes As String
        Public Property AccountPassword As String
    End Class
    ''' <summary>
    ''' Adds the event's Type and DateTime to the event fields it inherits.
    ''' </summary>
    Public Class RequestEvent
        Inherits RequestEventInfo
        Public Property Type As String
        Public Property DateTime As DateTime
    End Class
    ''' <summary>
    ''' Holds the same Status and StatusDetail pair that RequestInfo carries.
    ''' </summary>
    Public Class RequestStatus
        Public Property Status As String
        Public Property StatusDetail As String
    End Class
    ''' <summary>
    ''' Holds request fields and one event's fields in a single flat object.
    ''' </summary>
    Public Class RequestReport
        Public Property RequestId As Integer
        ''' <summary>
        ''' The Request-prefixed properties match RequestInfo fields (RequestType for Type, for
        ''' example), and the Event-prefixed ones match RequestEvent fields.
        ''' </summary>
        Public Property RequestType As String
        Public Property RequestDateTime As DateTime
        Public Property RequestedBy As String
        Public Property RequestorIP As String
        Public Property RequestorEmail As String
        Public Property RequestDataCenterCode As String
        Public Property RequestStatus As String
        Public Property RequestStatusDetail As String
        Public Property RequestDurationDays As Integer
        Public Property RequestNotes As String
        Public Property RequestCompanyCode As String
        Public Property EventType As String
        Public Property EventNotes As String
        Public Property EventBy As String
        Public Property EventByIP As String
        Public Property EventDateTime As DateTime
    End Class
    ''' <summary>
    ''' None of these three strings is Required, so validation accepts an empty instance.
    ''' </summary>
    Public Class RequestActivationInfo
        Public Property ActivatedByIp As String
        Public Property ActivationCode As String
        Public Property AccountPassword As String
    End Class
End Class
End Namespace
