' Maps one configured environment name to the base address of each of several external services.
' The "API_Environment" app setting is read into a shared field when the class is initialised, and
' each function switches on it to pick the Dev, Val or Prod address. Any other value is logged
' through GlobalExceptionLogger and produces an empty string instead of an exception, so callers
' must handle "".
Imports System.Configuration

Namespace Helpers
Public Class APIUrls

    ''' <summary>
    ''' Public and writable, so assigning it at runtime changes what every function below returns. A
    ''' missing app setting leaves it Nothing, which falls through to each Case Else.
    ''' </summary>
    Public Shared APIEnvironment As String = ConfigurationManager.AppSettings("API_Environment")


    Public Shared Function VDCToolsAPI() As String
        Select Case APIEnvironment
            Case "Dev"
                Return "https://vdctools-dev.example/5.4"
            Case "Val"
                Return "https://vdctools-val.example/5.4"
            Case "Prod"
                Return "https://vdctools.example/5.4"
            ' On an unrecognised environment, the value is logged inside the exception message and
            ' execution continues. The returned "" would build relative addresses if a caller
            ' concatenated onto it.
            Case Else
                GlobalExceptionLogger.LogManual(New Exception("getVDCToolsAPIUrl error. APIEnvironment not valid. Value: " & APIEnvironment))
                Return ""
        End Select
    End Function

    Public Shared Function BuildDataCenterAPI() As String
        Select Case APIEnvironment
            Case "Dev"
                Return "https://provisioning-beta.example/BuildDataCenterDevV54/BuildDataCenter.svc"
            Case "Val"
                Return "https://provisioning-beta.example/BuildDataCenterValV54/BuildDataCenter.svc"
            Case "Prod"
                Return "https://provisioning.example/BuildDataCenterProdV54/BuildDataCenter.svc"
            Case Else
                GlobalExceptionLogger.LogManual(New Exception("getBuildDataCenterAPI error. APIEnvironment not valid. Value: " & APIEnvironment))
                Return ""
        End Select
    End Function

    Public Shared Function cjDeployAPI() As String
        Select Case APIEnvironment
            Case "Dev"
                Return "https://deploy-dev.example/api/v54"
            Case "Val"
                Return "https://deploy-val.example/api/v54"
            Case "Prod"
                Return "https://deploy.example/api/v54"
            Case Else
                GlobalExceptionLogger.LogManual(New Exception("cjDeployAPI error. APIEnvironment not valid. Value: " & APIEnvironment))
                Return ""
        End Select
    End Function

    Public Shared Function CloudInsightsAPI() As String
        Select Case APIEnvironment
            Case "Dev"
                Return "https://gateway.staging.cloudinsights.netapp.com/api/v1"
            ' Val has no separate address here and shares Prod's, unlike the first three
            ' functions.
            Case "Prod", "Val"
                Return "https://gateway.c01.cloudinsights.netapp.com/api/v1"
            Case Else
                GlobalExceptionLogger.LogManual(New Exception("CloudInsightsAPI error. APIEnvironment not valid. Value: " & APIEnvironment))
                Return ""
        End Select
    End Function

    Public Shared Function StreamOneAPI() As String
        Select Case APIEnvironment
            Case "Dev"
                Return "https://us-uat.tdmarketplace.net/"
            ' As with CloudInsightsAPI, Val shares the Prod address.
            Case "Prod", "Val"
                Return "https://www.tdstreamone.com/"
            Case Else
                GlobalExceptionLogger.LogManual(New Exception("StreamOneAPI error. APIEnvironment not valid. Value: " & APIEnvironment))
                Return ""
        End Select
    End Function

    Public Shared Function CIMBillingAPI() As String
        Select Case APIEnvironment
            Case "Dev"
                Return "https://billing-api.example/"
            ' Both branches return the same address, so only the environment's validity affects
            ' the result.
            Case "Prod", "Val"
                Return "https://billing-api.example/"
            Case Else
                GlobalExceptionLogger.LogManual(New Exception("CIMBillingAPI error. APIEnvironment not valid. Value: " & APIEnvironment))
                Return ""
        End Select
    End Function


End Class
End Namespace
