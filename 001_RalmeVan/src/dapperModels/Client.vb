' Extends the reseller client entity with properties that hold its related company code, reseller,
' client type and data center objects.
Imports RalmeVan.Data

Namespace dapperModels
    Public Class Client
        Inherits dradario_ResellerClients

        Public Property CompanyCode As CompanyCode
        Public Property dradario_Reseller As dradario_Reseller
        Public Property ClientType As ClientType
        Public Property dradario_DataCenters As dradario_DataCenters

    End Class
End Namespace
