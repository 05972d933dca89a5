' These classes are data shapes for user accounts, sign-in results, two-factor steps and password
' resets, and they hold no logic. BaseCAUser carries the shared profile fields, and each subclass
' adds what one use needs. CANewUser and CAUpdateUser add a required password and a role map for
' writes. CAUser and CAUserDetail add account status for reads, and only the detail form carries
' roles. CAUserDetails bundles a user with token, partner, client, API support and suspension
' data.
Imports System.ComponentModel.DataAnnotations

Namespace CustomAuthentication
    Public Class BaseCAUser

        ''' <summary>
        ''' Email address
        ''' </summary>
        <Required> Public Property Username As String

        <Required> Public Property Firstname As String
        <Required> Public Property Lastname As String
        Public Property TwoFactorUpdateRequired As Boolean
        Public Property PhoneNumber As String
        ''' <summary>
        ''' The raw image bytes are only meaningful together with ProfileImageMimeType below.
        ''' </summary>
        Public Property ProfileImage As Byte()
        Public Property ProfileImageMimeType As String
        ''' <summary>
        ''' Required on a non-nullable Boolean cannot fail validation, because the property always
        ''' holds True or False, and an omitted value arrives as False.
        ''' </summary>
        <Required> Public Property ActiveDirectoryUser As Boolean
        Public Property PartnerCode As String
        <Required> Public Property PrimaryAdmin As Boolean
    End Class

    Public Class CAUserDetail
        Inherits BaseCAUser
        Public Property TwoFactorEnabled As Boolean
        Public Property AccountLocked As Boolean
        Public Property PartnerCompanyName As String
        Public Property ClientCompanyName As String
        Public Property ClientCompanyCode As String
        ''' <summary>
        ''' The role map is keyed by string, and each key maps to a sequence of role names; it may
        ''' be Nothing when roles are not loaded.
        ''' </summary>
        Public Property roles As IDictionary(Of String, IEnumerable(Of String))
    End Class

    Public Class CAUser
        Inherits BaseCAUser
        Public Property TwoFactorEnabled As Boolean
        Public Property PartnerCompanyName As String
        Public Property ClientCompanyName As String
        Public Property ClientCompanyCode As String
        Public Property AccountLocked As Boolean
    End Class

    Public Class TwoFactorOptions
        Public Property UseEmail As Boolean
        Public Property UseSMS As Boolean
        Public Property Email As String
        Public Property PhoneNumber As String
    End Class

    ''' <summary>
    ''' Used to create a new user
    ''' </summary>
    Public Class CANewUser
        Inherits BaseCAUser

        <Required> Public Property Password As String
        Public Property roles As IDictionary(Of String, IEnumerable(Of String))
    End Class

    ''' <summary>
    ''' Used to update an existing user
    ''' </summary>
    Public Class CAUpdateUser
        Inherits BaseCAUser

        ''' <summary>
        ''' We may as well include password since we are passing the entire object again.  This way we get better validation
        ''' </summary>
        <Required> Public Property Password As String

        ''' <summary>
        ''' Admin can disable 2FA for account.  Never used (I think) but we may want to allow this
        ''' </summary>
        Public Property DisableTwoFactor As Boolean

        Public Property roles As IDictionary(Of String, IEnumerable(Of String))
    End Class

    Public Class CAUserDetails
        ''' <summary>
        ''' This is typed as the base class, so any subclass instance, such as CAUserDetail, can be
        ''' placed here.
        ''' </summary>
        Public Property User As BaseCAUser
        Public Property token As TokenDetails
        Public Property PartnerDetails As Models.Partners.Partner
        Public Property ClientDetails As Clients.Client
        Public Property APISupportInfo As APISupportInfo
        ''' <summary>
        ''' Each entry pairs a data center code with its message; the list may be empty or Nothing.
        ''' </summary>
        Public Property SuspendedDeployments As List(Of SuspendedDeployment)
    End Class

    Public Class SuspendedDeployment
        Public Property dataCenterCode As String
        Public Property message As String
    End Class

    Public Class APISupportInfo
        Public Property SupportedAPIVersion As String
        Public Property CurrentAPIVersionIsAPISupported As Boolean
    End Class

    Public Class TokenDetails
        Public Property Token As String
        ''' <summary>
        ''' The expiry is kept apart from the token string so callers can check it without parsing
        ''' the token.
        ''' </summary>
        Public Property TokenExpiresOn As DateTime
    End Class

    Public Class ForgotPasswordLink
        ''' <summary>
        ''' URL to system page
        ''' </summary>
        <Required> Public Property URL As String
    End Class

    Public Class ResetForgottenPassword
        <Required> Public Property UserId As String
        <Required> Public Property Token As String
        <Required> Public Property NewPassword As String
    End Class

    ''' <summary>
    ''' This variant identifies the user by name and a code, whereas ResetForgottenPassword uses a
    ''' user id and a token.
    ''' </summary>
    Public Class ResetForgottenPasswordCode
        <Required> Public Property UserName As String
        <Required> Public Property Code As String
        <Required> Public Property NewPassword As String
    End Class

    Public Class TwoFactorAuthResponse
        Public Property PartnerCode As String
        Public Property RequestId As String
        Public Property TwoFactorEnabled As Boolean
        Public Property TwoFactorUpdateRequired As Boolean
        Public Property APISupportInfo As APISupportInfo
    End Class

    Public Class TwoFactorCode
        ''' <summary>
        ''' Only ntr is required; the IP address and user agent may be left empty.
        ''' </summary>
        <Required> Public Property ntr As String
        Public Property UserIPAddress As String
        Public Property UserAgentString As String
    End Class
End Namespace
