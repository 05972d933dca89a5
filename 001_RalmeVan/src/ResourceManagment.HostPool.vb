Partial Public Class ResourceManagment
    Partial Public Class ResourcePool
        ''' <summary>The WVDv2 host pool that the pool serves (read by WVDv2.formatRMHostPoolsAsync).</summary>
        Public Property ResourcePoolHostPoolName As String
    End Class
End Class
