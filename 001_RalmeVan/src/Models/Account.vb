' Holds the request parameters for creating an account and the values returned from it, both
' nested inside Aria. Account mixes fixed read-only values, three settings read from app
' configuration, and properties the caller fills in. AccountResult carries an error code and
' message, an account number and a success flag.
Imports System.Configuration

Namespace Models
Public Class Aria

    ''' <summary>
    ''' The caller sets these after a call, and successful is False until then.
    ''' </summary>
    Public Class AccountResult
        ''' <summary>
        ''' Return values from the various Aria calls.
        ''' </summary>
        Public Property error_code As Integer
        Public Property error_msg As String
        Public Property acct_no As String
        Public Property successful As Boolean
    End Class

    Public Class Account
        ''' <summary>
        ''' Stores account parameter values. All defaults are set here, all default values may be
        ''' overridden by setting new values.
        ''' </summary>

        Public ReadOnly Property rest_call As String = "create_acct_complete"
        Public ReadOnly Property output_format As String = "json"
        ''' <summary>
        ''' Read from app settings at construction, so a missing key leaves this Nothing.
        ''' </summary>
        Public ReadOnly Property client_no As String = ConfigurationManager.AppSettings("Aria:client_no")
        Public ReadOnly Property auth_key As String = ConfigurationManager.AppSettings("Aria:auth_key")
        ''' <summary>
        ''' CInt runs at construction, so a non-numeric setting makes creating an Account throw.
        ''' </summary>
        Public ReadOnly Property master_plan_no As Integer = CInt(ConfigurationManager.AppSettings("Aria:master_plan_no"))
        Public Property userid As String
        Public ReadOnly Property password As String = "welcome01" ' This value is necessary as is so that new users get the welcome message.
        Public Property first_name As String
        Public Property last_name As String
        Public Property company_name As String
        Public Property address1 As String
        Public Property address2 As String
        Public Property city As String
        Public Property locality As String
        Public Property state_prov As String
        Public Property country As String
        Public Property postal_cd As String
        Public Property phone As String
        Public Property email As String
        ''' <summary>
        ''' Nothing here copies the contact fields into these billing fields, so the caller must set
        ''' both.
        ''' </summary>
        Public Property bill_first_name As String
        Public Property bill_last_name As String
        Public Property bill_company_name As String
        Public Property bill_address1 As String
        Public Property bill_address2 As String
        Public Property bill_city As String
        Public Property bill_state_prov As String
        Public Property bill_postal_cd As String
        Public Property bill_phone As String
        Public Property bill_email As String
        Public Property bill_country As String
        ''' <summary>
        ''' This and the other read-only integers and flags below have no setter, so every Account
        ''' sends the same values.
        ''' </summary>
        Public ReadOnly Property status_cd As Integer = 1
        Public Property pay_method As Integer
        Public ReadOnly Property notify_method As Integer = 10
        Public ReadOnly Property resp_level_cd As Integer = 1
        Public ReadOnly Property status_until_alt_start As Integer = 1
        Public ReadOnly Property alt_bill_day As Integer = 1
        Public ReadOnly Property do_full_invoicing As Boolean = False
        Public ReadOnly Property do_prorated_invoicing As Boolean = False
        Public Property client_acct_id As String ' Should be the order number.
        Public Property bank_acct_no As String
        Public Property bank_routing_no As String
        Public Property cc_number As String
        Public Property cc_expire_mm As String
        ''' <summary>
        ''' Unlike the string fields, this defaults to 0 rather than Nothing when left unset.
        ''' </summary>
        Public Property cc_expire_yyyy As Integer
        Public Property cvv As String
        Public ReadOnly Property tax_exemption_level As Integer = 3

    End Class

End Class
End Namespace
