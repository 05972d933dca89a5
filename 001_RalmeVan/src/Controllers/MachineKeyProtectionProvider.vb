' Supplies OWIN data protectors by passing each requested purpose list to a new
' MachineKeyDataProtector.
Imports Microsoft.Owin.Security.DataProtection
Imports Microsoft.Owin.Security
Imports System.Web.Security
Imports System.Security.Cryptography
Imports System.Runtime.CompilerServices
Imports System.Web

Namespace Controllers

    ''' <summary>
    ''' Provides an implementation of IDataProtectionProvider that uses the Asp.Net MachineKey.
    ''' </summary>
    Public Class MachineKeyProtectionProvider
        Implements IDataProtectionProvider

        ''' <summary>
        ''' Each call builds a separate protector; because of ParamArray, callers may pass zero or
        ''' more purpose strings, and calling with none yields an empty array.
        ''' </summary>
        Public Function Create(ParamArray purposes() As String) As IDataProtector Implements IDataProtectionProvider.Create
            Return New MachineKeyDataProtector(purposes)
        End Function
    End Class

End Namespace
