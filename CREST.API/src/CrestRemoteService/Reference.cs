namespace CREST.API.CrestRemoteService {
    using System.Runtime.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="CrestPartyType", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Utilities")]
    public enum CrestPartyType : int {
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        Individual = 0,
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        Organization = 1,
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="CrestPartyRole", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Utilities")]
    public enum CrestPartyRole : int {
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        Band = 0,
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        Lodge = 1,
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        Guide = 2,
        
        [System.Runtime.Serialization.EnumMemberAttribute()]
        Operator = 3,
    }
}
