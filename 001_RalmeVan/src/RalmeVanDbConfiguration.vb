' Configures Entity Framework to use the MySQL client provider for connections and SQL generation.
' The execution strategy is chosen by a factory, which reads SuspendExecutionStrategy each time a
' strategy is requested, so the flag can be switched at runtime.
Imports System.Data.Entity

Public Class RalmeVanDbConfiguration
    Inherits DbConfiguration

    ''' <summary>
    ''' Registers the MySQL provider and, unless SuspendExecutionStrategy is set, BradeZaExecutionStrategy.
    ''' </summary>
    Public Sub New()
        SetProviderFactory("MySql.Data.MySqlClient", New MySql.Data.MySqlClient.MySqlClientFactory())
        SetProviderServices("MySql.Data.MySqlClient", New MySql.Data.MySqlClient.MySqlProviderServices())
        ' When suspended, DefaultExecutionStrategy runs each operation once. In EF6, retrying
        ' strategies do not allow user-started transactions.
        SetExecutionStrategy("MySql.Data.MySqlClient", Function() If(SuspendExecutionStrategy, CType(New Infrastructure.DefaultExecutionStrategy(), Infrastructure.IDbExecutionStrategy), New BradeZaExecutionStrategy()))
    End Sub

    Public Shared Property SuspendExecutionStrategy As Boolean
        Get
            ' The flag is held in the logical call context, so it follows the current logical flow
            ' into async continuations. An unset value reads as Nothing and becomes False.
            Return CType(System.Runtime.Remoting.Messaging.CallContext.LogicalGetData("SuspendExecutionStrategy"), Boolean?).GetValueOrDefault()
        End Get
        Set
            System.Runtime.Remoting.Messaging.CallContext.LogicalSetData("SuspendExecutionStrategy", Value)
        End Set
    End Property

End Class
