' Issues, checks and reads login tokens that are stored in the Tokens table of RalmeVanDbContext.
' GenerateToken saves a new GUID token valid for 60 minutes, after optionally resolving a reseller
' code to its ID, and then purges tokens that have expired. ValidateToken accepts only a token
' that has not yet expired and pushes its expiry 60 minutes forward, so active tokens stay alive.
' The Get* lookups read single fields of the stored row by token string, and the distributor
' methods first resolve the user through GetUserID. Each method opens and disposes its own
' context, so no state is shared between calls.
Imports RalmeVan.Data
Imports Microsoft.AspNet.Identity.EntityFramework
Imports Microsoft.AspNet.Identity
Imports System.Data.Entity
Namespace authServices
    Public Class TokenServices
        Public Function GenerateToken(userId As String, Optional partnerCode As String = Nothing, Optional dataCenterProvisioningCode As String = Nothing) As TokenEntity
            Dim token = Guid.NewGuid().ToString()
            Dim issuedOn = DateTime.UtcNow
            Dim expiredOn = DateTime.UtcNow.AddMinutes(60)
            ' Stays 0 when no partner code is given, and that 0 is what the token row stores.
            Dim partnerId As Integer


            Using dbContext As New RalmeVanDbContext

                If Not String.IsNullOrWhiteSpace(partnerCode) Then
                    ' Single throws when no reseller matches, or when more than one does, so an
                    ' unknown partner code fails before any token is saved.
                    partnerId = dbContext.dradario_Reseller.AsNoTracking().Where(Function(t) t.ResellerCode.Equals(partnerCode, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.ID).Single()
                End If
                Dim tokenObj = New Token() With {
                   .UserId = userId,
                   .AuthToken = token,
                   .IssuedOn = issuedOn,
                   .ExpiresOn = expiredOn,
                   .PartnerCode = partnerCode,
                   .PartnerId = partnerId,
                .DataCenterProvisioningCode = dataCenterProvisioningCode}

                dbContext.Tokens.Add(tokenObj)
                ' The new token is committed before cleanup runs, so a failure while purging
                ' cannot lose it.
                dbContext.SaveChanges()

                'Clear/Remove old expired tokens
                Try
                    ' Removes every token past its expiry, for all users, and any error here is
                    ' swallowed, so token creation still succeeds.
                    Dim oldTokens = dbContext.Tokens.Where(Function(t) t.ExpiresOn < DateTime.UtcNow).ToList()
                    If oldTokens.Count > 0 Then
                        dbContext.Tokens.RemoveRange(oldTokens)
                        dbContext.SaveChanges()
                    End If
                Catch ex As Exception
                    'Exception occured on clearing expired tokens. Just ignore.
                End Try

            End Using

            ' The returned object carries no partner or data-center fields, and TokenId stays 0.
            ' Timestamps are UTC but formatted as yyyy-MM-ddTHH:mm:ss, with no zone suffix.
            Dim tokenEntity = New TokenEntity() With {
                .UserId = userId,
                .IssuedOn = issuedOn.ToString("yyyy-MM-ddTHH:mm:ss"),
                    .ExpiresOn = expiredOn.ToString("yyyy-MM-ddTHH:mm:ss"),
                    .AuthToken = token
                }

            Return tokenEntity
        End Function

        Public Function ValidateToken(tokenId As String) As Boolean
            Using ctx As New RalmeVanDbContext

                ' A token whose expiry equals the current time is already rejected. On success the
                ' expiry slides to now plus 60 minutes.
                Dim userToken = ctx.Tokens.FirstOrDefault(Function(t) t.AuthToken = tokenId And t.ExpiresOn > DateTime.UtcNow)
                If userToken IsNot Nothing Then

                    'Update new expiry time
                    userToken.ExpiresOn = DateTime.UtcNow.AddMinutes(60)
                    ctx.SaveChanges()

                    Return True
                Else
                    Return False
                End If
            End Using
        End Function
        Public Function GetUserID(tokenId As String) As String
            Using ctx As New RalmeVanDbContext
                ' Does not check expiry, so an expired token that has not been purged still maps
                ' to its user. An unknown token yields Nothing.
                Dim userId = ctx.Tokens.AsNoTracking().Where(Function(t) t.AuthToken = tokenId).Select(Function(t) t.UserId).FirstOrDefault()

                If userId IsNot Nothing Then
                    Return userId
                Else
                    Return Nothing
                End If
            End Using
        End Function

        Public Function GetPartnerCode(tokenId As String) As String
            Using ctx As New RalmeVanDbContext
                ' An unknown token and a token saved without a partner code both return an empty
                ' string.
                Dim partnerCode = ctx.Tokens.AsNoTracking().Where(Function(t) t.AuthToken = tokenId).Select(Function(t) t.PartnerCode).FirstOrDefault()


                If partnerCode IsNot Nothing Then
                    Return partnerCode
                Else
                    Return ""
                End If
            End Using
        End Function

        Public Function GetPartnerId(tokenId As String) As Integer

            Using ctx As New RalmeVanDbContext
                ' An unknown token gives FirstOrDefault's default of 0, the same value stored when
                ' no partner code was used.
                Dim partnerId = ctx.Tokens.AsNoTracking().Where(Function(t) t.AuthToken = tokenId).Select(Function(t) t.PartnerId).FirstOrDefault()


                If partnerId IsNot Nothing Then
                    Return partnerId
                Else
                    Return 0
                End If
            End Using
        End Function

        Public Function GetDataCenterProvisioningInfo(tokenId As String) As DataCenteProvisioningInfo
            Using ctx As New RalmeVanDbContext
                Dim dataCenterProvisioningInfo As New DataCenteProvisioningInfo
                dataCenterProvisioningInfo.dataCenterProvisioningCode = ctx.Tokens.AsNoTracking().Where(Function(t) t.AuthToken = tokenId).Select(Function(t) t.DataCenterProvisioningCode).FirstOrDefault()
                If dataCenterProvisioningInfo.dataCenterProvisioningCode IsNot Nothing Then
                    ' First throws if the stored code has no matching DataCenterProvisionings row.
                    dataCenterProvisioningInfo.partnerId = ctx.DataCenterProvisionings.AsNoTracking().Where(Function(t) t.DataCenterCode.Equals(dataCenterProvisioningInfo.dataCenterProvisioningCode, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.PartnerId).First()
                    Return dataCenterProvisioningInfo
                Else
                    'Not part of a DataCenter
                    Return Nothing
                End If
            End Using
        End Function

        Public Function GetDistributorId(tokenId As String) As Integer
            Dim userId As String = GetUserID(tokenId)

            Using ctx As New RalmeVanDbContext
                ' Single throws when no API user matches the token's user, or when several do.
                Return ctx.APIUsers.AsNoTracking().Where(Function(t) t.UserId = userId).Select(Function(t) t.DistributorId).Single()
            End Using
        End Function

        Public Function isDistributorRole(tokenId As String) As Boolean
            Dim userId As String = GetUserID(tokenId)

            Using dbContext As New IdentityDbContext()
            ' The role is checked by the name "Distributor". An unknown user returns False.
            Using userManager = New UserManager(Of IdentityUser)(New UserStore(Of IdentityUser)(dbContext))
            Dim user = userManager.FindById(userId)
            If Not user Is Nothing Then
                If userManager.IsInRole(userId, "Distributor") Then
                    Return True
                End If
            Else
                Return False
            End If
            End Using
            End Using
            ' Reached when the user exists but is not in the Distributor role.
            Return False
        End Function

        ''' <summary>
        ''' Plain result shape returned by GenerateToken, with dates already formatted as strings.
        ''' </summary>
        Public Class TokenEntity
            Public Property TokenId() As Integer

            Public Property UserId() As String
            Public Property AuthToken() As String
            Public Property IssuedOn() As String
            Public Property ExpiresOn() As String
        End Class

        Public Class DataCenteProvisioningInfo
            Public Property dataCenterProvisioningCode() As String
            Public Property partnerId() As Integer
        End Class
    End Class
End Namespace
