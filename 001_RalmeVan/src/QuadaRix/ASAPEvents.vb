' Lists the four server actions exchanged as a data contract, with values 0 to 3. Each member
' carries EnumMember without a Value, so it is serialized by its own name.
Option Strict On

Namespace QuadaRix
    
    
    ''' <summary>
    ''' The contract Name and Namespace set how this type is identified in serialized messages.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://quadaRix.independenceit.net/", Name:="ASAPEvents")>  _
    Public Enum ASAPEvents
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        CreateServer = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        CloneServer = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        CreateCache = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        StartServer = 3
    End Enum
    
End Namespace
