''' <summary>
''' Licensing details for one provisioning: an agreement number and one product key string per
''' listed Office and server OS edition, linked back by DataCenterProvisioningId.
''' </summary>
Public Class DataCenterProvisioningsProductKey
    Public Property DataCenterProvisioningsProductKeyId As Integer
    Public Property DataCenterProvisioningId As Integer
    Public Property SPLAAgreementNumber As String
    ''' <summary>
    ''' Each edition has its own string property, so an edition without a key simply stays Nothing.
    ''' </summary>
    Public Property Office2016StandardProductKey As String
    Public Property Office2016ProfessionalProductKey As String
    Public Property Office2013StandardProductKey As String
    Public Property Office2013ProfessionalProductKey As String
    Public Property Office2010ProfessionalProductKey As String
    Public Property Office2010StandardProductKey As String
    Public Property OS2008R2StandardProductKey As String
    Public Property OS2008R2EnterpriseProductKey As String
    Public Property OS2012R2StandardProductKey As String
    Public Property OS2012R2EnterpriseProductKey As String
    Public Property OS2008R2DataCenterProductKey As String
    Public Property OS2012R2DataCenterProductKey As String

    Public Overridable Property DataCenterProvisioning As DataCenterProvisioning
End Class
