' Decides whether backup is offered by looking up a data center's hypervisor value in the data
' centers table and accepting only the four listed hypervisor names. One entry point first
' resolves a company or application service code to its data center, and the other takes the data
' center code directly.
Imports RalmeVan.Helpers
Imports RalmeVan.Data

Namespace Validators
    Public Class Backup
        Public Shared Function isBackupSupported(companyCodeOrApplicationServiceCode As String) As Boolean
            Using db = New RalmeVanDbContext
                Dim DataCenter As String = Utilities.GetCompanyOrApplicationServiceDataCenter(companyCodeOrApplicationServiceCode)
                ' The code match ignores case. The query is not run here: Count and Single each
                ' run it separately when they enumerate it.
                Dim HyperVisors = db.dradario_DataCenters.AsNoTracking.Where(Function(t) t.DataCenterCode.Equals(DataCenter, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.HyperVisor)
                If HyperVisors.Count > 0 Then
                    ' Single throws if more than one data center row shares the code. The
                    ' hypervisor match itself is case sensitive, so "azure" falls to Case Else.
                    Select Case HyperVisors.Single
                        Case "AzureRM", "ComputeEngine", "Azure", "GCP"
                            Return True
                        Case Else
                            Return False
                    End Select
                End If
                ' Reached only when no data center row matches the code, for example an unknown or
                ' empty code.
                Return False
            End Using
        End Function

        ''' <summary>
        ''' Same lookup as isBackupSupported, but it skips resolving a company code.
        ''' </summary>
        Public Shared Function isDataCenterBackupSupported(DataCenter As String) As Boolean
            Using db = New RalmeVanDbContext
                'Is backup supported
                Dim HyperVisors = db.dradario_DataCenters.AsNoTracking.Where(Function(t) t.DataCenterCode.Equals(DataCenter, StringComparison.InvariantCultureIgnoreCase)).Select(Function(t) t.HyperVisor)
                If HyperVisors.Count > 0 Then
                    Select Case HyperVisors.Single
                        Case "AzureRM", "ComputeEngine", "Azure", "GCP"
                            Return True
                        Case Else
                            Return False
                    End Select
                End If
                Return False
            End Using
        End Function
    End Class
End Namespace
