' Declares four enumerations that are serialized as data contracts, each tagged with the contract
' name and XML namespace it is exchanged under. DataContractSerializer matches enum members by
' name rather than by number, so the member and contract names must match on both sides of the
' exchange. The numeric values matter only inside this program, for example when an enum is cast
' to or from Integer or stored as a number.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization

Namespace QuadaRix
    
    ''' <summary>
    ''' Each member carries EnumMemberAttribute with no Value, so its serialized form is its own
    ''' name. A member left without the attribute could not be serialized, and an incoming name not
    ''' listed here makes deserialization fail.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ResourceAllocationTypes", [Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Enum ResourceAllocationTypes
        
        ''' <summary>
        ''' Unknown is 0, so an unassigned ResourceAllocationTypes field or variable reads as
        ''' Unknown rather than as a real allocation mode.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Unknown = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        UserCount = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Fixed = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ServerLoad = 3
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ActiveUsers = 4
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ResourcePoolTypes", [Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Enum ResourcePoolTypes
        
        ''' <summary>
        ''' As with allocation types, the zero member Unknown is what an unassigned
        ''' ResourcePoolTypes value holds.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Unknown = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        SharedServer = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        DataServer = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        VDIUserServer = 3
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Infrastructure = 4
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        RdpGateway = 5
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        H5Portal = 6
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        DomainController = 7
    End Enum
    
    ''' <summary>
    ''' ResultEnum has no neutral zero member, so an unassigned ResultEnum field or variable reads
    ''' as TimedOut.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ResultEnum", [Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Enum ResultEnum
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        TimedOut = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ErrorStartingServer = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        UnableToFindServerInActiveDirectory = 2
        
        ''' <summary>
        ''' The brackets are needed because Error is a Visual Basic keyword. They are not part of
        ''' the name, so the serialized value is still Error.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        [Error] = 3
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Success = 4
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        UsersLoggedIn = 5
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Warning = 6
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        NotNeeded = 7
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Busy = 8
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        SkippedInMigrationMode = 9
    End Enum
    
    ''' <summary>
    ''' StatusThread's zero value is a processing kind, ClientDeleteProcessing, so an unassigned
    ''' StatusThread reads as that kind rather than as an empty marker.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="StatusThread", [Namespace]:="http://quadaRix.independenceit.net/")>  _
    Public Enum StatusThread
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ClientDeleteProcessing = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ClientUpdateProcessing = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        NewClientProcessing = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        NewUserProcessing = 3
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ServerCacheProcessing = 4
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        UserDeleteProcessing = 5
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        UserUpdateProcessing = 6
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ApplicationServiceDeleteProcessing = 7
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ApplicationServiceUpdateProcessing = 8
        
        ''' <summary>
        ''' Values run contiguously from 0 to 9. Appending a new member at 10 keeps existing stored
        ''' or cast numbers unchanged, but the new name must also exist wherever this contract is
        ''' deserialized.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        NewApplicationServiceProcessing = 9
    End Enum
End Namespace
