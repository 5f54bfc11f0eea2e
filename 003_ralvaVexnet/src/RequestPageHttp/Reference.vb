' Declares two enumerations that are exchanged as data contracts in the same contract namespace,
' so that both ends of a service call agree on their names. Both use only member names on the
' wire, so each side must list the same members.
Option Strict On
Option Explicit On


Namespace RequestPageHttp
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    <System.Runtime.Serialization.DataContractAttribute(Name:="ServiceStates", [Namespace]:="http://tempuri.org/")>  _
    Public Enum ServiceStates
        
        ''' <summary>
        ''' Without a Value setting, each member is serialized as its own name: stMainServiceState
        ''' is sent as the text "stMainServiceState", not 1. Renaming a member therefore changes
        ''' what the other side receives.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        stCloudPortalServiceState = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        stMainServiceState = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        stCampaignServiceState = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        stOofLiteServiceState = 3
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        stOutOfOfficeServiceState = 4
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        stArchiveServiceState = 5
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        stCylaVikServiceState = 6
    End Enum
    
    ''' <summary>
    ''' Incoming text that matches no member name here makes deserialization fail.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    <System.Runtime.Serialization.DataContractAttribute(Name:="rtype", [Namespace]:="http://tempuri.org/")>  _
    Public Enum rtype
        
        ''' <summary>
        ''' The numbers 0 to 6 matter only inside .NET code; an integer cast outside that range has
        ''' no marked member and cannot be serialized.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        rtBoolean = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        rtString = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        rtToken = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        rtCustomer = 3
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        rtUser = 4
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        rtUserList = 5
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        rtCIUser = 6
    End Enum
End Namespace
