Imports System.Security.Claims
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework
Imports Microsoft.AspNet.Identity.Owin
Imports Microsoft.Owin

' You can add profile data for the user by adding more properties to your ApplicationUser class, please visit http://go.microsoft.com/fwlink/?LinkID=317594 to learn more.
Public Class ApplicationUser
    Inherits IdentityUser

End Class

''' <summary>
''' Holds the Identity users and roles for ApplicationUser. TokenServices reads Distributor role
''' membership through this context.
''' </summary>
Public Class IdentityDbContext
    Inherits IdentityDbContext(Of ApplicationUser)

    Public Sub New()
        ' Uses the connection string named DefaultConnection.
        MyBase.New("DefaultConnection")
    End Sub

    Public Shared Function Create() As IdentityDbContext
        Return New IdentityDbContext()
    End Function
End Class
