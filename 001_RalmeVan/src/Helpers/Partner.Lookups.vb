Imports RalmeVan.Data

Namespace Helpers
    ''' <summary>
    ''' Partner look-ups that the application service routes need.
    ''' </summary>
    Partial Public Class Partner

        ''' <summary>
        ''' True when the partner has a master partner.
        ''' </summary>
        Public Shared Function isSubPartner(PartnerId As Integer) As Boolean
            Return getSubPartnerMasterPartnerId(PartnerId) <> 0
        End Function

        ''' <summary>
        ''' The master partner's id, or 0 for a master partner.
        ''' </summary>
        Public Shared Function getSubPartnerMasterPartnerId(SubPartnerId As Integer) As Integer
            Using db As New RalmeVanDbContext
                Return db.dradario_Reseller.AsNoTracking.Where(Function(t) t.ID = SubPartnerId).Select(Function(t) t.MasterPartner).FirstOrDefault.GetValueOrDefault
            End Using
        End Function

        ''' <summary>
        ''' Codes of the data centers configured for the partner.
        ''' </summary>
        Public Shared Function getPartnerDataCenters(PartnerId As Integer) As List(Of String)
            Using db As New RalmeVanDbContext
                Return db.cwbradeza_ResellerConfiguredDataCenter.AsNoTracking.Where(Function(t) t.ResellerID = PartnerId).Select(Function(t) t.DataCenterCode).ToList
            End Using
        End Function

    End Class
End Namespace
