''' <summary>
''' Stores an attribute name and value with a context and key; its partner and distributor
''' identifiers are nullable and may be Nothing.
''' </summary>
Public Class MetaDataDictionary

    Public Property MetaDataDictionaryId As Integer
    Public Property AttributeValue As String
    Public Property Context As String
    Public Property [Key] As String
    Public Property PartnerId As Nullable(Of Integer)
    Public Property AttributeName As String
    Public Property DistributorId As Nullable(Of Integer)
End Class
