Imports RalmeVan.Models.CacheCompany
Imports RalmeVan.Models.Partners
Imports System.Net.Http
Imports RalmeVan.QuadaRix

Namespace Helpers
''' <summary>
''' Groups a state lookup for company codes with the enum of lifecycle states that the lookup
''' returns.
''' </summary>
Public Class States
    ''' <summary>
    ''' Looks up a company or application-service code case-insensitively in the CompanyCodes table
    ''' and returns that row's stored State. Single throws when no row matches or when more than one
    ''' row matches, so a missing or duplicated code surfaces as an exception rather than a default
    ''' state.
    ''' </summary>
    Public Shared Function GetState(ByVal companyCodeOrAppServiceCode As String) As State
        Using db As New Data.RalmeVanDbContext
            Return (From t In db.CompanyCodes Where t.CompanyCode1.Equals(companyCodeOrAppServiceCode, StringComparison.InvariantCultureIgnoreCase)).Single.State
        End Using
    End Function
    ''' <summary>
    ''' Values fall into bands: negative values are creation or delete failures, 0 and 1 are
    ''' creation and cache states, 100 to 111 are pending or in-progress steps, 200 and 201 are end
    ''' results of provisioning, and 300 marks deletion. The Description attributes hold display
    ''' text separate from the member names.
    ''' </summary>
    Public Enum State
        <ComponentModel.Description("Delete Failed")> DeleteFailed = -2
        <ComponentModel.Description("Creation Failed")> CreationFailed = -1
        <ComponentModel.Description("Creating")> Creating = 0
        <ComponentModel.Description("In Cache")> InCompanyCache = 1
        <ComponentModel.Description("Pending Creation")> PendingCreation = 100
        <ComponentModel.Description("Renaming Servers")> RenamingServers = 101
        <ComponentModel.Description("Pending Add Cloud Workspace")> PendingAddCloudWorkspace = 102
        <ComponentModel.Description("Pending Update")> PendingUpdate = 103
        <ComponentModel.Description("Pending Delete")> PendingDelete = 104
        <ComponentModel.Description("Updating")> Updating = 105
        <ComponentModel.Description("Update Failed")> UpdateFailed = 106
        <ComponentModel.Description("Deleting")> Deleting = 107
        <ComponentModel.Description("AddingCloudWorkspace")> AddingCloudWorkspace = 108
        <ComponentModel.Description("Creating Cache Company")> CreatingCacheCompany = 109
        <ComponentModel.Description("Adding Cloud Workspace Services User")> AddingCloudWorkspaceServicesUser = 110
        <ComponentModel.Description("Removing Cloud Workspace Services User")> RemovingCloudWorkspaceServicesUser = 111
        ''' <summary>
        ''' FailedAddingCloudWorkspace is 201, in the same band as Available rather than with the
        ''' negative failure codes, so any check by numeric range must treat it separately.
        ''' </summary>
        <ComponentModel.Description("Available")> Available = 200
        <ComponentModel.Description("FailedAddingCloudWorkspace")> FailedAddingCloudWorkspace = 201
        <ComponentModel.Description("Deleted")> Deleted = 300
    End Enum
End Class
''' <summary>
''' Wraps one TripleDES instance whose key and IV are derived in the constructor, so every instance
''' encrypts and decrypts identically and text encrypted by one instance can be decrypted by
''' another.
''' </summary>
Public Class encryptionHelper
    Implements IDisposable
    Dim TripleDes As New System.Security.Cryptography.TripleDESCryptoServiceProvider
    Private dataKey As String = "<ENCRYPTION_KEY>"
    ''' <summary>
    ''' Releases the TripleDES provider only on an explicit Dispose call, where disposing is True.
    ''' </summary>
    Protected Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            TripleDes.Dispose()
        End If
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Key and IV must both be set before any encryptor or decryptor is created, because
    ''' EncryptData and DecryptData build them from the current properties.
    ''' </summary>
    Public Sub New()
        ' With the provider's default 192-bit key size, this asks for 192 \ 8 = 24 bytes of key
        ' material.
        TripleDes.Key = TruncateHash(dataKey, TripleDes.KeySize \ 8)
        ' The block size is 64 bits, so the IV is 64 \ 8 = 8 bytes, taken from a hash of a fixed
        ' input and therefore the same in every instance.
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
    End Sub
    ''' <summary>
    ''' Hashes the UTF-16 bytes of the text with SHA-1 and resizes the 20-byte hash to the requested
    ''' length. For 24 the last 4 bytes are zero padding added by ReDim Preserve, and for 8 only the
    ''' first 8 hash bytes are kept.
    ''' </summary>
    Private Function TruncateHash(
ByVal key As String,
ByVal length As Integer) As Byte()

        Dim sha1 As New System.Security.Cryptography.SHA1CryptoServiceProvider

        ' Hash the key.
        Dim keyBytes() As Byte =
            System.Text.Encoding.Unicode.GetBytes(key)
        ' The SHA-1 provider is not disposed here and is dropped once the method returns.
        Dim hash() As Byte = sha1.ComputeHash(keyBytes)

        ' Truncate or pad the hash.
        ReDim Preserve hash(length - 1)
        Return hash
    End Function
    ''' <summary>
    ''' Null, empty or whitespace-only input returns an empty string without encrypting. Any other
    ''' text is encoded as UTF-16, encrypted and Base64-encoded; for example, a 3-character string
    ''' is 6 bytes, padded to one 8-byte block, and gives 12 Base64 characters.
    ''' </summary>
    Public Function EncryptData(ByVal plaintext As String) As String

        ' Convert the plaintext string to a byte array. 
        If String.IsNullOrWhiteSpace(plaintext) Then
            Return ""
        End If
        Dim plaintextBytes() As Byte =
            System.Text.Encoding.Unicode.GetBytes(plaintext)

        ' Create the stream.
        Dim ms As New System.IO.MemoryStream
        ' Create the encoder to write to the stream.
        Dim encStream As New System.Security.Cryptography.CryptoStream(ms,
            TripleDes.CreateEncryptor(),
            System.Security.Cryptography.CryptoStreamMode.Write)

        ' Use the crypto stream to write the byte array to the stream.
        encStream.Write(plaintextBytes, 0, plaintextBytes.Length)
        ' FlushFinalBlock writes the last padded block into the memory stream; without it the
        ' stream would lack the final block and the output could not be decrypted.
        encStream.FlushFinalBlock()

        ' Convert the encrypted stream to a printable string.
        Return Convert.ToBase64String(ms.ToArray)
    End Function
    ''' <summary>
    ''' A stored client attribute in plain text: decrypted when it was stored encrypted, else as
    ''' stored.
    ''' </summary>
    Public Shared Function ReturnAttributeFromList(ByVal attribute As String) As String
        ' The helper is created and disposed on each call, so every attribute pays for a fresh key
        ' and IV derivation.
        Using helper As New encryptionHelper
            Return helper.DecryptData(attribute)
        End Using
    End Function
    ''' <summary>
    ''' Reverses EncryptData: Base64 decoding, TripleDES decryption into a memory stream, then
    ''' UTF-16 decoding. Blank input returns an empty string.
    ''' </summary>
    Public Function DecryptData(ByVal encryptedtext As String) As String
        Try
            ' Convert the encrypted text string to a byte array. 
            If String.IsNullOrWhiteSpace(encryptedtext) Then
                Return ""
            End If
            ' Text that is not valid Base64 throws here and falls through to the catch below.
            Dim encryptedBytes() As Byte = Convert.FromBase64String(encryptedtext)

            ' Create the stream.
            Dim ms As New System.IO.MemoryStream
            ' Create the decoder to write to the stream.
            Dim decStream As New System.Security.Cryptography.CryptoStream(ms, TripleDes.CreateDecryptor(), System.Security.Cryptography.CryptoStreamMode.Write)

            ' Use the crypto stream to write the byte array to the stream.
            decStream.Write(encryptedBytes, 0, encryptedBytes.Length)
            ' A wrong length or bad padding in the ciphertext makes this step throw, which also
            ' ends in the catch.
            decStream.FlushFinalBlock()

            ' Convert the plaintext stream to a string.
            Return System.Text.Encoding.Unicode.GetString(ms.ToArray)
        Catch ex As Exception
            ' Any failure returns the input unchanged. This is how ReturnAttributeFromList passes
            ' through attributes that were stored as plain text.
            Return encryptedtext
        End Try

    End Function
End Class
''' <summary>
''' Fetches server data from the QuadaRix SOAP service for a company or data center and maps it into
''' the API's own models, adding database lookups where needed.
''' </summary>
Public Class Server
    ''' <summary>
    ''' Makes one SOAP call for the named server, copies its fields and storage and IP lists, then
    ''' sets the application-service flag and the VDI user assignment from the database.
    ''' </summary>
    Public Shared Function GetServerDetailed(ByVal CompanyCode As String, ByVal ServerName As String) As Servers.ServerDetailed
        Using db As New Data.RalmeVanDbContext
            Dim clientServer As RalmeVan.QuadaRix.ClientServer
            Dim serverDetailed As New Servers.ServerDetailed
            ' The client and token are both keyed by company code, and the token is passed to the
            ' call without being checked here.
            Dim QuadaRixClient As RalmeVan.QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
            Dim sToken As String = QuadaRixWS.GetAuthToken(CompanyCode)

            ' Abort rather than Close on failure, because closing a faulted WCF channel itself
            ' throws. The original exception is rethrown to the caller.
            Try
                clientServer = QuadaRixClient.GetServerDetailed(sToken, CompanyCode, ServerName)
            Catch
                QuadaRixClient.Abort()
                Throw
            End Try
            QuadaRixClient.Close()
            serverDetailed.ServerName = clientServer.ServerName
            serverDetailed.Online = clientServer.Online
            serverDetailed.Uptime = clientServer.Uptime
            serverDetailed.ServerType = clientServer.ServerType
            serverDetailed.CPU = clientServer.CPU
            serverDetailed.RAM = clientServer.RAM
            serverDetailed.Status = clientServer.Status
            serverDetailed.StatusDetail = clientServer.StatusDetail
            serverDetailed.TimeZone = clientServer.TimeZone
            serverDetailed.NewConnectionsEnabled = clientServer.NewConnectionsEnabled
            serverDetailed.isWVD = clientServer.isWVD
            serverDetailed.WVDHostPoolName = clientServer.WVDHostPoolName

            ' The lists are always created, even when the service returns none, so callers get an
            ' empty list instead of Nothing.
            serverDetailed.storageDetailsList = New List(Of Servers.ServerDetailed.storageDetails)

            If Not clientServer.storageDetailsList Is Nothing Then
                For Each storageDetails In clientServer.storageDetailsList
                    Dim serverdetailsStorageDetail As New Servers.ServerDetailed.storageDetails
                    serverdetailsStorageDetail.Drive = storageDetails.Drive
                    serverdetailsStorageDetail.FreeSpace = storageDetails.FreeSpace
                    serverdetailsStorageDetail.TotalSpace = storageDetails.TotalSpace
                    serverdetailsStorageDetail.UsedSpace = storageDetails.UsedSpace
                    serverdetailsStorageDetail.DataCollectedDateUTC = storageDetails.DataCollectedDateUTC
                    serverDetailed.storageDetailsList.Add(serverdetailsStorageDetail)
                Next
            End If

            serverDetailed.IPAddresses = New List(Of String)
            If Not clientServer.IPAddresses Is Nothing Then
                For Each ipAddress In clientServer.IPAddresses
                    serverDetailed.IPAddresses.Add(ipAddress)
                Next
            End If

            ' The flag is True when at least one non-deleted application service has a code equal
            ' to this company code, compared case-insensitively.
            Dim appServices = (From t In db.ApplicationServices Where t.ApplicationServiceCode.Equals(CompanyCode, StringComparison.InvariantCultureIgnoreCase) And t.Deleted = False).ToList
            If appServices.Count = 0 Then
                serverDetailed.ApplicationService = False
            Else
                serverDetailed.ApplicationService = True
            End If

            ' Only "Power User" and "VDI User" servers get an assigned username. It is the first
            ' client user whose dedicated server matches this server's name, or Nothing when none
            ' does.
            If clientServer.ServerType = "Power User" Or clientServer.ServerType = "VDI User" Then
                Dim vdiUsername = (From t In db.dradario_ClientUsers.AsNoTracking Where t.DedicatedServerName.Equals(clientServer.ServerName, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.UserName).FirstOrDefault
                serverDetailed.AssignedVDIUsername = vdiUsername
            End If

            Return serverDetailed
        End Using
    End Function
    ''' <summary>
    ''' Returns an empty list, without raising an error, when the company's data center is offline
    ''' or no token is obtained. Otherwise it maps each basic server the service returns.
    ''' </summary>
    Public Shared Function GetServerList(ByVal CompanyCode As String) As List(Of Servers.ServerBasic)
        Dim serverList As New List(Of Servers.ServerBasic)

        If Not DataCenter.isDataCenterOnline(Utilities.GetCompanyDataCenter(CompanyCode)) Then
            Return serverList
        End If

        Dim QuadaRixClient As RalmeVan.QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager(CompanyCode)
        Dim sToken As String = QuadaRixWS.GetAuthToken(CompanyCode)

        ' The client is closed before the early return so the channel is not left open.
        If String.IsNullOrWhiteSpace(sToken) Then
            QuadaRixClient.Close()
            Return serverList
        End If

        Dim retVal As RalmeVan.QuadaRix.ClientServerBasic()
        Try
            retVal = QuadaRixClient.GetClientServersBasic(sToken, CompanyCode)
        Catch
            QuadaRixClient?.Abort()
            Throw
        End Try
        ' Close runs only after a successful call; the failure path aborts in the Catch above.
        QuadaRixClient.Close()

        For Each basicServer In retVal
            Dim apiServer As New Servers.ServerBasic
            apiServer.isWVD = basicServer.isWVD
            apiServer.ServerName = basicServer.ServerName
            apiServer.ServerType = basicServer.ServerType
            apiServer.Status = basicServer.Status
            apiServer.StatusDetail = basicServer.StatusDetail
            apiServer.WVDHostPoolName = basicServer.WVDHostPoolName
            apiServer.CPU = basicServer.CPU
            apiServer.MachineSize = basicServer.MachineSize
            apiServer.Online = basicServer.Online
            apiServer.RAM = basicServer.RAM
            apiServer.Timezone = basicServer.TimeZone

            serverList.Add(apiServer)
        Next

        Return serverList
    End Function
    ''' <summary>
    ''' Collects staged servers from every online data center of the partner, or only the one named
    ''' in DataCenter, matched case-insensitively. It then keeps only those whose company code is a
    ''' non-deleted client of that partner.
    ''' </summary>
    Public Shared Function GetPartnerServersInStaging(ByVal PartnerCode As String, Optional ByVal DataCenter As String = "") As List(Of Servers.StagedServer)
        ' First throws when no partner details come back for the code.
        Dim Partner = Utilities.GetPartnerDetails(0, PartnerCode).First
        Dim stagedServersForPlatforms As New List(Of Servers.StagedServer)
        For Each DataCenterName In Partner.DataCenters
            ' An empty or whitespace DataCenter means no filter, so every data center of the
            ' partner is queried.
            If Not String.IsNullOrWhiteSpace(DataCenter) Then
                If Not DataCenterName.Equals(DataCenter, StringComparison.InvariantCultureIgnoreCase) Then
                    Continue For
                End If
            End If


            ' Any failure for one data center, including errors rethrown by the inner Catch, is
            ' swallowed here. That data center then adds no servers and the loop moves on to the
            ' next.
            Try
                If Not Global.RalmeVan.Helpers.DataCenter.isDataCenterOnline(DataCenterName) Then
                    Continue For
                End If

                ' Data-center-level calls use the "2" token and client variants, keyed by data
                ' center name instead of company code.
                Dim sToken = QuadaRixWS.GetAuthToken2(DataCenterName)
                If String.IsNullOrWhiteSpace(sToken) Then
                    Continue For
                End If
                Dim QuadaRixClient As RalmeVan.QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager2(DataCenterName)
                Try
                    Dim retVal = QuadaRixClient.GETServersInStaging(sToken)
                    ' The client is closed as soon as the call returns, before the results are
                    ' mapped.
                    QuadaRixClient.Close()


                    For Each staged In retVal
                        Dim stageServer As New Servers.StagedServer
                        stageServer.DataCenter = DataCenterName
                        stageServer.Name = staged.Name
                        stageServer.CompanyCode = staged.CompanyCode
                        stageServer.CreatedDate = staged.CreatedDate
                        stagedServersForPlatforms.Add(stageServer)
                    Next
                Catch
                    QuadaRixClient.Abort()
                    Throw
                End Try

            Catch ex As Exception

            End Try
        Next

        ' Despite its name, this list receives only staged servers whose company is currently
        ' assigned to the partner.
        Dim stagedServersNOTAssigned As New List(Of Servers.StagedServer)
        Dim PartnerId As Integer = Utilities.GetPartnerId(PartnerCode)
        Using db As New Data.RalmeVanDbContext
            For Each staged In stagedServersForPlatforms
                ' Runs one query per staged server: a ResellerClients row with a matching client
                ' code, this partner's ID and Deleted = 0. Matching servers are copied into new
                ' objects rather than reused.
                Dim isAssigned = (From t In db.dradario_ResellerClients.AsNoTracking Where t.ClientCode.Equals(staged.CompanyCode, StringComparison.InvariantCultureIgnoreCase) And t.ResellerID = PartnerId And t.Deleted = 0).ToList
                If isAssigned.Count > 0 Then
                    Dim stageServer As New Servers.StagedServer
                    stageServer.DataCenter = staged.DataCenter
                    stageServer.Name = staged.Name
                    stageServer.CompanyCode = staged.CompanyCode
                    stageServer.CreatedDate = staged.CreatedDate
                    stagedServersNOTAssigned.Add(stageServer)
                End If
            Next

        End Using

        Return stagedServersNOTAssigned
    End Function
    ''' <summary>
    ''' Lists platform servers for one data center. Unlike GetServerList it does not check whether
    ''' the data center is online first, so an offline data center shows up as a failing call rather
    ''' than an empty list.
    ''' </summary>
    Public Shared Function GetPlatformServers(ByVal DataCenterCode As String) As List(Of RalmeVan.Models.DataCenters.DCPlatformServer)
        Dim serverList As New List(Of RalmeVan.Models.DataCenters.DCPlatformServer)


        Dim QuadaRixClient As RalmeVan.QuadaRix.QuadaRixSoapClient = QuadaRixWS.CWManager2(DataCenterCode)
        Dim sToken As String = QuadaRixWS.GetAuthToken2(DataCenterCode)

        ' No token means an empty list, and the client is closed first.
        If String.IsNullOrWhiteSpace(sToken) Then
            QuadaRixClient.Close()
            Return serverList
        End If

        Dim retVal As RalmeVan.QuadaRix.PlatformServer()
        ' A failing call aborts the client and rethrows, so the caller sees the service error.
        Try
            retVal = QuadaRixClient.GetPlatformServers(sToken)
        Catch
            QuadaRixClient.Abort()
            Throw
        End Try
        QuadaRixClient.Close()

        For Each platformServer In retVal
            Dim apiServer As New RalmeVan.Models.DataCenters.DCPlatformServer
            apiServer.CPU = platformServer.CPU
            apiServer.Name = platformServer.Name
            apiServer.Online = platformServer.Online
            apiServer.RAM = platformServer.RAM
            apiServer.TimeZone = platformServer.TimeZone

            serverList.Add(apiServer)
        Next

        Return serverList
    End Function
End Class
End Namespace
