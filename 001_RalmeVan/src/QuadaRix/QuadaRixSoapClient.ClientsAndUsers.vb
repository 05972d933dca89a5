' Forwards each remote operation through a WCF client proxy. A call enters at a public overload
' with plain parameters, goes through a cast to the QuadaRixSoap contract into the member mapped
' to that contract operation, and from there onto MyBase.Channel. Each call builds its own new
' request and body, so the only state shared between calls is the channel held by the ClientBase
' base class. Nothing here enforces an order of calls, checks arguments, catches exceptions or
' retries, so every argument reaches the body unchanged and every channel failure reaches the
' caller.
Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace QuadaRix
    
    Partial Public Class QuadaRixSoapClient
        Inherits System.ServiceModel.ClientBase(Of QuadaRixSoap)
        Implements QuadaRixSoap
        
        ''' <summary>
        ''' Each operation follows one pattern. A request-wrapper member implements the
        ''' QuadaRixSoap contract and passes the call straight to the channel. The public
        ''' overloads take the body fields as plain parameters, fill a new request body and call
        ''' back through the contract. The synchronous overload returns only the result field of the
        ''' response body.
        ''' </summary>
        Public Function PUTDeleteServerBackup(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal BackupCreationDateUTC As Date, ByVal RemovedBy As String) As String
            ' A new request and a new body are built on every call and never reused, so two calls
            ' made in a row share nothing but the channel.
            Dim inValue As PUTDeleteServerBackupRequest = New PUTDeleteServerBackupRequest()
            inValue.Body = New PUTDeleteServerBackupRequestBody()
            ' Each argument is copied into the body field of the same role without checking it, so
            ' Nothing or an empty string is sent exactly as given.
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            ' The Date is stored as passed. Nothing here converts it to UTC or changes its Kind,
            ' so the caller must already supply the UTC value that the parameter name asks for.
            inValue.Body.BackupCreationDateUTC = BackupCreationDateUTC
            inValue.Body.RemovedBy = RemovedBy
            ' The cast to QuadaRixSoap sends the call to whichever member implements the
            ' contract, whatever that member is named. retVal.Body is read without a check, so a
            ' response that has no body throws NullReferenceException here rather than returning
            ' Nothing.
            Dim retVal As PUTDeleteServerBackupResponse = CType(Me,QuadaRixSoap).PUTDeleteServerBackup(inValue)
            Return retVal.Body.PUTDeleteServerBackupResult
        End Function
        
        ''' <summary>
        ''' EditorBrowsableState.Advanced only lets editors that honor the attribute hide this
        ''' member from completion lists. The member stays public to the contract and can still be
        ''' called through QuadaRixSoap.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function PUTDeleteServerBackupAsync(ByVal request As PUTDeleteServerBackupRequest) As System.Threading.Tasks.Task(Of PUTDeleteServerBackupResponse) Implements QuadaRixSoap.PUTDeleteServerBackupAsync
            ' This body is a single line that hands the request to the channel. Timeouts,
            ' communication errors and service faults thrown by the channel are not caught here,
            ' so they reach whichever overload made the call.
            Return MyBase.Channel.PUTDeleteServerBackupAsync(request)
        End Function
        
        ''' <summary>
        ''' Unlike the synchronous overload, this one hands back the whole response, not just the
        ''' result field. Callers reach the value through Body.PUTDeleteServerBackupResult after
        ''' awaiting, and the same null-body case applies there.
        ''' </summary>
        Public Function PUTDeleteServerBackupAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ServerName As String, ByVal BackupCreationDateUTC As Date, ByVal RemovedBy As String) As System.Threading.Tasks.Task(Of PUTDeleteServerBackupResponse)
            ' The body is fully built before the Task is created. Any later changes the caller
            ' makes to its own variables do not reach this request.
            Dim inValue As PUTDeleteServerBackupRequest = New PUTDeleteServerBackupRequest()
            inValue.Body = New PUTDeleteServerBackupRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ServerName = ServerName
            inValue.Body.BackupCreationDateUTC = BackupCreationDateUTC
            inValue.Body.RemovedBy = RemovedBy
            ' The Task is returned without being awaited or inspected, so faults from the service
            ' show up wherever the caller awaits it, not inside this method.
            Return CType(Me,QuadaRixSoap).PUTDeleteServerBackupAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request-wrapper form of the consented data access operation. Its sole job is to pass the
        ''' request to the channel; the flattened overload below comes back here through the
        ''' contract cast.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function PostConsentedDataAccess(ByVal request As PostConsentedDataAccessRequest) As PostConsentedDataAccessResponse Implements QuadaRixSoap.PostConsentedDataAccess
            Return MyBase.Channel.PostConsentedDataAccess(request)
        End Function
        
        ''' <summary>
        ''' All six parameters after AuthToken are Strings, so passing them in the wrong position
        ''' still compiles. For example, swapping RequesterCompanyCode and RequestedCompanyCode
        ''' sends the two codes in each other's fields with no error from the compiler or from this
        ''' code.
        ''' </summary>
        Public Function PostConsentedDataAccess(ByVal AuthToken As String, ByVal ApplicationServiceCode As String, ByVal RequesterCompanyCode As String, ByVal RequestedCompanyCode As String, ByVal RequestedCompanyName As String, ByVal RequesterUsername As String, ByVal GrantedByUsername As String) As Boolean
            Dim inValue As PostConsentedDataAccessRequest = New PostConsentedDataAccessRequest()
            inValue.Body = New PostConsentedDataAccessRequestBody()
            ' The body fields are set one by one, in the same order as the parameters. Any field
            ' left out here would be sent with whatever default the body type holds.
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ApplicationServiceCode = ApplicationServiceCode
            inValue.Body.RequesterCompanyCode = RequesterCompanyCode
            inValue.Body.RequestedCompanyCode = RequestedCompanyCode
            inValue.Body.RequestedCompanyName = RequestedCompanyName
            inValue.Body.RequesterUsername = RequesterUsername
            inValue.Body.GrantedByUsername = GrantedByUsername
            ' The synchronous call blocks the calling thread until the channel returns a response
            ' or throws.
            Dim retVal As PostConsentedDataAccessResponse = CType(Me,QuadaRixSoap).PostConsentedDataAccess(inValue)
            ' The Boolean is returned exactly as the response holds it. This method gives no
            ' meaning to False, and an exception is never turned into False.
            Return retVal.Body.PostConsentedDataAccessResult
        End Function
        
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function PostConsentedDataAccessAsync(ByVal request As PostConsentedDataAccessRequest) As System.Threading.Tasks.Task(Of PostConsentedDataAccessResponse) Implements QuadaRixSoap.PostConsentedDataAccessAsync
            Return MyBase.Channel.PostConsentedDataAccessAsync(request)
        End Function
        
        ''' <summary>
        ''' Builds the same body as the synchronous overload but returns the whole response Task, so
        ''' callers read Body.PostConsentedDataAccessResult themselves.
        ''' </summary>
        Public Function PostConsentedDataAccessAsync(ByVal AuthToken As String, ByVal ApplicationServiceCode As String, ByVal RequesterCompanyCode As String, ByVal RequestedCompanyCode As String, ByVal RequestedCompanyName As String, ByVal RequesterUsername As String, ByVal GrantedByUsername As String) As System.Threading.Tasks.Task(Of PostConsentedDataAccessResponse)
            Dim inValue As PostConsentedDataAccessRequest = New PostConsentedDataAccessRequest()
            inValue.Body = New PostConsentedDataAccessRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ApplicationServiceCode = ApplicationServiceCode
            inValue.Body.RequesterCompanyCode = RequesterCompanyCode
            inValue.Body.RequestedCompanyCode = RequestedCompanyCode
            inValue.Body.RequestedCompanyName = RequestedCompanyName
            inValue.Body.RequesterUsername = RequesterUsername
            inValue.Body.GrantedByUsername = GrantedByUsername
            ' The Task is passed back as it is and nothing here waits on it.
            Return CType(Me,QuadaRixSoap).PostConsentedDataAccessAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request-wrapper form of the monitoring report query. It is reached from both flattened
        ''' overloads through the interface cast.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function GETAppMonitoringReportData(ByVal request As GETAppMonitoringReportDataRequest) As GETAppMonitoringReportDataResponse Implements QuadaRixSoap.GETAppMonitoringReportData
            Return MyBase.Channel.GETAppMonitoringReportData(request)
        End Function
        
        ''' <summary>
        ''' Returns the array of ApplicationReportData exactly as the response body holds it. No
        ''' empty array is put in its place, so a caller that loops over it must allow for Nothing
        ''' as well as for zero items.
        ''' </summary>
        Public Function GETAppMonitoringReportData(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ApplicationId As Integer, ByVal StartDate As Date, ByVal EndDate As Date) As ApplicationReportData()
            Dim inValue As GETAppMonitoringReportDataRequest = New GETAppMonitoringReportDataRequest()
            inValue.Body = New GETAppMonitoringReportDataRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            ' ApplicationId is an Integer, and any value, including zero or a negative number, is
            ' sent as it is, with no range check here.
            inValue.Body.ApplicationId = ApplicationId
            ' The two dates are not compared before sending. A StartDate that falls after EndDate,
            ' for example a start on the 10th and an end on the 3rd, goes to the service
            ' unchanged, and how it is handled is up to the service.
            inValue.Body.StartDate = StartDate
            inValue.Body.EndDate = EndDate
            ' The request goes out through the contract, not straight to the channel, so that the
            ' mapped member at the top of this group is the single point where the channel is
            ' called.
            Dim retVal As GETAppMonitoringReportDataResponse = CType(Me,QuadaRixSoap).GETAppMonitoringReportData(inValue)
            Return retVal.Body.GETAppMonitoringReportDataResult
        End Function
        
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function GETAppMonitoringReportDataAsync(ByVal request As GETAppMonitoringReportDataRequest) As System.Threading.Tasks.Task(Of GETAppMonitoringReportDataResponse) Implements QuadaRixSoap.GETAppMonitoringReportDataAsync
            Return MyBase.Channel.GETAppMonitoringReportDataAsync(request)
        End Function
        
        ''' <summary>
        ''' The asynchronous form takes the same five parameters, but callers get the whole
        ''' GETAppMonitoringReportDataResponse and must unwrap Body.GETAppMonitoringReportDataResult
        ''' themselves.
        ''' </summary>
        Public Function GETAppMonitoringReportDataAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal ApplicationId As Integer, ByVal StartDate As Date, ByVal EndDate As Date) As System.Threading.Tasks.Task(Of GETAppMonitoringReportDataResponse)
            Dim inValue As GETAppMonitoringReportDataRequest = New GETAppMonitoringReportDataRequest()
            inValue.Body = New GETAppMonitoringReportDataRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ApplicationId = ApplicationId
            inValue.Body.StartDate = StartDate
            inValue.Body.EndDate = EndDate
            Return CType(Me,QuadaRixSoap).GETAppMonitoringReportDataAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request-wrapper form of the user authentication operation; it passes the request
        ''' straight to the channel.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function CWAuthenticateUser(ByVal request As CWAuthenticateUserRequest) As CWAuthenticateUserResponse Implements QuadaRixSoap.CWAuthenticateUser
            Return MyBase.Channel.CWAuthenticateUser(request)
        End Function
        
        ''' <summary>
        ''' Each other operation in this class takes an AuthToken as its first argument; this one
        ''' alone takes a username, password and APIKey instead. It returns the String result field
        ''' unchanged.
        ''' </summary>
        Public Function CWAuthenticateUser(ByVal username As String, ByVal password As String, ByVal APIKey As String) As String
            Dim inValue As CWAuthenticateUserRequest = New CWAuthenticateUserRequest()
            inValue.Body = New CWAuthenticateUserRequestBody()
            inValue.Body.username = username
            ' The password is placed in the body as given. This method does not hash, trim or
            ' check it.
            inValue.Body.password = password
            inValue.Body.APIKey = APIKey
            ' As with the other operations, a response with no body makes the next line throw
            ' rather than return Nothing.
            Dim retVal As CWAuthenticateUserResponse = CType(Me,QuadaRixSoap).CWAuthenticateUser(inValue)
            Return retVal.Body.CWAuthenticateUserResult
        End Function
        
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function CWAuthenticateUserAsync(ByVal request As CWAuthenticateUserRequest) As System.Threading.Tasks.Task(Of CWAuthenticateUserResponse) Implements QuadaRixSoap.CWAuthenticateUserAsync
            Return MyBase.Channel.CWAuthenticateUserAsync(request)
        End Function
        
        ''' <summary>
        ''' Returns the whole CWAuthenticateUserResponse Task. The string result is inside
        ''' Body.CWAuthenticateUserResult once the Task completes.
        ''' </summary>
        Public Function CWAuthenticateUserAsync(ByVal username As String, ByVal password As String, ByVal APIKey As String) As System.Threading.Tasks.Task(Of CWAuthenticateUserResponse)
            Dim inValue As CWAuthenticateUserRequest = New CWAuthenticateUserRequest()
            inValue.Body = New CWAuthenticateUserRequestBody()
            inValue.Body.username = username
            inValue.Body.password = password
            inValue.Body.APIKey = APIKey
            Return CType(Me,QuadaRixSoap).CWAuthenticateUserAsync(inValue)
        End Function
        
        ''' <summary>
        ''' This member implements the contract's HelloWorld under another name. A call to
        ''' HelloWorld on the class therefore binds to the String overload below, and this
        ''' request-wrapper form can only be reached through the QuadaRixSoap interface.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_HelloWorld(ByVal request As HelloWorldRequest) As HelloWorldResponse Implements QuadaRixSoap.HelloWorld
            ' The renamed member still calls the channel's own HelloWorld, so the operation sent
            ' over the wire is the contract's HelloWorld, whatever this member is called.
            Return MyBase.Channel.HelloWorld(request)
        End Function
        
        ''' <summary>
        ''' AuthToken is the only field in this body; the String result is returned as it is.
        ''' </summary>
        Public Function HelloWorld(ByVal AuthToken As String) As String
            Dim inValue As HelloWorldRequest = New HelloWorldRequest()
            inValue.Body = New HelloWorldRequestBody()
            inValue.Body.AuthToken = AuthToken
            ' Only the interface cast reaches QuadaRix_QuadaRixSoap_HelloWorld. Calling
            ' HelloWorld on Me with a HelloWorldRequest would not bind to it, because the class
            ' member named HelloWorld takes a String.
            Dim retVal As HelloWorldResponse = CType(Me,QuadaRixSoap).HelloWorld(inValue)
            Return retVal.Body.HelloWorldResult
        End Function
        
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function QuadaRix_QuadaRixSoap_HelloWorldAsync(ByVal request As HelloWorldRequest) As System.Threading.Tasks.Task(Of HelloWorldResponse) Implements QuadaRixSoap.HelloWorldAsync
            ' Like the synchronous wrapper, this renamed member is reached only through the
            ' QuadaRixSoap interface, and it calls the channel's HelloWorldAsync.
            Return MyBase.Channel.HelloWorldAsync(request)
        End Function
        
        ''' <summary>
        ''' This returns the Task from the contract's HelloWorldAsync, which
        ''' QuadaRix_QuadaRixSoap_HelloWorldAsync implements. Callers read Body.HelloWorldResult
        ''' after awaiting.
        ''' </summary>
        Public Function HelloWorldAsync(ByVal AuthToken As String) As System.Threading.Tasks.Task(Of HelloWorldResponse)
            Dim inValue As HelloWorldRequest = New HelloWorldRequest()
            inValue.Body = New HelloWorldRequestBody()
            inValue.Body.AuthToken = AuthToken
            Return CType(Me,QuadaRixSoap).HelloWorldAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request-wrapper form of the client information lookup. Its overload partner below is
        ''' told apart by taking two Strings instead of a GetClientInfoRequest.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function GetClientInfo(ByVal request As GetClientInfoRequest) As GetClientInfoResponse Implements QuadaRixSoap.GetClientInfo
            Return MyBase.Channel.GetClientInfo(request)
        End Function
        
        ''' <summary>
        ''' This body names its company field CompanyCode, while the storage operations below use
        ''' ClientCompanyCode. When adding or changing a call, use the field name that each body
        ''' type declares.
        ''' </summary>
        Public Function GetClientInfo(ByVal AuthToken As String, ByVal CompanyCode As String) As ClientInfo
            Dim inValue As GetClientInfoRequest = New GetClientInfoRequest()
            inValue.Body = New GetClientInfoRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            Dim retVal As GetClientInfoResponse = CType(Me,QuadaRixSoap).GetClientInfo(inValue)
            ' The ClientInfo object is returned as the body holds it, with no null check or copy
            ' made here.
            Return retVal.Body.GetClientInfoResult
        End Function
        
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function GetClientInfoAsync(ByVal request As GetClientInfoRequest) As System.Threading.Tasks.Task(Of GetClientInfoResponse) Implements QuadaRixSoap.GetClientInfoAsync
            Return MyBase.Channel.GetClientInfoAsync(request)
        End Function
        
        ''' <summary>
        ''' Returns the whole GetClientInfoResponse Task. The ClientInfo is read from
        ''' Body.GetClientInfoResult after awaiting.
        ''' </summary>
        Public Function GetClientInfoAsync(ByVal AuthToken As String, ByVal CompanyCode As String) As System.Threading.Tasks.Task(Of GetClientInfoResponse)
            Dim inValue As GetClientInfoRequest = New GetClientInfoRequest()
            inValue.Body = New GetClientInfoRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            Return CType(Me,QuadaRixSoap).GetClientInfoAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request-wrapper form of the storage usage query; it forwards to the channel unchanged.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function GetTotalStorageInUse(ByVal request As GetTotalStorageInUseRequest) As GetTotalStorageInUseResponse Implements QuadaRixSoap.GetTotalStorageInUse
            Return MyBase.Channel.GetTotalStorageInUse(request)
        End Function
        
        ''' <summary>
        ''' Returns the Integer result field as it is. This code does not convert it or give it
        ''' units, so any units come from the service.
        ''' </summary>
        Public Function GetTotalStorageInUse(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As Integer
            Dim inValue As GetTotalStorageInUseRequest = New GetTotalStorageInUseRequest()
            inValue.Body = New GetTotalStorageInUseRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Dim retVal As GetTotalStorageInUseResponse = CType(Me,QuadaRixSoap).GetTotalStorageInUse(inValue)
            ' Nothing here changes the number from the response; zero comes back as zero.
            Return retVal.Body.GetTotalStorageInUseResult
        End Function
        
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function GetTotalStorageInUseAsync(ByVal request As GetTotalStorageInUseRequest) As System.Threading.Tasks.Task(Of GetTotalStorageInUseResponse) Implements QuadaRixSoap.GetTotalStorageInUseAsync
            Return MyBase.Channel.GetTotalStorageInUseAsync(request)
        End Function
        
        ''' <summary>
        ''' Returns the whole response Task. The Integer is at Body.GetTotalStorageInUseResult once
        ''' the Task completes.
        ''' </summary>
        Public Function GetTotalStorageInUseAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String) As System.Threading.Tasks.Task(Of GetTotalStorageInUseResponse)
            Dim inValue As GetTotalStorageInUseRequest = New GetTotalStorageInUseRequest()
            inValue.Body = New GetTotalStorageInUseRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            Return CType(Me,QuadaRixSoap).GetTotalStorageInUseAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request-wrapper form of the storage report operation; it passes the request to the
        ''' channel.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function CreateClientStorageReport(ByVal request As CreateClientStorageReportRequest) As CreateClientStorageReportResponse Implements QuadaRixSoap.CreateClientStorageReport
            Return MyBase.Channel.CreateClientStorageReport(request)
        End Function
        
        ''' <summary>
        ''' Every parameter is a String, so the positions of ClientCompanyCode, EmailTo and
        ''' CompanyName must be kept. A swapped call compiles and sends the values in the wrong
        ''' fields.
        ''' </summary>
        Public Function CreateClientStorageReport(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal EmailTo As String, ByVal CompanyName As String) As Boolean
            Dim inValue As CreateClientStorageReportRequest = New CreateClientStorageReportRequest()
            inValue.Body = New CreateClientStorageReportRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            ' EmailTo is passed on without any format check, so an empty string or Nothing reaches
            ' the service as it is.
            inValue.Body.EmailTo = EmailTo
            inValue.Body.CompanyName = CompanyName
            Dim retVal As CreateClientStorageReportResponse = CType(Me,QuadaRixSoap).CreateClientStorageReport(inValue)
            ' The Boolean result is passed back unchanged; this method adds no meaning to it.
            Return retVal.Body.CreateClientStorageReportResult
        End Function
        
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function CreateClientStorageReportAsync(ByVal request As CreateClientStorageReportRequest) As System.Threading.Tasks.Task(Of CreateClientStorageReportResponse) Implements QuadaRixSoap.CreateClientStorageReportAsync
            Return MyBase.Channel.CreateClientStorageReportAsync(request)
        End Function
        
        ''' <summary>
        ''' Builds the same four-field body and returns the whole response Task, not the Boolean.
        ''' </summary>
        Public Function CreateClientStorageReportAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal EmailTo As String, ByVal CompanyName As String) As System.Threading.Tasks.Task(Of CreateClientStorageReportResponse)
            Dim inValue As CreateClientStorageReportRequest = New CreateClientStorageReportRequest()
            inValue.Body = New CreateClientStorageReportRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.EmailTo = EmailTo
            inValue.Body.CompanyName = CompanyName
            Return CType(Me,QuadaRixSoap).CreateClientStorageReportAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request-wrapper form of the migration mode update; it goes straight to the channel.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function UpdateMigrationMode(ByVal request As UpdateMigrationModeRequest) As UpdateMigrationModeResponse Implements QuadaRixSoap.UpdateMigrationMode
            Return MyBase.Channel.UpdateMigrationMode(request)
        End Function
        
        ''' <summary>
        ''' Enabled is sent as given, so both turning the mode on and turning it off go through this
        ''' one call. The Boolean returned is the response's result field.
        ''' </summary>
        Public Function UpdateMigrationMode(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal Enabled As Boolean) As Boolean
            Dim inValue As UpdateMigrationModeRequest = New UpdateMigrationModeRequest()
            inValue.Body = New UpdateMigrationModeRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            ' Enabled is a value-type Boolean, so unlike the String fields it can never be sent as
            ' Nothing from this overload.
            inValue.Body.Enabled = Enabled
            Dim retVal As UpdateMigrationModeResponse = CType(Me,QuadaRixSoap).UpdateMigrationMode(inValue)
            Return retVal.Body.UpdateMigrationModeResult
        End Function
        
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function UpdateMigrationModeAsync(ByVal request As UpdateMigrationModeRequest) As System.Threading.Tasks.Task(Of UpdateMigrationModeResponse) Implements QuadaRixSoap.UpdateMigrationModeAsync
            Return MyBase.Channel.UpdateMigrationModeAsync(request)
        End Function
        
        ''' <summary>
        ''' Returns the whole response Task. Callers read Body.UpdateMigrationModeResult after
        ''' awaiting.
        ''' </summary>
        Public Function UpdateMigrationModeAsync(ByVal AuthToken As String, ByVal CompanyCode As String, ByVal Enabled As Boolean) As System.Threading.Tasks.Task(Of UpdateMigrationModeResponse)
            Dim inValue As UpdateMigrationModeRequest = New UpdateMigrationModeRequest()
            inValue.Body = New UpdateMigrationModeRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.Enabled = Enabled
            Return CType(Me,QuadaRixSoap).UpdateMigrationModeAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request-wrapper form of the count query; it forwards to the channel.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function GetMFAUserCount(ByVal request As GetMFAUserCountRequest) As GetMFAUserCountResponse Implements QuadaRixSoap.GetMFAUserCount
            Return MyBase.Channel.GetMFAUserCount(request)
        End Function
        
        ''' <summary>
        ''' Returns the Integer count field as it comes back. A zero from the service is passed on
        ''' as zero, and errors are not mapped to a sentinel value here.
        ''' </summary>
        Public Function GetMFAUserCount(ByVal AuthToken As String, ByVal CompanyCode As String) As Integer
            Dim inValue As GetMFAUserCountRequest = New GetMFAUserCountRequest()
            inValue.Body = New GetMFAUserCountRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            Dim retVal As GetMFAUserCountResponse = CType(Me,QuadaRixSoap).GetMFAUserCount(inValue)
            Return retVal.Body.GetMFAUserCountResult
        End Function
        
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function GetMFAUserCountAsync(ByVal request As GetMFAUserCountRequest) As System.Threading.Tasks.Task(Of GetMFAUserCountResponse) Implements QuadaRixSoap.GetMFAUserCountAsync
            Return MyBase.Channel.GetMFAUserCountAsync(request)
        End Function
        
        ''' <summary>
        ''' Returns the whole GetMFAUserCountResponse Task rather than the count.
        ''' </summary>
        Public Function GetMFAUserCountAsync(ByVal AuthToken As String, ByVal CompanyCode As String) As System.Threading.Tasks.Task(Of GetMFAUserCountResponse)
            Dim inValue As GetMFAUserCountRequest = New GetMFAUserCountRequest()
            inValue.Body = New GetMFAUserCountRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.CompanyCode = CompanyCode
            Return CType(Me,QuadaRixSoap).GetMFAUserCountAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request-wrapper form of the CreateDHP operation; it passes the request to the channel
        ''' unchanged.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function CreateDHP(ByVal request As CreateDHPRequest) As CreateDHPResponse Implements QuadaRixSoap.CreateDHP
            Return MyBase.Channel.CreateDHP(request)
        End Function
        
        ''' <summary>
        ''' Parameters come in three pairs of a Boolean flag followed by its String path. Because
        ''' every pair has the same types, passing dataPath in the homePath position, or flags in
        ''' the wrong pair, still compiles and sends mismatched settings.
        ''' </summary>
        Public Function CreateDHP(ByVal AuthToken As String, ByVal companyCode As String, ByVal dataPathIsWindowsFileServer As Boolean, ByVal dataPath As String, ByVal homePathIsWindowsFileServer As Boolean, ByVal homePath As String, ByVal proPathIsWindowsFileServer As Boolean, ByVal proPath As String) As Boolean
            Dim inValue As CreateDHPRequest = New CreateDHPRequest()
            inValue.Body = New CreateDHPRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.companyCode = companyCode
            ' Each flag is set next to the path it belongs to, so the dataPath, homePath and
            ' proPath pairs each keep their own flag, and none falls back to the body default.
            inValue.Body.dataPathIsWindowsFileServer = dataPathIsWindowsFileServer
            inValue.Body.dataPath = dataPath
            inValue.Body.homePathIsWindowsFileServer = homePathIsWindowsFileServer
            inValue.Body.homePath = homePath
            inValue.Body.proPathIsWindowsFileServer = proPathIsWindowsFileServer
            inValue.Body.proPath = proPath
            Dim retVal As CreateDHPResponse = CType(Me,QuadaRixSoap).CreateDHP(inValue)
            ' The Boolean result is returned unchanged, and no single path's outcome is split out
            ' here.
            Return retVal.Body.CreateDHPResult
        End Function
        
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function CreateDHPAsync(ByVal request As CreateDHPRequest) As System.Threading.Tasks.Task(Of CreateDHPResponse) Implements QuadaRixSoap.CreateDHPAsync
            Return MyBase.Channel.CreateDHPAsync(request)
        End Function
        
        ''' <summary>
        ''' Fills the same three flag-and-path pairs and returns the whole response Task.
        ''' </summary>
        Public Function CreateDHPAsync(ByVal AuthToken As String, ByVal companyCode As String, ByVal dataPathIsWindowsFileServer As Boolean, ByVal dataPath As String, ByVal homePathIsWindowsFileServer As Boolean, ByVal homePath As String, ByVal proPathIsWindowsFileServer As Boolean, ByVal proPath As String) As System.Threading.Tasks.Task(Of CreateDHPResponse)
            Dim inValue As CreateDHPRequest = New CreateDHPRequest()
            inValue.Body = New CreateDHPRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.companyCode = companyCode
            inValue.Body.dataPathIsWindowsFileServer = dataPathIsWindowsFileServer
            inValue.Body.dataPath = dataPath
            inValue.Body.homePathIsWindowsFileServer = homePathIsWindowsFileServer
            inValue.Body.homePath = homePath
            inValue.Body.proPathIsWindowsFileServer = proPathIsWindowsFileServer
            inValue.Body.proPath = proPath
            Return CType(Me,QuadaRixSoap).CreateDHPAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request-wrapper form of the shadow user lookup; it goes straight to the channel.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function GETShadowUser(ByVal request As GETShadowUserRequest) As GETShadowUserResponse Implements QuadaRixSoap.GETShadowUser
            Return MyBase.Channel.GETShadowUser(request)
        End Function
        
        ''' <summary>
        ''' Here CompanyCode is the third argument, after ServerName and ConnectingUser, unlike most
        ''' operations, where the company code comes second. All five are Strings, so a call written
        ''' from another operation's order compiles and sends the values in the wrong fields.
        ''' </summary>
        Public Function GETShadowUser(ByVal AuthToken As String, ByVal ServerName As String, ByVal ConnectingUser As String, ByVal CompanyCode As String, ByVal ShadowUser As String) As ClientServerConnectionCredentialsReturnValues
            Dim inValue As GETShadowUserRequest = New GETShadowUserRequest()
            inValue.Body = New GETShadowUserRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ServerName = ServerName
            inValue.Body.ConnectingUser = ConnectingUser
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ShadowUser = ShadowUser
            Dim retVal As GETShadowUserResponse = CType(Me,QuadaRixSoap).GETShadowUser(inValue)
            ' The ClientServerConnectionCredentialsReturnValues object is returned as received,
            ' with no check for Nothing.
            Return retVal.Body.GETShadowUserResult
        End Function
        
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function GETShadowUserAsync(ByVal request As GETShadowUserRequest) As System.Threading.Tasks.Task(Of GETShadowUserResponse) Implements QuadaRixSoap.GETShadowUserAsync
            Return MyBase.Channel.GETShadowUserAsync(request)
        End Function
        
        ''' <summary>
        ''' Uses the same parameter order as the synchronous overload and returns the whole response
        ''' Task.
        ''' </summary>
        Public Function GETShadowUserAsync(ByVal AuthToken As String, ByVal ServerName As String, ByVal ConnectingUser As String, ByVal CompanyCode As String, ByVal ShadowUser As String) As System.Threading.Tasks.Task(Of GETShadowUserResponse)
            Dim inValue As GETShadowUserRequest = New GETShadowUserRequest()
            inValue.Body = New GETShadowUserRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ServerName = ServerName
            inValue.Body.ConnectingUser = ConnectingUser
            inValue.Body.CompanyCode = CompanyCode
            inValue.Body.ShadowUser = ShadowUser
            Return CType(Me,QuadaRixSoap).GETShadowUserAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request-wrapper form of the startup application setting; it forwards to the channel.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function SetUserStartupApplication(ByVal request As SetUserStartupApplicationRequest) As SetUserStartupApplicationResponse Implements QuadaRixSoap.SetUserStartupApplication
            Return MyBase.Channel.SetUserStartupApplication(request)
        End Function
        
        ''' <summary>
        ''' Every parameter is a String, so the order ClientCompanyCode, UserName, Application must
        ''' be kept. The Boolean result is the response's result field.
        ''' </summary>
        Public Function SetUserStartupApplication(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal UserName As String, ByVal Application As String) As Boolean
            Dim inValue As SetUserStartupApplicationRequest = New SetUserStartupApplicationRequest()
            inValue.Body = New SetUserStartupApplicationRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.UserName = UserName
            ' The Application value is sent as given; this code does not check that it names
            ' anything.
            inValue.Body.Application = Application
            Dim retVal As SetUserStartupApplicationResponse = CType(Me,QuadaRixSoap).SetUserStartupApplication(inValue)
            Return retVal.Body.SetUserStartupApplicationResult
        End Function
        
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function SetUserStartupApplicationAsync(ByVal request As SetUserStartupApplicationRequest) As System.Threading.Tasks.Task(Of SetUserStartupApplicationResponse) Implements QuadaRixSoap.SetUserStartupApplicationAsync
            Return MyBase.Channel.SetUserStartupApplicationAsync(request)
        End Function
        
        ''' <summary>
        ''' Returns the whole SetUserStartupApplicationResponse Task rather than the Boolean.
        ''' </summary>
        Public Function SetUserStartupApplicationAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal UserName As String, ByVal Application As String) As System.Threading.Tasks.Task(Of SetUserStartupApplicationResponse)
            Dim inValue As SetUserStartupApplicationRequest = New SetUserStartupApplicationRequest()
            inValue.Body = New SetUserStartupApplicationRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.UserName = UserName
            inValue.Body.Application = Application
            Return CType(Me,QuadaRixSoap).SetUserStartupApplicationAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request-wrapper form of the user list query; it passes the request to the channel.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function ListUsers(ByVal request As ListUsersRequest) As ListUsersResponse Implements QuadaRixSoap.ListUsers
            Return MyBase.Channel.ListUsers(request)
        End Function
        
        ''' <summary>
        ''' Both list arguments have the type ArrayOfString, so swapping
        ''' ApplicationServiceCompanyCodes and Users compiles silently. Each is placed in the body
        ''' as given, with Nothing passed on unchanged.
        ''' </summary>
        Public Function ListUsers(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ApplicationServiceCompanyCodes As ArrayOfString, ByVal Users As ArrayOfString) As UserListReturnValues
            Dim inValue As ListUsersRequest = New ListUsersRequest()
            inValue.Body = New ListUsersRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.ApplicationServiceCompanyCodes = ApplicationServiceCompanyCodes
            inValue.Body.Users = Users
            Dim retVal As ListUsersResponse = CType(Me,QuadaRixSoap).ListUsers(inValue)
            ' The UserListReturnValues object is returned as the body holds it.
            Return retVal.Body.ListUsersResult
        End Function
        
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function ListUsersAsync(ByVal request As ListUsersRequest) As System.Threading.Tasks.Task(Of ListUsersResponse) Implements QuadaRixSoap.ListUsersAsync
            Return MyBase.Channel.ListUsersAsync(request)
        End Function
        
        ''' <summary>
        ''' Fills the same four fields and returns the whole ListUsersResponse Task.
        ''' </summary>
        Public Function ListUsersAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal ApplicationServiceCompanyCodes As ArrayOfString, ByVal Users As ArrayOfString) As System.Threading.Tasks.Task(Of ListUsersResponse)
            Dim inValue As ListUsersRequest = New ListUsersRequest()
            inValue.Body = New ListUsersRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.ApplicationServiceCompanyCodes = ApplicationServiceCompanyCodes
            inValue.Body.Users = Users
            Return CType(Me,QuadaRixSoap).ListUsersAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request-wrapper form of the single-user lookup; it forwards to the channel.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function GetUser(ByVal request As GetUserRequest) As GetUserResponse Implements QuadaRixSoap.GetUser
            Return MyBase.Channel.GetUser(request)
        End Function
        
        ''' <summary>
        ''' Takes a list of application service company codes in addition to the user, while
        ''' GetUser2 below takes only the token, company code and user name. Both return
        ''' UserReturnValues.
        ''' </summary>
        Public Function GetUser(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal UserName As String, ByVal ApplicationServiceCompanyCodes As ArrayOfString) As UserReturnValues
            Dim inValue As GetUserRequest = New GetUserRequest()
            inValue.Body = New GetUserRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.UserName = UserName
            ' The code list is sent as passed, so Nothing here reaches the service as Nothing and
            ' is not turned into an empty list.
            inValue.Body.ApplicationServiceCompanyCodes = ApplicationServiceCompanyCodes
            Dim retVal As GetUserResponse = CType(Me,QuadaRixSoap).GetUser(inValue)
            Return retVal.Body.GetUserResult
        End Function
        
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function GetUserAsync(ByVal request As GetUserRequest) As System.Threading.Tasks.Task(Of GetUserResponse) Implements QuadaRixSoap.GetUserAsync
            Return MyBase.Channel.GetUserAsync(request)
        End Function
        
        ''' <summary>
        ''' Same four fields as the synchronous overload; returns the whole GetUserResponse Task.
        ''' </summary>
        Public Function GetUserAsync(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal UserName As String, ByVal ApplicationServiceCompanyCodes As ArrayOfString) As System.Threading.Tasks.Task(Of GetUserResponse)
            Dim inValue As GetUserRequest = New GetUserRequest()
            inValue.Body = New GetUserRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.UserName = UserName
            inValue.Body.ApplicationServiceCompanyCodes = ApplicationServiceCompanyCodes
            Return CType(Me,QuadaRixSoap).GetUserAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request-wrapper form of GetUser2; it goes straight to the channel.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function GetUser2(ByVal request As GetUser2Request) As GetUser2Response Implements QuadaRixSoap.GetUser2
            Return MyBase.Channel.GetUser2(request)
        End Function
        
        ''' <summary>
        ''' Its three String parameters differ from GetUser's four, so the two overloads cannot
        ''' clash, but the first three arguments have the same meaning and order in both.
        ''' </summary>
        Public Function GetUser2(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal UserName As String) As UserReturnValues
            Dim inValue As GetUser2Request = New GetUser2Request()
            inValue.Body = New GetUser2RequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.UserName = UserName
            Dim retVal As GetUser2Response = CType(Me,QuadaRixSoap).GetUser2(inValue)
            Return retVal.Body.GetUser2Result
        End Function
        
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function GetUser2Async(ByVal request As GetUser2Request) As System.Threading.Tasks.Task(Of GetUser2Response) Implements QuadaRixSoap.GetUser2Async
            Return MyBase.Channel.GetUser2Async(request)
        End Function
        
        ''' <summary>
        ''' Returns the whole GetUser2Response Task; the user data is at Body.GetUser2Result.
        ''' </summary>
        Public Function GetUser2Async(ByVal AuthToken As String, ByVal ClientCompanyCode As String, ByVal UserName As String) As System.Threading.Tasks.Task(Of GetUser2Response)
            Dim inValue As GetUser2Request = New GetUser2Request()
            inValue.Body = New GetUser2RequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.UserName = UserName
            Return CType(Me,QuadaRixSoap).GetUser2Async(inValue)
        End Function
        
        ''' <summary>
        ''' Request-wrapper form of the account unlock operation; it forwards to the channel.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function UnlockUserAccount(ByVal request As UnlockUserAccountRequest) As UnlockUserAccountResponse Implements QuadaRixSoap.UnlockUserAccount
            Return MyBase.Channel.UnlockUserAccount(request)
        End Function
        
        ''' <summary>
        ''' UserName comes before ClientCompanyCode here, the reverse of GetUser and GetUser2. Both
        ''' are Strings, so copying an argument list from those methods compiles but sends each
        ''' value in the other's field.
        ''' </summary>
        Public Function UnlockUserAccount(ByVal AuthToken As String, ByVal UserName As String, ByVal ClientCompanyCode As String, ByVal FromLockoutNotification As Boolean, ByVal RequestedBy As String) As GeneralCommandReturnValues
            Dim inValue As UnlockUserAccountRequest = New UnlockUserAccountRequest()
            inValue.Body = New UnlockUserAccountRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.UserName = UserName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            ' FromLockoutNotification is a value-type Boolean and is always sent. The False
            ' default of a Boolean is as much a real value as True.
            inValue.Body.FromLockoutNotification = FromLockoutNotification
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As UnlockUserAccountResponse = CType(Me,QuadaRixSoap).UnlockUserAccount(inValue)
            ' The GeneralCommandReturnValues object is returned as it is, so callers must inspect
            ' it for the outcome; this method raises no error for a failed unlock.
            Return retVal.Body.UnlockUserAccountResult
        End Function
        
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function UnlockUserAccountAsync(ByVal request As UnlockUserAccountRequest) As System.Threading.Tasks.Task(Of UnlockUserAccountResponse) Implements QuadaRixSoap.UnlockUserAccountAsync
            Return MyBase.Channel.UnlockUserAccountAsync(request)
        End Function
        
        ''' <summary>
        ''' Same parameter order as the synchronous unlock; returns the whole response Task.
        ''' </summary>
        Public Function UnlockUserAccountAsync(ByVal AuthToken As String, ByVal UserName As String, ByVal ClientCompanyCode As String, ByVal FromLockoutNotification As Boolean, ByVal RequestedBy As String) As System.Threading.Tasks.Task(Of UnlockUserAccountResponse)
            Dim inValue As UnlockUserAccountRequest = New UnlockUserAccountRequest()
            inValue.Body = New UnlockUserAccountRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.UserName = UserName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            inValue.Body.FromLockoutNotification = FromLockoutNotification
            inValue.Body.RequestedBy = RequestedBy
            Return CType(Me,QuadaRixSoap).UnlockUserAccountAsync(inValue)
        End Function
        
        ''' <summary>
        ''' Request-wrapper form of the forced password change; it passes the request to the
        ''' channel.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function ForceUserPasswordChange(ByVal request As ForceUserPasswordChangeRequest) As ForceUserPasswordChangeResponse Implements QuadaRixSoap.ForceUserPasswordChange
            Return MyBase.Channel.ForceUserPasswordChange(request)
        End Function
        
        ''' <summary>
        ''' Follows the unlock order, with UserName before ClientCompanyCode. It returns the
        ''' GeneralCommandReturnValues from the response without interpreting it.
        ''' </summary>
        Public Function ForceUserPasswordChange(ByVal AuthToken As String, ByVal UserName As String, ByVal ClientCompanyCode As String, ByVal RequestedBy As String) As GeneralCommandReturnValues
            Dim inValue As ForceUserPasswordChangeRequest = New ForceUserPasswordChangeRequest()
            inValue.Body = New ForceUserPasswordChangeRequestBody()
            inValue.Body.AuthToken = AuthToken
            inValue.Body.UserName = UserName
            inValue.Body.ClientCompanyCode = ClientCompanyCode
            ' RequestedBy is sent as given; this code does not fill it in from the caller's
            ' identity.
            inValue.Body.RequestedBy = RequestedBy
            Dim retVal As ForceUserPasswordChangeResponse = CType(Me,QuadaRixSoap).ForceUserPasswordChange(inValue)
            Return retVal.Body.ForceUserPasswordChangeResult
        End Function
        
        ''' <summary>
        ''' The last request-wrapper in this group; like the others, it returns the channel's Task
        ''' for the forced password change without awaiting it.
        ''' </summary>
        <EditorBrowsableAttribute(EditorBrowsableState.Advanced)>  _
        Function ForceUserPasswordChangeAsync(ByVal request As ForceUserPasswordChangeRequest) As System.Threading.Tasks.Task(Of ForceUserPasswordChangeResponse) Implements QuadaRixSoap.ForceUserPasswordChangeAsync
            ' Faults from the service surface only when the returned Task is awaited or observed.
            Return MyBase.Channel.ForceUserPasswordChangeAsync(request)
        End Function
        
    End Class
    
End Namespace
