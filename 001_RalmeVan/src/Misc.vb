' Request body holding a single password that validation requires to be present.
Imports System.ComponentModel.DataAnnotations

Public Class Misc
    Public Class UserPassword
        <Required>
        Public Property Password As String
    End Class
End Class
