' Entity Framework context for ASP.NET Identity users, bound to the connection named
' IdentityDbContext, with a parameterless factory.
Imports Microsoft.AspNet.Identity.EntityFramework

Public Class IdentityDbContext
    Inherits IdentityDbContext(Of IdentityUser)

    Public Sub New()
        MyBase.New("IdentityDbContext", False)
    End Sub

    Public Shared Function Create() As IdentityDbContext
        Return New IdentityDbContext()
    End Function
End Class
