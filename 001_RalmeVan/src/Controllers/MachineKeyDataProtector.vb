Imports Microsoft.Owin.Security.DataProtection
Imports System.Web.Security

Namespace Controllers

    ''' <summary>
    ''' An IDataProtector over the Asp.Net MachineKey, bound to the purposes it was created with.
    ''' </summary>
    Public Class MachineKeyDataProtector
        Implements IDataProtector

        Private ReadOnly _purposes As String()

        Public Sub New(purposes As String())
            _purposes = purposes
        End Sub

        Public Function Protect(userData As Byte()) As Byte() Implements IDataProtector.Protect
            Return MachineKey.Protect(userData, _purposes)
        End Function

        Public Function Unprotect(protectedData As Byte()) As Byte() Implements IDataProtector.Unprotect
            Return MachineKey.Unprotect(protectedData, _purposes)
        End Function
    End Class

End Namespace
