Imports System.Data.Entity

Public Class RalmeVanDbConfiguration
    Inherits DbConfiguration

    Public Shared Property SuspendExecutionStrategy As Boolean
        Get
            ' Kept in the logical call context so the flag follows async calls; unset reads as
            ' False.
            Return CType(System.Runtime.Remoting.Messaging.CallContext.LogicalGetData("SuspendExecutionStrategy"), Boolean?).GetValueOrDefault()
        End Get
        Set
            System.Runtime.Remoting.Messaging.CallContext.LogicalSetData("SuspendExecutionStrategy", Value)
        End Set
    End Property

End Class
