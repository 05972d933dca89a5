' Looks up an application's name and a client application version's text by row id, returning an
' empty string when the id matches no row.
Imports System.Net.Http
Imports System.Web.Http
Imports RalmeVan.Data
Imports System.Data.Entity
Imports System.Linq.Dynamic
Imports Newtonsoft.Json.Linq
Imports System.Xml.Serialization
Imports Twilio.Exceptions
Imports System.Web



Partial Public Class Utilities

    Public Shared Function GetApplicationName(applicationId As Integer) As String

        Using db As RalmeVanDbContext = New RalmeVanDbContext

            Dim dbApp = db.dradario_Applications.Where(Function(t) t.id = applicationId)

            ' Count runs one query and Single runs a second; if more than one row shares the id,
            ' Single throws rather than picking one.
            If dbApp.Count = 0 Then
                Return ""
            Else
                Return dbApp.Single.Application
            End If

        End Using

    End Function

    Public Shared Function GetApplicationVersion(clientApplicationId As Integer) As String

        Using db As RalmeVanDbContext = New RalmeVanDbContext

            Dim appversion = db.dradario_ClientApplicationVersions.Where(Function(t) t.id = clientApplicationId)

            ' As with the name lookup, zero matching rows give an empty string.
            If appversion.Count = 0 Then
                Return ""
            Else
                Return appversion.Single.ApplicationVersion
            End If

        End Using

    End Function


End Class
