' Typed shapes for JSON payloads that Newtonsoft.Json reads and writes. They cover users, groups,
' tenants, subscriptions, role assignments, applications, domains and tokens. Every class is
' nested in CWAzureRM and holds only auto-properties, with no logic. List responses use a wrapper
' class whose value property holds a list of the item class defined next to it. Properties bind to
' JSON keys by name unless a JsonProperty attribute supplies the key. Classes link only through
' property types, such as UserInfo inheriting GraphUser and newGraphUser embedding a password
' profile.
Imports System.Web.Http
Imports System.Net.Http
Imports System.Net.Http.Formatting
Imports System.Web.Security
Imports System.Web.Http.Description
Imports System.Data.Entity
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema
Imports Newtonsoft.Json
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports System.Dynamic
Imports System.Web
Imports System.Net.Http.Headers
Imports Dapper
Imports System.Data.SqlClient
Imports RalmeVan.Data
Imports System.Security.Cryptography
Imports System.ServiceModel
Imports System.Web.Script.Serialization
Imports System.IdentityModel.Tokens.Jwt
Imports System.Security.Claims
Imports Newtonsoft.Json.Linq

Namespace Models
''' <summary>
''' Has no members of its own. Outside code reaches each shape by qualified name, such as
''' CWAzureRM.GraphUser.
''' </summary>
Public Class CWAzureRM
    ''' <summary>
    ''' Newtonsoft matches names case-insensitively when reading, so CompanyName still picks up a
    ''' "companyName" key. On writing it emits "CompanyName" as spelled.
    ''' </summary>
    Public Class GraphUser
        Public Property displayName As String
        Public Property givenName As String
        Public Property surname As String
        Public Property userPrincipalName As String
        Public Property CompanyName As String
        Public Property id As String
        ''' <summary>
        ''' A missing accountEnabled key leaves False, so False can mean either disabled or not
        ''' returned.
        ''' </summary>
        Public Property accountEnabled As Boolean
    End Class
    Public Class GraphUsers
        ''' <summary>
        ''' A VB identifier cannot contain "@" or ".", so the attribute binds the key instead of the
        ''' name.
        ''' </summary>
        <JsonProperty("@odata.context")>
        Public Property OdataContext As String
        ''' <summary>
        ''' OData includes this key only while more results remain. Nothing therefore marks the last
        ''' page, and reading further pages means requesting this URL again.
        ''' </summary>
        <JsonProperty("@odata.nextLink")>
        Public Property OdataNextLink As String
        ''' <summary>
        ''' A missing key leaves Nothing, while an empty JSON array gives an empty list. Check for
        ''' both before iterating.
        ''' </summary>
        <JsonProperty("value")>
        Public Property value As List(Of GraphUser)
    End Class
    ''' <summary>
    ''' Inheritance makes one flat JSON object holding the GraphUser keys plus these. Unset Boolean
    ''' flags serialize as false, not as absent.
    ''' </summary>
    Public Class UserInfo
        Inherits GraphUser
        Public Property userType As String
        Public Property partnerCode As String
        Public Property enterpriseUserDataCenterCode As String
        Public Property enterpriseUserSubscriptionId As String
        Public Property CSPAzureAppId As String
        Public Property CSPAzureAppSecret As String
        Public Property DistributorPartner As Boolean
        Public Property RequireOrderCode As Boolean
        Public Property TechnicalContactEmailAddress As String
        Public Property defaultDomainName As String
    End Class
    ''' <summary>
    ''' Value still reads a lowercase "value" key. There is no next-link property, so any paging
    ''' link in the response is dropped and only the first page is kept.
    ''' </summary>
    Public Class msGraphUsers
        Public Property Value As List(Of msGraphUser)
    End Class
    ''' <summary>
    ''' Only these keys are bound. Newtonsoft ignores unknown members by default, so other user
    ''' fields are discarded.
    ''' </summary>
    Public Class msGraphUser
        Public Property displayName As String
        Public Property givenName As String
        Public Property jobTitle As String
        Public Property mail As String
        Public Property mobilePhone As String
        Public Property officeLocation As String
        Public Property preferredLanguage As String
        Public Property surname As String
        Public Property userPrincipalName As String
        Public Property id As String
    End Class

    'TENANT PROVISIONING
    Public Class Tenants

        Public Property value As List(Of Tenant)
        <JsonProperty(PropertyName:="odata.nextLink")>
        Public Property nextLink As String

    End Class
    Public Class Tenant

        Public Property displayName As String
        Public Property defaultDomainName As String
        Public Property customerId As String
        Public Property deletionTimestamp As String
    End Class
    ''' <summary>
    ''' Declares its own flat set of fields rather than reusing Tenant. Values read from Tenant must
    ''' be copied across, with customerId going to tenantId.
    ''' </summary>
    Public Class CSPTenants
        Public Property displayName As String
        Public Property defaultDomainName As String
        Public Property tenantId As String
        Public Property dataCenterCode As String
        ''' <summary>
        ''' Object accepts any JSON. On reading, objects and arrays become JObject or JArray and
        ''' scalars become primitives. On writing, whatever is assigned is serialized by its runtime
        ''' type.
        ''' </summary>
        Public Property Status As Object
        Public Property StatusDetail As Object
        Public Property subscriptionId As String
    End Class

    'SUBSCRIPTION PROVISIONING
    Public Class Subscriptions
        Public Property value As List(Of Subscription)
    End Class
    ''' <summary>
    ''' Matching ignores case, so a "subscriptionId" key fills subscriptionid. The separate id key
    ''' is bound to its own property.
    ''' </summary>
    Public Class Subscription
        Public Property id As String
        Public Property subscriptionid As String
        Public Property displayName As String
        Public Property state As String
    End Class
    Public Class TenantSubscription
        Public Property subscriptionid As String
        Public Property displayName As String
        Public Property dataCenterCode As String
        Public Property Status As Object
        Public Property StatusDetail As Object
    End Class
    ''' <summary>
    ''' Per-subscription rights live in the Subscriptions list. The single SubscriptionAccess flag
    ''' is a separate value and is not derived from that list.
    ''' </summary>
    Public Class TenantPermissions
        Public Property UserInvitationRequired As Boolean
        Public Property SubscriptionAccess As Boolean
        Public Property Subscriptions As List(Of SubscriptionAccess)
        Public Property TenantGlobalAdminAccess As Boolean
    End Class
    Public Class SubscriptionAccess
        Public Property ContributorAccess As Boolean
        Public Property SubscriptionId As String
    End Class
    Public Class PermActions
        Public Property value As List(Of PermAction)
    End Class
    ''' <summary>
    ''' actions and notActions are independent string lists. An absent list stays Nothing rather
    ''' than empty.
    ''' </summary>
    Public Class PermAction
        Public Property actions As List(Of String)
        Public Property notActions As List(Of String)
    End Class
    Public Class ServicePrincipalInDirectory
        Public Property value As List(Of ServicePrincipalObject)
    End Class
    Public Class ServicePrincipalObject
        Public Property id As String
    End Class
    Public Class roleDefinitions
        Public Property value As List(Of roleDefinition)
    End Class
    ''' <summary>
    ''' The nested properties object binds to the Properties class. Only roleName is kept from it.
    ''' </summary>
    Public Class roleDefinition
        Public Property id As String
        Public Property type As String
        Public Property name As String
        Public Property properties As Properties
    End Class
    Public Class Properties
        Public Property roleName As String
    End Class
    ''' <summary>
    ''' Serializes to {"properties":{"roleDefinitionId":"&lt;id&gt;","principalId":"&lt;id&gt;"}},
    ''' which is the nesting that the two classes produce together.
    ''' </summary>
    Public Class newRoleDefinition
        Public Property properties As newRoleDefinitionProperty
    End Class
    Public Class newRoleDefinitionProperty
        Public Property roleDefinitionId As String
        Public Property principalId As String
    End Class
    Public Class azureDomain
        Public Property authenticationType As String
        Public Property availabilityStatus As String
        Public Property isAdminManaged As Boolean
        Public Property isDefault As Boolean
        Public Property isInitial As Boolean
        Public Property isRoot As Boolean
        Public Property id As String
        Public Property supportedServices As List(Of String)
    End Class
    Public Class azureDomains
        Public Property value As List(Of azureDomain)
    End Class
    ''' <summary>
    ''' Keys are snake_case, matching the property names exactly. Because the expiry fields are
    ''' String, numeric JSON values such as 3599 are read as the text "3599".
    ''' </summary>
    Public Class AccessTokenObject
        Public Property token_type As String
        Public Property scope As String
        Public Property expires_in As String
        Public Property ext_expires_in As String
        Public Property expires_on As String
        Public Property not_before As String
        Public Property resource As String
        Public Property access_token As String
        Public Property refresh_token As String
    End Class
    Public Class DirectoryRoles
        Public Property value As List(Of DirectoryRole)
    End Class
    Public Class DirectoryRole
        Public Property id As String
        Public Property displayName As String
    End Class
    Public Class DirectoryRoleMember
        Public Property id As String
    End Class
    ''' <summary>
    ''' passwordProfile nests a newGraphUserPasswordProfile. With default settings, a property left
    ''' Nothing is still written as null.
    ''' </summary>
    Public Class newGraphUser
        Public Property accountEnabled As String
        Public Property displayName As String
        Public Property mailNickname As String
        Public Property userPrincipalName As String
        Public Property passwordProfile As newGraphUserPasswordProfile
    End Class
    ''' <summary>
    ''' Default NullValueHandling writes every property. An unset passwordProfile therefore goes out
    ''' as "passwordProfile": null rather than being omitted.
    ''' </summary>
    Public Class updateGraphUser
        Public Property accountEnabled As String
        Public Property passwordProfile As newGraphUserPasswordProfile
    End Class
    ''' <summary>
    ''' An unset forceChangePasswordNextSignIn serializes as false.
    ''' </summary>
    Public Class newGraphUserPasswordProfile
        Public Property forceChangePasswordNextSignIn As Boolean
        Public Property password As String
    End Class
    ''' <summary>
    ''' Carries only the id key, so any other keys in a response read into this class are dropped.
    ''' </summary>
    Public Class GraphUserObject
        Public Property id As String
    End Class
    Public Class DirectoryRoleMembers
        Public Property Value As List(Of DirectoryRoleMember)
    End Class
    Public Class SubscriptionUserRoles
        Public Property Value As List(Of SubscriptionUserRoleProperies)
    End Class
    ''' <summary>
    ''' Properties reads a "properties" key through case-insensitive matching. Its contents land in
    ''' SubscriptionUserRole.
    ''' </summary>
    Public Class SubscriptionUserRoleProperies
        Public Property Properties As SubscriptionUserRole
        Public Property id As String
        Public Property type As String
        Public Property name As String
    End Class
    Public Class SubscriptionUserRole
        Public Property roleDefinitionId As String
        Public Property principalId As String
        Public Property scope As String
    End Class
    ''' <summary>
    ''' Success is a String here, unlike the Boolean in CWAPIAppResult. Code that tests it must
    ''' compare text.
    ''' </summary>
    Public Class AzureADApplicationResult
        Public Property Success As String
        Public Property ErrorMessage As String
        Public Property appId As String
        Public Property objectId As String
        Public Property secretText As String
    End Class
    ''' <summary>
    ''' A filled instance writes {"displayName":…, "requiredResourceAccess":[…], "signInAudience":…,
    ''' "web":{"redirectUris":[…]}}.
    ''' </summary>
    Public Class NewAADApplication
        Public Property displayName As String
        Public Property requiredResourceAccess As List(Of requiredResourceAccess)
        Public Property signInAudience As String
        Public Property web As AADAppWeb
    End Class
    Public Class AADAppWeb
        Public Property redirectUris As List(Of String)
    End Class
    ''' <summary>
    ''' id and appId are two distinct keys. Populate each from its own JSON field; neither is
    ''' derived from the other.
    ''' </summary>
    Public Class AADApplication
        Public Property id As String
        Public Property appId As String
        Public Property displayName As String

    End Class
    ''' <summary>
    ''' Each entry pairs one resourceAppId with the list of resourceAccess items for that resource.
    ''' Application reuses this class.
    ''' </summary>
    Public Class requiredResourceAccess
        Public Property resourceAppId As String
        Public Property resourceAccess As List(Of resourceAccess)
    End Class
    Public Class resourceAccess
        Public Property id As String
        Public Property type As String
    End Class
    ''' <summary>
    ''' These keys match the names as written, so endDateTime and secretText bind directly.
    ''' </summary>
    Public Class passwordCredentials
        Public Property endDateTime As String
        Public Property secretText As String
    End Class
    ''' <summary>
    ''' Its single member serializes under the key "ntu".
    ''' </summary>
    Public Class passwordCredential
        Public Property ntu As newPasswordCredential
    End Class
    ''' <summary>
    ''' endDateTime is plain text, so the caller must supply an already formatted date string.
    ''' Nothing here formats or validates it.
    ''' </summary>
    Public Class newPasswordCredential
        Public Property endDateTime As String
        Public Property displayName As String

    End Class
    ''' <summary>
    ''' Both Boolean flags are always written, so leaving them unset sends false.
    ''' </summary>
    Public Class NewServicePrincipal
        Public Property accountEnabled As Boolean
        Public Property appId As String
        Public Property appRoleAssignmentRequired As Boolean
        Public Property displayName As String
        Public Property tags As List(Of String)
    End Class
    Public Class servicePrincipal
        Public Property id As String
        Public Property displayName As String
    End Class
    ''' <summary>
    ''' Uses the same three-key paging shape as GraphUsers, with Group as the item type.
    ''' </summary>
    Public Class Groups
        <JsonProperty("@odata.context")>
        Public Property OdataContext As String
        <JsonProperty("@odata.nextLink")>
        Public Property OdataNextLink As String
        <JsonProperty("value")>
        Public Property value As List(Of Group)
    End Class
    Public Class Group
        Public Property id As String
        Public Property displayName As String
    End Class
    Public Class Applications
        Public Property value As List(Of Application)
    End Class
    Public Class Application
        Public Property id As String
        Public Property displayName As String
        Public Property appId As String
        Public Property requiredResourceAccess As List(Of requiredResourceAccess)
    End Class
    ''' <summary>
    ''' AppAlreadyExist and errorOnSubscriptionGrant default to False. They report separate
    ''' conditions alongside Success rather than replacing it.
    ''' </summary>
    Public Class CWAPIAppResult
        Public Property Success As Boolean
        Public Property appId As String
        Public Property appSecret As String
        Public Property objectId As String
        Public Property ErrorMessage As String
        Public Property AppAlreadyExist As Boolean
        Public Property errorOnSubscriptionGrant As Boolean
    End Class
    ''' <summary>
    ''' Uses the same paging pattern as GraphUsers. Each member carries only id and
    ''' userPrincipalName.
    ''' </summary>
    Public Class GroupMembers
        <JsonProperty("@odata.context")>
        Public Property OdataContext As String
        <JsonProperty("@odata.nextLink")>
        Public Property OdataNextLink As String
        <JsonProperty("value")>
        Public Property value As List(Of GroupMember)
    End Class
    Public Class GroupMember
        Public Property id As String
        Public Property userPrincipalName As String
    End Class
    Public Class Organization
        Public Property value As List(Of OrganizationInfo)
    End Class
    ''' <summary>
    ''' Only these four keys are bound; other organization fields are ignored on read.
    ''' </summary>
    Public Class OrganizationInfo
        Public Property city As String
        Public Property country As String
        Public Property countryLetterCode As String
        Public Property displayName As String
    End Class
    Public Class ServicePrincipals
        Public Property value As List(Of servicePrincipal)
    End Class
    ''' <summary>
    ''' Binds only access_token. Expiry and type keys in the same response are ignored, unlike
    ''' AccessTokenObject, which keeps them.
    ''' </summary>
    Public Class AzureAccessToken
        Public Property access_token As String
    End Class
End Class
End Namespace
