Namespace Helpers
    ''' <summary>
    ''' Lookups for the reports.
    ''' </summary>
    Public Class GetHelpers

        ''' <summary>
        ''' The partner a company belongs to, by the company's code (any case); Nothing for an unknown
        ''' code.
        ''' </summary>
        Public Function getPartnerCharacters(CompanyCode As String) As Reports.PartnerCharacters
            Using db As New Data.RalmeVanDbContext
                Return (From t In db.dradario_ResellerClients.AsNoTracking
                        Join tPartner In db.dradario_Reseller.AsNoTracking On t.ResellerID Equals tPartner.ID
                        Where t.ClientCode = CompanyCode
                        Select New Reports.PartnerCharacters With {.PartnerCode = tPartner.ResellerCode, .PartnerName = tPartner.CompanyName}).FirstOrDefault
            End Using
        End Function

    End Class
End Namespace
