' Links one application, with its version, install flag and icon or folder path, to a provisioning
' collection through ProvisioningCollectionId.
Imports System.ComponentModel.DataAnnotations

Public Class ProvisioningCollectionApplication
    Public Property ProvisioningCollectionApplicationId As Integer
    Public Property ProvisioningCollectionId As Integer
    Public Property ApplicationId As Integer
    Public Property ApplicationVersion As String
    Public Property AssociatedApplicationID As Integer?
    Public Property IconOrFolderPath As String
    Public Property Installed As Boolean
    Public Property AddedDateTime As DateTime?

    ''' <summary>
    ''' Reference back to the owning collection. Nothing in this class keeps it in step with
    ''' ProvisioningCollectionId.
    ''' </summary>
    Public Overridable Property ProvisioningCollection As ProvisioningCollection

End Class
