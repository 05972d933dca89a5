Namespace Helpers
    Partial Public Class WVD
        ''' <summary>The resource an access token of GetAccessToken is for.</summary>
        Public Enum AzureScope
            Graph
            WVD
            GraphWindows
        End Enum

        ''' <summary>An application group's resource type in the classic WVD broker.</summary>
        Public Enum WvdHostPoolType
            RemoteApp = 0
            VDIDedicated = 1
        End Enum

        Public Enum WvdLoadBalancerType
            BreadthFirst = 0
            DepthFirst = 1
            Persistent = 2
        End Enum

        ''' <summary>A session host's status as the classic WVD broker numbers it.</summary>
        Public Enum WvdSessionHostStatus
            Available = 0
            Unavailable = 1
            Shutdown = 2
            Disconnected = 3
            Upgrading = 4
            UpgradeFailed = 5
            NoHeartbeatReceived = 6
        End Enum
    End Class
End Namespace
