' Renders the default view with the page title set.
Imports System.Web.Mvc

Public Class HomeController
    Inherits Controller

    Function Index() As ActionResult

        ViewData("Title") = "GaldaLor"

        Return View()
    End Function

End Class
