Imports System.Data.Entity

''' <summary>
''' In-process tests use Entity Framework with the configuration the program sets in
''' Application_Start.
''' </summary>
Public Module Database

    Private ReadOnly Configured As Boolean = Configure()

    Private Function Configure() As Boolean
        DbConfiguration.SetConfiguration(New RalmeVanDbConfiguration())
        Return True
    End Function

    Public Function Context() As Data.RalmeVanDbContext
        If Not Configured Then Throw New InvalidOperationException()
        Return New Data.RalmeVanDbContext()
    End Function

    Public Function Reports() As Data.ReportsContext
        If Not Configured Then Throw New InvalidOperationException()
        Return New Data.ReportsContext()
    End Function

End Module
