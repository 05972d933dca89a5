' Reads a dispatcher URL from app settings into a private field per instance.
Imports System.Configuration
Imports RalmeVan.Enums

Namespace Helpers
Public Class Aria
    Private DispatcherURL As String = ConfigurationManager.AppSettings("Aria:DispatcherURL")

    Public Sub New()


    End Sub


End Class
End Namespace
