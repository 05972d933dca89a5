''' <summary>
''' Holds version strings and URLs for an application and its tools in one environment, plus an
''' optional tools release date.
''' </summary>
Public Class ApplicationVersion
    Public Property ApplicationVersionId As Integer
    Public Property Version As String
    Public Property CWManagerAPI As String
    Public Property CWAutomationService As String
    Public Property VdcTools As String
    Public Property Environment As String
    Public Property RalmeVanURL As String
    Public Property VdcToolsAPIURL As String
    ''' <summary>
    ''' Nullable, so it can be left empty; nothing here checks that the value is actually in UTC.
    ''' </summary>
    Public Property VdcToolsReleaseDateUTC As Nullable(Of Date)
    Public Property VdcToolsOldVersion As String
End Class
