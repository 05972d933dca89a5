Imports System.Web.Optimization

Public Module BundleConfig
    Public Sub RegisterBundles(ByVal bundles As BundleCollection)
        ' The home page uses no scripts or style sheets, so there is nothing to bundle.
    End Sub
End Module
