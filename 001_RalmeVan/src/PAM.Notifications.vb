Imports RalmeVan.Data

''' <summary>
''' One e-mail sent to partner users (PAMController's notifications), kept by Think.Dal.EF.
''' </summary>
Public Class MessageHistory
    Public Property PartnerId As Integer
    Public Property SentTo As String
    Public Property Subject As String
    Public Property Body As String
    Public Property SentDateTimeUtc As DateTime = DateTime.UtcNow

    Public Sub New(PartnerId As Integer, SentTo As String, Subject As String, Body As String)
        Me.PartnerId = PartnerId
        Me.SentTo = SentTo
        Me.Subject = Subject
        Me.Body = Body
    End Sub
End Class

Namespace Think.Dal
    Public Class EF
        ''' <summary>
        ''' Records the sent messages in the trace log; the recipients are written encrypted.
        ''' </summary>
        Public Shared Sub TrUseMessageHistory(Messages As List(Of MessageHistory), Encryption As Helpers.encryptionHelper)
            For Each m In Messages
                Trace.TraceInformation("Message to partner {0} at {1:u}: {2} [{3}]", m.PartnerId, m.SentDateTimeUtc, m.Subject, Encryption.encryptData(m.SentTo))
            Next
        End Sub
    End Class
End Namespace

Namespace Models.People
    ''' <summary>
    ''' Who is told of an event of a partner: the e-mail addresses of the partner's management
    ''' system (custom authentication) users that hold the role.
    ''' </summary>
    Public Class Notifications
        Public Property EventTypeId As Integer
        Public Property RoleId As Integer
        Public Property Emails As List(Of String)

        Public Shared Function GetNotificationsByEventTypeIdAndRoleId(PartnerId As Integer, EventTypeId As Integer, RoleId As Integer) As List(Of Notifications)
            Using db As New RalmeVanDbContext
                Dim emails = (From u In db.CustomAuthenticationUsers.AsNoTracking()
                              Join r In db.CustomAuthenticationUserRoles.AsNoTracking() On u.UserId Equals r.UserId
                              Join a In db.AspNetUsers.AsNoTracking() On u.UserId Equals a.Id
                              Where u.PartnerId = PartnerId And r.CustomAuthenticationRoleId = RoleId And a.Email IsNot Nothing
                              Select a.Email).Distinct().ToList()
                Return New List(Of Notifications) From {New Notifications With {.EventTypeId = EventTypeId, .RoleId = RoleId, .Emails = emails}}
            End Using
        End Function
    End Class
End Namespace

Namespace WebApi
    ''' <summary>
    ''' An error whose message may be shown to the caller; ActionRequired tells that someone must
    ''' set something up (for example a missing role) before the call can work.
    ''' </summary>
    Public Class ApplicationError
        Inherits Exception
        Public ReadOnly Property ActionRequired As Boolean

        Public Sub New(Message As String, Optional ActionRequired As Boolean = False)
            MyBase.New(Message)
            Me.ActionRequired = ActionRequired
        End Sub
    End Class
End Namespace
