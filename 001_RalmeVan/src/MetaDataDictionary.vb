''' <summary>
''' Metadata shapes: MetaDataItem extends a name/value attribute with a Context and Key, while the
''' update shape carries only a new value.
''' </summary>
Public Class MetaDataDictionary
    Public Class MetaDataItem
        Inherits MetaDataAtribute
        Public Property Context As String
        Public Property Key As String
    End Class

    Public Class MetaDataAtribute
        Public Property AttributeName As String
        Public Property AttributeValue As String
    End Class

    Public Class MetaDataAtributeUpdate
        Public Property AttributeValue As String
    End Class
End Class
