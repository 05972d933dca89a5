' Exposes the service's user-account, technician-account and security-group operations as WCF
' client calls, each with a synchronous and a Task-returning form. For an operation, a member that
' takes the whole request message implements the service contract and hands that message straight
' to the channel inherited from ClientBase. A parameter-based overload creates the request, fills
' its Body from its arguments, then casts Me to the contract so the call reaches that implementing
' member instead of recursing into itself. Synchronous overloads unwrap the one result field from
' the response Body, while Task overloads return the whole response. No state is kept here apart
' from the channel the base class owns.
Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace QuadaRix
    
    Partial Public Class QuadaRixSoapClient
        Inherits System.ServiceModel.ClientBase(Of RalmeVan.QuadaRix.QuadaRixSoap)
        Implements RalmeVan.QuadaRix.QuadaRixSoap
        
        ''' <summary>
        ''' Fills a new request body from the four arguments and dispatches through the contract's
        ''' async member. The task yields the whole ForceUserPasswordChangeResponse, so a caller
        ''' reads the outcome from its Body after awaiting, because nothing is unwrapped here.
        ''' </summary>
        Public Function ForceUserPasswordChangeAsync(ByVal AuthToken As String, ByVal UserName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ForceUserPasswordChangeResponse)
            ' A fresh request object is created on every call, so two calls made on the same
            ' client never share one message instance.
            Dim inValue As RalmeVan.QuadaRix.ForceUserPasswordChangeRequest = New RalmeVan.QuadaRix.ForceUserPasswordChangeRequest()
            ' Body has to be assigned before any field is written, since every assignment below
            ' goes through it.
            inValue.Body = New RalmeVan.QuadaRix.ForceUserPasswordChangeRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.UserName = UserName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            ' The cast sends the call through the service contract rather than through this
            ' class's own overloads, so it binds to whichever member implements the contract
            ' operation.
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ForceUserPasswordChangeAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Contract member for the password update. The caller-built message goes to Channel
        ''' untouched, so any Body field the caller left unset is sent with its default value. The
        ''' Advanced browsable state keeps this message-level form out of default IntelliSense
        ''' lists.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UpdatePassword(ByVal request As RalmeVan.QuadaRix.UpdatePasswordRequest) As RalmeVan.QuadaRix.UpdatePasswordResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.UpdatePassword
            ' MyBase.Channel is the proxy that ClientBase manages for this client's endpoint, and
            ' invoking it is what sends the message.
            Return MyBase.Channel.UpdatePassword(request)
        End Function
        
        ''' <summary>
        ''' Builds the request from five arguments and returns only the String UpdatePasswordResult.
        ''' Here ClientCompanyCode comes before Username, which is the reverse of
        ''' ForceUserPasswordChangeAsync, so positional callers must follow each signature exactly.
        ''' </summary>
        Public Function UpdatePassword(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal Username As String, ByVal Password As String, ByVal RequestedBy As String) As String
            Dim inValue As RalmeVan.QuadaRix.UpdatePasswordRequest = New RalmeVan.QuadaRix.UpdatePasswordRequest()
            inValue.Body = New RalmeVan.QuadaRix.UpdatePasswordRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.Username = Username
            inValue.Body.Password = Password
            inValue.Body.RequestedBy = RequestedBy
            ' Going through the contract instead of calling Channel directly gives this overload
            ' the same path as a caller who passes a prepared request.
            Dim retVal As RalmeVan.QuadaRix.UpdatePasswordResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).UpdatePassword(inValue)
            ' The result is read straight from the response Body with no null check, so a reply
            ' without a Body raises a NullReferenceException here rather than returning Nothing.
            Return retVal.Body.UpdatePasswordResult
        End Function
        
        ''' <summary>
        ''' Returns the channel's task as is, without awaiting it, so completion and any exception
        ''' come from that task.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UpdatePasswordAsync(ByVal request As RalmeVan.QuadaRix.UpdatePasswordRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.UpdatePasswordResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.UpdatePasswordAsync
            Return MyBase.Channel.UpdatePasswordAsync(request)
        End Function
        
        ''' <summary>
        ''' Body construction matches the synchronous UpdatePassword overload. After awaiting, read
        ''' Body.UpdatePasswordResult to get the same String that the synchronous form returns.
        ''' </summary>
        Public Function UpdatePasswordAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal Username As String, ByVal Password As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.UpdatePasswordResponse)
            Dim inValue As RalmeVan.QuadaRix.UpdatePasswordRequest = New RalmeVan.QuadaRix.UpdatePasswordRequest()
            inValue.Body = New RalmeVan.QuadaRix.UpdatePasswordRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.Username = Username
            inValue.Body.Password = Password
            inValue.Body.RequestedBy = RequestedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).UpdatePasswordAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level contract member for setting an expiration date. The request is forwarded
        ''' without inspection.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetUserAccountExpirationDate(ByVal request As RalmeVan.QuadaRix.SetUserAccountExpirationDateRequest) As RalmeVan.QuadaRix.SetUserAccountExpirationDateResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.SetUserAccountExpirationDate
            Return MyBase.Channel.SetUserAccountExpirationDate(request)
        End Function
        
        ''' <summary>
        ''' Sends one user's expiration timestamp and returns the GeneralCommandReturnValues taken
        ''' from the reply. The Date is copied into the body as given, and no time-zone conversion
        ''' or Kind check happens here, so a value meant as UTC must already be UTC when it is
        ''' passed in.
        ''' </summary>
        Public Function SetUserAccountExpirationDate(ByVal AuthToken As String, ByVal ExpirationDateTimeUTC As Date, ByVal UserName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As RalmeVan.QuadaRix.GeneralCommandReturnValues
            Dim inValue As RalmeVan.QuadaRix.SetUserAccountExpirationDateRequest = New RalmeVan.QuadaRix.SetUserAccountExpirationDateRequest()
            inValue.Body = New RalmeVan.QuadaRix.SetUserAccountExpirationDateRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ExpirationDateTimeUTC = ExpirationDateTimeUTC
            inValue.Body.UserName = UserName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            ' The synchronous contract call blocks until the reply arrives or the channel fails,
            ' and a channel failure propagates as an exception instead of a return value.
            Dim retVal As RalmeVan.QuadaRix.SetUserAccountExpirationDateResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).SetUserAccountExpirationDate(inValue)
            Return retVal.Body.SetUserAccountExpirationDateResult
        End Function
        
        ''' <summary>
        ''' Task form of the expiration-date contract member. It hands the request to the channel's
        ''' async operation and returns that task directly.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetUserAccountExpirationDateAsync(ByVal request As RalmeVan.QuadaRix.SetUserAccountExpirationDateRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.SetUserAccountExpirationDateResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.SetUserAccountExpirationDateAsync
            Return MyBase.Channel.SetUserAccountExpirationDateAsync(request)
        End Function
        
        ''' <summary>
        ''' Same arguments and body as the synchronous overload. Await the task and read
        ''' Body.SetUserAccountExpirationDateResult to get the GeneralCommandReturnValues.
        ''' </summary>
        Public Function SetUserAccountExpirationDateAsync(ByVal AuthToken As String, ByVal ExpirationDateTimeUTC As Date, ByVal UserName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.SetUserAccountExpirationDateResponse)
            Dim inValue As RalmeVan.QuadaRix.SetUserAccountExpirationDateRequest = New RalmeVan.QuadaRix.SetUserAccountExpirationDateRequest()
            inValue.Body = New RalmeVan.QuadaRix.SetUserAccountExpirationDateRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ExpirationDateTimeUTC = ExpirationDateTimeUTC
            inValue.Body.UserName = UserName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).SetUserAccountExpirationDateAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level contract member for the never-expire operation. It is forwarded to Channel
        ''' unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetUserAccountNeverExpire(ByVal request As RalmeVan.QuadaRix.SetUserAccountNeverExpireRequest) As RalmeVan.QuadaRix.SetUserAccountNeverExpireResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.SetUserAccountNeverExpire
            Return MyBase.Channel.SetUserAccountNeverExpire(request)
        End Function
        
        ''' <summary>
        ''' Takes the same identifying arguments as SetUserAccountExpirationDate but no date, and
        ''' returns the GeneralCommandReturnValues from SetUserAccountNeverExpireResult.
        ''' </summary>
        Public Function SetUserAccountNeverExpire(ByVal AuthToken As String, ByVal UserName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As RalmeVan.QuadaRix.GeneralCommandReturnValues
            Dim inValue As RalmeVan.QuadaRix.SetUserAccountNeverExpireRequest = New RalmeVan.QuadaRix.SetUserAccountNeverExpireRequest()
            inValue.Body = New RalmeVan.QuadaRix.SetUserAccountNeverExpireRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.UserName = UserName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.SetUserAccountNeverExpireResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).SetUserAccountNeverExpire(inValue)
            Return retVal.Body.SetUserAccountNeverExpireResult
        End Function
        
        ''' <summary>
        ''' Returns the channel's task for the never-expire operation without wrapping or awaiting
        ''' it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetUserAccountNeverExpireAsync(ByVal request As RalmeVan.QuadaRix.SetUserAccountNeverExpireRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.SetUserAccountNeverExpireResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.SetUserAccountNeverExpireAsync
            Return MyBase.Channel.SetUserAccountNeverExpireAsync(request)
        End Function
        
        ''' <summary>
        ''' After awaiting, the outcome is in Body.SetUserAccountNeverExpireResult. The request is
        ''' built exactly as in the synchronous overload.
        ''' </summary>
        Public Function SetUserAccountNeverExpireAsync(ByVal AuthToken As String, ByVal UserName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.SetUserAccountNeverExpireResponse)
            Dim inValue As RalmeVan.QuadaRix.SetUserAccountNeverExpireRequest = New RalmeVan.QuadaRix.SetUserAccountNeverExpireRequest()
            inValue.Body = New RalmeVan.QuadaRix.SetUserAccountNeverExpireRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.UserName = UserName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).SetUserAccountNeverExpireAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level contract member for the MFA update. The whole request, including its user
        ''' array, goes to Channel as supplied.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UpdateUserMFA(ByVal request As RalmeVan.QuadaRix.UpdateUserMFARequest) As RalmeVan.QuadaRix.UpdateUserMFAResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.UpdateUserMFA
            Return MyBase.Channel.UpdateUserMFA(request)
        End Function
        
        ''' <summary>
        ''' Sends a whole array of MFAUser entries for one company in a single request and returns
        ''' the Boolean UpdateUserMFAResult. Unlike most overloads here it takes CompanyCode instead
        ''' of ClientCompanyCode and has no RequestedBy. ClientType is an Integer forwarded
        ''' unchanged, so this method never checks which values are allowed.
        ''' </summary>
        Public Function UpdateUserMFA(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal MFAUsers() As RalmeVan.QuadaRix.MFAUser, ByVal ClientType As Integer, ByVal RemoteAppAccessEnabled As Boolean, ByVal NewClient As Boolean) As Boolean
            Dim inValue As RalmeVan.QuadaRix.UpdateUserMFARequest = New RalmeVan.QuadaRix.UpdateUserMFARequest()
            inValue.Body = New RalmeVan.QuadaRix.UpdateUserMFARequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            ' The array is assigned as passed. Nothing or an empty array is not rejected here and
            ' reaches the service as whatever the serializer produces for it.
            inValue.Body.MFAUsers = MFAUsers
            inValue.Body.ClientType = ClientType
            inValue.Body.RemoteAppAccessEnabled = RemoteAppAccessEnabled
            inValue.Body.NewClient = NewClient
            Dim retVal As RalmeVan.QuadaRix.UpdateUserMFAResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).UpdateUserMFA(inValue)
            Return retVal.Body.UpdateUserMFAResult
        End Function
        
        ''' <summary>
        ''' Task form of the MFA contract member. It returns the channel's task directly.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UpdateUserMFAAsync(ByVal request As RalmeVan.QuadaRix.UpdateUserMFARequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.UpdateUserMFAResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.UpdateUserMFAAsync
            Return MyBase.Channel.UpdateUserMFAAsync(request)
        End Function
        
        ''' <summary>
        ''' Same six arguments as the synchronous overload. The Boolean outcome is in
        ''' Body.UpdateUserMFAResult once the task completes.
        ''' </summary>
        Public Function UpdateUserMFAAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal MFAUsers() As RalmeVan.QuadaRix.MFAUser, ByVal ClientType As Integer, ByVal RemoteAppAccessEnabled As Boolean, ByVal NewClient As Boolean) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.UpdateUserMFAResponse)
            Dim inValue As RalmeVan.QuadaRix.UpdateUserMFARequest = New RalmeVan.QuadaRix.UpdateUserMFARequest()
            inValue.Body = New RalmeVan.QuadaRix.UpdateUserMFARequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.MFAUsers = MFAUsers
            inValue.Body.ClientType = ClientType
            inValue.Body.RemoteAppAccessEnabled = RemoteAppAccessEnabled
            inValue.Body.NewClient = NewClient
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).UpdateUserMFAAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level contract member for listing a group's users. It is forwarded unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetUsersFromCRAGroup(ByVal request As RalmeVan.QuadaRix.GetUsersFromCRAGroupRequest) As RalmeVan.QuadaRix.GetUsersFromCRAGroupResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetUsersFromCRAGroup
            Return MyBase.Channel.GetUsersFromCRAGroup(request)
        End Function
        
        ''' <summary>
        ''' Looks users up by group name alone, with no company code, and returns the BasicUser
        ''' array from the reply. This method does not decide whether an unknown group gives Nothing
        ''' or an empty array, so callers should handle both.
        ''' </summary>
        Public Function GetUsersFromCRAGroup(ByVal AuthToken As String, ByVal GroupName As String) As RalmeVan.QuadaRix.BasicUser()
            Dim inValue As RalmeVan.QuadaRix.GetUsersFromCRAGroupRequest = New RalmeVan.QuadaRix.GetUsersFromCRAGroupRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetUsersFromCRAGroupRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.GroupName = GroupName
            Dim retVal As RalmeVan.QuadaRix.GetUsersFromCRAGroupResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetUsersFromCRAGroup(inValue)
            Return retVal.Body.GetUsersFromCRAGroupResult
        End Function
        
        ''' <summary>
        ''' Returns the channel's task for the group-member lookup as is.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetUsersFromCRAGroupAsync(ByVal request As RalmeVan.QuadaRix.GetUsersFromCRAGroupRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetUsersFromCRAGroupResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetUsersFromCRAGroupAsync
            Return MyBase.Channel.GetUsersFromCRAGroupAsync(request)
        End Function
        
        ''' <summary>
        ''' After awaiting, the BasicUser array is in Body.GetUsersFromCRAGroupResult.
        ''' </summary>
        Public Function GetUsersFromCRAGroupAsync(ByVal AuthToken As String, ByVal GroupName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetUsersFromCRAGroupResponse)
            Dim inValue As RalmeVan.QuadaRix.GetUsersFromCRAGroupRequest = New RalmeVan.QuadaRix.GetUsersFromCRAGroupRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetUsersFromCRAGroupRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.GroupName = GroupName
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetUsersFromCRAGroupAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level contract member for the single-user lookup. It is passed straight to
        ''' Channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetCRAUser(ByVal request As RalmeVan.QuadaRix.GetCRAUserRequest) As RalmeVan.QuadaRix.GetCRAUserResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetCRAUser
            Return MyBase.Channel.GetCRAUser(request)
        End Function
        
        ''' <summary>
        ''' Returns one BasicUser for the given user name, taken from GetCRAUserResult. It uses the
        ''' same BasicUser type that GetUsersFromCRAGroup returns in an array.
        ''' </summary>
        Public Function GetCRAUser(ByVal AuthToken As String, ByVal Username As String) As RalmeVan.QuadaRix.BasicUser
            Dim inValue As RalmeVan.QuadaRix.GetCRAUserRequest = New RalmeVan.QuadaRix.GetCRAUserRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetCRAUserRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.Username = Username
            Dim retVal As RalmeVan.QuadaRix.GetCRAUserResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetCRAUser(inValue)
            Return retVal.Body.GetCRAUserResult
        End Function
        
        ''' <summary>
        ''' Task form of the single-user lookup. The channel's task is returned without awaiting.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetCRAUserAsync(ByVal request As RalmeVan.QuadaRix.GetCRAUserRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetCRAUserResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetCRAUserAsync
            Return MyBase.Channel.GetCRAUserAsync(request)
        End Function
        
        ''' <summary>
        ''' Read Body.GetCRAUserResult from the awaited response to get the BasicUser.
        ''' </summary>
        Public Function GetCRAUserAsync(ByVal AuthToken As String, ByVal Username As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetCRAUserResponse)
            Dim inValue As RalmeVan.QuadaRix.GetCRAUserRequest = New RalmeVan.QuadaRix.GetCRAUserRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetCRAUserRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.Username = Username
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetCRAUserAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level contract member for the user deletion. The request goes to Channel
        ''' untouched.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DeleteAzureADUser(ByVal request As RalmeVan.QuadaRix.DeleteAzureADUserRequest) As RalmeVan.QuadaRix.DeleteAzureADUserResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.DeleteAzureADUser
            Return MyBase.Channel.DeleteAzureADUser(request)
        End Function
        
        ''' <summary>
        ''' Copies the CompanyCody argument into the body field of the same name, along with the
        ''' user name and RequestedBy, and returns the Boolean DeleteAzureADUserResult. A False
        ''' result carries no further detail.
        ''' </summary>
        Public Function DeleteAzureADUser(ByVal AuthToken As String, ByVal CompanyCody As String, ByVal Username As String, ByVal RequestedBy As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.DeleteAzureADUserRequest = New RalmeVan.QuadaRix.DeleteAzureADUserRequest()
            inValue.Body = New RalmeVan.QuadaRix.DeleteAzureADUserRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCody = CompanyCody
            inValue.Body.Username = Username
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.DeleteAzureADUserResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DeleteAzureADUser(inValue)
            Return retVal.Body.DeleteAzureADUserResult
        End Function
        
        ''' <summary>
        ''' Returns the channel's task for the deletion without awaiting it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DeleteAzureADUserAsync(ByVal request As RalmeVan.QuadaRix.DeleteAzureADUserRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DeleteAzureADUserResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.DeleteAzureADUserAsync
            Return MyBase.Channel.DeleteAzureADUserAsync(request)
        End Function
        
        ''' <summary>
        ''' The Boolean outcome is in Body.DeleteAzureADUserResult once the returned task completes.
        ''' </summary>
        Public Function DeleteAzureADUserAsync(ByVal AuthToken As String, ByVal CompanyCody As String, ByVal Username As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DeleteAzureADUserResponse)
            Dim inValue As RalmeVan.QuadaRix.DeleteAzureADUserRequest = New RalmeVan.QuadaRix.DeleteAzureADUserRequest()
            inValue.Body = New RalmeVan.QuadaRix.DeleteAzureADUserRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCody = CompanyCody
            inValue.Body.Username = Username
            inValue.Body.RequestedBy = RequestedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DeleteAzureADUserAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level contract member for the connection-status query. It is forwarded
        ''' unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetDetailedUserConnectionStatuses(ByVal request As RalmeVan.QuadaRix.GetDetailedUserConnectionStatusesRequest) As RalmeVan.QuadaRix.GetDetailedUserConnectionStatusesResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetDetailedUserConnectionStatuses
            Return MyBase.Channel.GetDetailedUserConnectionStatuses(request)
        End Function
        
        ''' <summary>
        ''' Fetches connection details for a company's user accounts as a UserAccountConnectionInfo
        ''' array. The request carries only the token and company code, so no per-user filtering
        ''' happens in this method.
        ''' </summary>
        Public Function GetDetailedUserConnectionStatuses(ByVal AuthToken As String, ByVal CompanyCode As String) As RalmeVan.QuadaRix.UserAccountConnectionInfo()
            Dim inValue As RalmeVan.QuadaRix.GetDetailedUserConnectionStatusesRequest = New RalmeVan.QuadaRix.GetDetailedUserConnectionStatusesRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetDetailedUserConnectionStatusesRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            Dim retVal As RalmeVan.QuadaRix.GetDetailedUserConnectionStatusesResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetDetailedUserConnectionStatuses(inValue)
            Return retVal.Body.GetDetailedUserConnectionStatusesResult
        End Function
        
        ''' <summary>
        ''' Task form of the connection-status query. It hands back the channel's task.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetDetailedUserConnectionStatusesAsync(ByVal request As RalmeVan.QuadaRix.GetDetailedUserConnectionStatusesRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetDetailedUserConnectionStatusesResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetDetailedUserConnectionStatusesAsync
            Return MyBase.Channel.GetDetailedUserConnectionStatusesAsync(request)
        End Function
        
        ''' <summary>
        ''' After awaiting, the UserAccountConnectionInfo array is in
        ''' Body.GetDetailedUserConnectionStatusesResult.
        ''' </summary>
        Public Function GetDetailedUserConnectionStatusesAsync(ByVal AuthToken As String, ByVal CompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetDetailedUserConnectionStatusesResponse)
            Dim inValue As RalmeVan.QuadaRix.GetDetailedUserConnectionStatusesRequest = New RalmeVan.QuadaRix.GetDetailedUserConnectionStatusesRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetDetailedUserConnectionStatusesRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetDetailedUserConnectionStatusesAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level contract member for adding a technician user. The request is sent as
        ''' supplied.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PostTechUser(ByVal request As RalmeVan.QuadaRix.PostTechUserRequest) As RalmeVan.QuadaRix.PostTechUserResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.PostTechUser
            Return MyBase.Channel.PostTechUser(request)
        End Function
        
        ''' <summary>
        ''' Sends the token, user name and password, with no company code or RequestedBy, and
        ''' returns the Boolean PostTechUserResult. The password is an ordinary String field in the
        ''' body, and this method does not transform it.
        ''' </summary>
        Public Function PostTechUser(ByVal AuthToken As String, ByVal Username As String, ByVal Password As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.PostTechUserRequest = New RalmeVan.QuadaRix.PostTechUserRequest()
            inValue.Body = New RalmeVan.QuadaRix.PostTechUserRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.Username = Username
            inValue.Body.Password = Password
            Dim retVal As RalmeVan.QuadaRix.PostTechUserResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PostTechUser(inValue)
            Return retVal.Body.PostTechUserResult
        End Function
        
        ''' <summary>
        ''' Returns the channel's task for adding a technician user as is.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PostTechUserAsync(ByVal request As RalmeVan.QuadaRix.PostTechUserRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PostTechUserResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.PostTechUserAsync
            Return MyBase.Channel.PostTechUserAsync(request)
        End Function
        
        ''' <summary>
        ''' Read Body.PostTechUserResult from the awaited response to get the Boolean outcome.
        ''' </summary>
        Public Function PostTechUserAsync(ByVal AuthToken As String, ByVal Username As String, ByVal Password As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.PostTechUserResponse)
            Dim inValue As RalmeVan.QuadaRix.PostTechUserRequest = New RalmeVan.QuadaRix.PostTechUserRequest()
            inValue.Body = New RalmeVan.QuadaRix.PostTechUserRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.Username = Username
            inValue.Body.Password = Password
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).PostTechUserAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level contract member for disabling a technician user. It is forwarded
        ''' unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DisableTechUser(ByVal request As RalmeVan.QuadaRix.DisableTechUserRequest) As RalmeVan.QuadaRix.DisableTechUserResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.DisableTechUser
            Return MyBase.Channel.DisableTechUser(request)
        End Function
        
        ''' <summary>
        ''' Returns DisableTechUserResult as a String, not a Boolean as PostTechUser does, so
        ''' callers checking the outcome must interpret the text the service sends back.
        ''' </summary>
        Public Function DisableTechUser(ByVal AuthToken As String, ByVal Username As String) As String
            Dim inValue As RalmeVan.QuadaRix.DisableTechUserRequest = New RalmeVan.QuadaRix.DisableTechUserRequest()
            inValue.Body = New RalmeVan.QuadaRix.DisableTechUserRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.Username = Username
            Dim retVal As RalmeVan.QuadaRix.DisableTechUserResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DisableTechUser(inValue)
            Return retVal.Body.DisableTechUserResult
        End Function
        
        ''' <summary>
        ''' Task form of the disable call. The channel's task is returned directly.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DisableTechUserAsync(ByVal request As RalmeVan.QuadaRix.DisableTechUserRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DisableTechUserResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.DisableTechUserAsync
            Return MyBase.Channel.DisableTechUserAsync(request)
        End Function
        
        ''' <summary>
        ''' After awaiting, the String result is in Body.DisableTechUserResult.
        ''' </summary>
        Public Function DisableTechUserAsync(ByVal AuthToken As String, ByVal Username As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DisableTechUserResponse)
            Dim inValue As RalmeVan.QuadaRix.DisableTechUserRequest = New RalmeVan.QuadaRix.DisableTechUserRequest()
            inValue.Body = New RalmeVan.QuadaRix.DisableTechUserRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.Username = Username
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DisableTechUserAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Implements the contract's GetAllClientGroups under a prefixed name, which leaves the
        ''' plain name GetAllClientGroups to the token-only overload below. Callers reach this
        ''' member by its prefixed name or through a QuadaRixSoap reference.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function QuadaRix_QuadaRixSoap_GetAllClientGroups(ByVal request As RalmeVan.QuadaRix.GetAllClientGroupsRequest) As RalmeVan.QuadaRix.GetAllClientGroupsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetAllClientGroups
            Return MyBase.Channel.GetAllClientGroups(request)
        End Function
        
        ''' <summary>
        ''' Asks for every client group using only the token and returns the ClientGroup array from
        ''' the reply. The cast below lands on QuadaRix_QuadaRixSoap_GetAllClientGroups, because
        ''' that member is the one mapped to the contract operation.
        ''' </summary>
        Public Function GetAllClientGroups(ByVal AuthToken As String) As RalmeVan.QuadaRix.ClientGroup()
            Dim inValue As RalmeVan.QuadaRix.GetAllClientGroupsRequest = New RalmeVan.QuadaRix.GetAllClientGroupsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetAllClientGroupsRequestBody()
            inValue.Body.AuthToken = AuthToken
            Dim retVal As RalmeVan.QuadaRix.GetAllClientGroupsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetAllClientGroups(inValue)
            Return retVal.Body.GetAllClientGroupsResult
        End Function
        
        ''' <summary>
        ''' Prefixed Task implementation of the contract's GetAllClientGroupsAsync. It forwards to
        ''' the channel's async operation.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function QuadaRix_QuadaRixSoap_GetAllClientGroupsAsync(ByVal request As RalmeVan.QuadaRix.GetAllClientGroupsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetAllClientGroupsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetAllClientGroupsAsync
            Return MyBase.Channel.GetAllClientGroupsAsync(request)
        End Function
        
        ''' <summary>
        ''' The interface cast below reaches the prefixed
        ''' QuadaRix_QuadaRixSoap_GetAllClientGroupsAsync member, not this one.
        ''' </summary>
        Public Function GetAllClientGroupsAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetAllClientGroupsResponse)
            ' Only the token goes into the body. There is no company or filter argument, so the
            ' reply covers whatever the token is allowed to see.
            Dim inValue As RalmeVan.QuadaRix.GetAllClientGroupsRequest = New RalmeVan.QuadaRix.GetAllClientGroupsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetAllClientGroupsRequestBody()
            inValue.Body.AuthToken = AuthToken
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetAllClientGroupsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Prefixed implementation of the contract's GetAllGroups, which keeps the plain name free
        ''' for the token-only overload.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function QuadaRix_QuadaRixSoap_GetAllGroups(ByVal request As RalmeVan.QuadaRix.GetAllGroupsRequest) As RalmeVan.QuadaRix.GetAllGroupsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetAllGroups
            Return MyBase.Channel.GetAllGroups(request)
        End Function
        
        ''' <summary>
        ''' Returns the groups as the service-defined ArrayOfString type rather than a String array,
        ''' so callers read the names through that type's own members.
        ''' </summary>
        Public Function GetAllGroups(ByVal AuthToken As String) As RalmeVan.QuadaRix.ArrayOfString
            Dim inValue As RalmeVan.QuadaRix.GetAllGroupsRequest = New RalmeVan.QuadaRix.GetAllGroupsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetAllGroupsRequestBody()
            inValue.Body.AuthToken = AuthToken
            Dim retVal As RalmeVan.QuadaRix.GetAllGroupsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetAllGroups(inValue)
            Return retVal.Body.GetAllGroupsResult
        End Function
        
        ''' <summary>
        ''' Prefixed Task implementation of the contract's GetAllGroupsAsync. It returns the
        ''' channel's task as is.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function QuadaRix_QuadaRixSoap_GetAllGroupsAsync(ByVal request As RalmeVan.QuadaRix.GetAllGroupsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetAllGroupsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetAllGroupsAsync
            Return MyBase.Channel.GetAllGroupsAsync(request)
        End Function
        
        ''' <summary>
        ''' The cast resolves to QuadaRix_QuadaRixSoap_GetAllGroupsAsync. After awaiting, the
        ''' ArrayOfString is in Body.GetAllGroupsResult.
        ''' </summary>
        Public Function GetAllGroupsAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetAllGroupsResponse)
            Dim inValue As RalmeVan.QuadaRix.GetAllGroupsRequest = New RalmeVan.QuadaRix.GetAllGroupsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetAllGroupsRequestBody()
            inValue.Body.AuthToken = AuthToken
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetAllGroupsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level contract member for listing security groups. It is forwarded unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ListSecurityGroups(ByVal request As RalmeVan.QuadaRix.ListSecurityGroupsRequest) As RalmeVan.QuadaRix.ListSecurityGroupsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.ListSecurityGroups
            Return MyBase.Channel.ListSecurityGroups(request)
        End Function
        
        ''' <summary>
        ''' Lists one client company's security groups as SecurityGroup objects, while
        ''' GetSecurityGroups returns an ArrayOfString and also takes a group name.
        ''' </summary>
        Public Function ListSecurityGroups(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As RalmeVan.QuadaRix.SecurityGroup()
            Dim inValue As RalmeVan.QuadaRix.ListSecurityGroupsRequest = New RalmeVan.QuadaRix.ListSecurityGroupsRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListSecurityGroupsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Dim retVal As RalmeVan.QuadaRix.ListSecurityGroupsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListSecurityGroups(inValue)
            Return retVal.Body.ListSecurityGroupsResult
        End Function
        
        ''' <summary>
        ''' Task form of the security-group listing. It hands back the channel's task.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ListSecurityGroupsAsync(ByVal request As RalmeVan.QuadaRix.ListSecurityGroupsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListSecurityGroupsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.ListSecurityGroupsAsync
            Return MyBase.Channel.ListSecurityGroupsAsync(request)
        End Function
        
        ''' <summary>
        ''' After awaiting, the SecurityGroup array is in Body.ListSecurityGroupsResult.
        ''' </summary>
        Public Function ListSecurityGroupsAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.ListSecurityGroupsResponse)
            Dim inValue As RalmeVan.QuadaRix.ListSecurityGroupsRequest = New RalmeVan.QuadaRix.ListSecurityGroupsRequest()
            inValue.Body = New RalmeVan.QuadaRix.ListSecurityGroupsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).ListSecurityGroupsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level contract member for the group lookup by company and name. The request goes
        ''' to Channel as is.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetSecurityGroups(ByVal request As RalmeVan.QuadaRix.GetSecurityGroupsRequest) As RalmeVan.QuadaRix.GetSecurityGroupsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.GetSecurityGroups
            Return MyBase.Channel.GetSecurityGroups(request)
        End Function
        
        ''' <summary>
        ''' Sends company code and group name together and returns an ArrayOfString from
        ''' GetSecurityGroupsResult. GroupName is forwarded without checks, so this method gives no
        ''' special meaning to an empty or Nothing value.
        ''' </summary>
        Public Function GetSecurityGroups(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal GroupName As String) As RalmeVan.QuadaRix.ArrayOfString
            Dim inValue As RalmeVan.QuadaRix.GetSecurityGroupsRequest = New RalmeVan.QuadaRix.GetSecurityGroupsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetSecurityGroupsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.GroupName = GroupName
            Dim retVal As RalmeVan.QuadaRix.GetSecurityGroupsResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetSecurityGroups(inValue)
            Return retVal.Body.GetSecurityGroupsResult
        End Function
        
        ''' <summary>
        ''' Returns the channel's task for the group lookup without awaiting it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetSecurityGroupsAsync(ByVal request As RalmeVan.QuadaRix.GetSecurityGroupsRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetSecurityGroupsResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.GetSecurityGroupsAsync
            Return MyBase.Channel.GetSecurityGroupsAsync(request)
        End Function
        
        ''' <summary>
        ''' Read Body.GetSecurityGroupsResult from the awaited response to get the ArrayOfString.
        ''' </summary>
        Public Function GetSecurityGroupsAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal GroupName As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.GetSecurityGroupsResponse)
            Dim inValue As RalmeVan.QuadaRix.GetSecurityGroupsRequest = New RalmeVan.QuadaRix.GetSecurityGroupsRequest()
            inValue.Body = New RalmeVan.QuadaRix.GetSecurityGroupsRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.GroupName = GroupName
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).GetSecurityGroupsAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level contract member for changing a group's membership. It is forwarded
        ''' unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UpdateSecurityGroup(ByVal request As RalmeVan.QuadaRix.UpdateSecurityGroupRequest) As RalmeVan.QuadaRix.UpdateSecurityGroupResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.UpdateSecurityGroup
            Return MyBase.Channel.UpdateSecurityGroup(request)
        End Function
        
        ''' <summary>
        ''' Sends the Members list for a named group in one client company, together with
        ''' RequestedBy, and returns the Boolean UpdateSecurityGroupResult. Members uses the same
        ''' ArrayOfString type that GetSecurityGroups and GetAllGroups return.
        ''' </summary>
        Public Function UpdateSecurityGroup(ByVal AuthToken As String, ByVal Members As RalmeVan.QuadaRix.ArrayOfString, ByVal SecurityGroup As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.UpdateSecurityGroupRequest = New RalmeVan.QuadaRix.UpdateSecurityGroupRequest()
            inValue.Body = New RalmeVan.QuadaRix.UpdateSecurityGroupRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.Members = Members
            inValue.Body.SecurityGroup = SecurityGroup
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.UpdateSecurityGroupResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).UpdateSecurityGroup(inValue)
            Return retVal.Body.UpdateSecurityGroupResult
        End Function
        
        ''' <summary>
        ''' Task form of the membership update. The channel's task is returned directly.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function UpdateSecurityGroupAsync(ByVal request As RalmeVan.QuadaRix.UpdateSecurityGroupRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.UpdateSecurityGroupResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.UpdateSecurityGroupAsync
            Return MyBase.Channel.UpdateSecurityGroupAsync(request)
        End Function
        
        ''' <summary>
        ''' After awaiting, the Boolean outcome is in Body.UpdateSecurityGroupResult.
        ''' </summary>
        Public Function UpdateSecurityGroupAsync(ByVal AuthToken As String, ByVal Members As RalmeVan.QuadaRix.ArrayOfString, ByVal SecurityGroup As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.UpdateSecurityGroupResponse)
            Dim inValue As RalmeVan.QuadaRix.UpdateSecurityGroupRequest = New RalmeVan.QuadaRix.UpdateSecurityGroupRequest()
            inValue.Body = New RalmeVan.QuadaRix.UpdateSecurityGroupRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.Members = Members
            inValue.Body.SecurityGroup = SecurityGroup
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).UpdateSecurityGroupAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level contract member for creating a security group. The caller-built request is
        ''' sent untouched.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CreateSecurityGroup(ByVal request As RalmeVan.QuadaRix.CreateSecurityGroupRequest) As RalmeVan.QuadaRix.CreateSecurityGroupResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.CreateSecurityGroup
            Return MyBase.Channel.CreateSecurityGroup(request)
        End Function
        
        ''' <summary>
        ''' Creates a group from its name, company, initial Members and Description, and returns
        ''' Boolean. SecurityGroup comes before ClientCompanyCode and Members here, while
        ''' UpdateSecurityGroup takes Members second, so positional callers must follow each
        ''' signature exactly.
        ''' </summary>
        Public Function CreateSecurityGroup(ByVal AuthToken As String, ByVal SecurityGroup As String, ByVal ClientCompanyCode As String, ByVal Members As RalmeVan.QuadaRix.ArrayOfString, ByVal Description As String, ByVal RequestedBy As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.CreateSecurityGroupRequest = New RalmeVan.QuadaRix.CreateSecurityGroupRequest()
            inValue.Body = New RalmeVan.QuadaRix.CreateSecurityGroupRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.SecurityGroup = SecurityGroup
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.Members = Members
            inValue.Body.Description = Description
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.CreateSecurityGroupResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).CreateSecurityGroup(inValue)
            Return retVal.Body.CreateSecurityGroupResult
        End Function
        
        ''' <summary>
        ''' Returns the channel's task for group creation as is.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CreateSecurityGroupAsync(ByVal request As RalmeVan.QuadaRix.CreateSecurityGroupRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.CreateSecurityGroupResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.CreateSecurityGroupAsync
            Return MyBase.Channel.CreateSecurityGroupAsync(request)
        End Function
        
        ''' <summary>
        ''' The Boolean outcome is in Body.CreateSecurityGroupResult once the task completes.
        ''' </summary>
        Public Function CreateSecurityGroupAsync(ByVal AuthToken As String, ByVal SecurityGroup As String, ByVal ClientCompanyCode As String, ByVal Members As RalmeVan.QuadaRix.ArrayOfString, ByVal Description As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.CreateSecurityGroupResponse)
            Dim inValue As RalmeVan.QuadaRix.CreateSecurityGroupRequest = New RalmeVan.QuadaRix.CreateSecurityGroupRequest()
            inValue.Body = New RalmeVan.QuadaRix.CreateSecurityGroupRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.SecurityGroup = SecurityGroup
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.Members = Members
            inValue.Body.Description = Description
            inValue.Body.RequestedBy = RequestedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).CreateSecurityGroupAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Message-level contract member for deleting a security group. It is forwarded unchanged.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DeleteSecurityGroup(ByVal request As RalmeVan.QuadaRix.DeleteSecurityGroupRequest) As RalmeVan.QuadaRix.DeleteSecurityGroupResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.DeleteSecurityGroup
            Return MyBase.Channel.DeleteSecurityGroup(request)
        End Function
        
        ''' <summary>
        ''' Identifies the group by name and company code and records RequestedBy. The Boolean
        ''' DeleteSecurityGroupResult is the only outcome reported, with no reason given when it is
        ''' False.
        ''' </summary>
        Public Function DeleteSecurityGroup(ByVal AuthToken As String, ByVal SecurityGroup As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As Boolean
            Dim inValue As RalmeVan.QuadaRix.DeleteSecurityGroupRequest = New RalmeVan.QuadaRix.DeleteSecurityGroupRequest()
            inValue.Body = New RalmeVan.QuadaRix.DeleteSecurityGroupRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.SecurityGroup = SecurityGroup
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As RalmeVan.QuadaRix.DeleteSecurityGroupResponse = CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DeleteSecurityGroup(inValue)
            Return retVal.Body.DeleteSecurityGroupResult
        End Function
        
        ''' <summary>
        ''' Task form of the group deletion. It hands back the channel's task.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DeleteSecurityGroupAsync(ByVal request As RalmeVan.QuadaRix.DeleteSecurityGroupRequest) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DeleteSecurityGroupResponse) Implements RalmeVan.QuadaRix.QuadaRixSoap.DeleteSecurityGroupAsync
            Return MyBase.Channel.DeleteSecurityGroupAsync(request)
        End Function
        
        ''' <summary>
        ''' After awaiting, read Body.DeleteSecurityGroupResult for the Boolean outcome.
        ''' </summary>
        Public Function DeleteSecurityGroupAsync(ByVal AuthToken As String, ByVal SecurityGroup As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of RalmeVan.QuadaRix.DeleteSecurityGroupResponse)
            Dim inValue As RalmeVan.QuadaRix.DeleteSecurityGroupRequest = New RalmeVan.QuadaRix.DeleteSecurityGroupRequest()
            inValue.Body = New RalmeVan.QuadaRix.DeleteSecurityGroupRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.SecurityGroup = SecurityGroup
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.RequestedBy = RequestedBy
            Return CType(Me,RalmeVan.QuadaRix.QuadaRixSoap).DeleteSecurityGroupAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Callers build the isValidSecurityGroupsRequest themselves and read the answer from the
        ''' returned isValidSecurityGroupsResponse. Like the other contract members, it forwards to
        ''' Channel without inspecting the message.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function isValidSecurityGroups(ByVal request As RalmeVan.QuadaRix.isValidSecurityGroupsRequest) As RalmeVan.QuadaRix.isValidSecurityGroupsResponse Implements RalmeVan.QuadaRix.QuadaRixSoap.isValidSecurityGroups
            Return MyBase.Channel.isValidSecurityGroups(request)
        End Function
        
    End Class
    
End Namespace
