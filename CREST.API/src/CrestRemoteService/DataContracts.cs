namespace CREST.API.CrestRemoteService {

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="CrestBaseCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class CrestBaseCodeDTO {
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string Code { get; set; }

        [System.Runtime.Serialization.DataMemberAttribute()]
        public string Value { get; set; }

        [System.Runtime.Serialization.DataMemberAttribute()]
        public string Projects { get; set; }

        [System.Runtime.Serialization.DataMemberAttribute()]
        public string Programs { get; set; }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="AdiposeCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class AdiposeCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="PurposeCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class PurposeCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="PurposeTypeCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class PurposeTypeCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="GearUnitCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class GearUnitCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="TimeUnitCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class TimeUnitCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="BodyConditionCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class BodyConditionCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="CollectionMethodCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class CollectionMethodCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="FisheryCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class FisheryCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="DataTypeCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class DataTypeCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ProjectCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class ProjectCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="FishingConditionCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class FishingConditionCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="FishingMethodCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class FishingMethodCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="FishSizeCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class FishSizeCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="FleshColourCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class FleshColourCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="MaturityCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class MaturityCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="GearCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class GearCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="EffortGearCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class EffortGearCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="GillConditionCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class GillConditionCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="MeasurementUnitCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class MeasurementUnitCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="OpeningCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class OpeningCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="SeasonCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class SeasonCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="SexCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class SexCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ShiftCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class ShiftCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="SiteCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class SiteCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="TagMethodCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class TagMethodCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="TimeBlockCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class TimeBlockCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="WaterClarityCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class WaterClarityCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="WaterConditionCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class WaterConditionCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="CatchConditionCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class CatchConditionCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="StockCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class StockCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="WeatherConditionCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class WeatherConditionCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ChartCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class ChartCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="LicenceCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class LicenceCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="TransactionCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class TransactionCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="PartyCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class PartyCodeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="ProgramCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class ProgramCodeDTO : CrestBaseCodeDTO {
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string ProjectCode { get; set; }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="SpeciesCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class SpeciesCodeDTO : CrestBaseCodeDTO {
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string CategoryCode { get; set; }

        [System.Runtime.Serialization.DataMemberAttribute()]
        public string GroupCode { get; set; }

        [System.Runtime.Serialization.DataMemberAttribute()]
        public string AlternateName { get; set; }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="StandardAreaCodeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class StandardAreaCodeDTO : CrestBaseCodeDTO {
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string ParentCode { get; set; }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="PurposeTypeDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class PurposeTypeDTO : CrestBaseCodeDTO {
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="UserDTO", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.DTO")]
    public partial class UserDTO {
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string UserName { get; set; }

        [System.Runtime.Serialization.DataMemberAttribute()]
        public string PasswordHash { get; set; }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="CrestImportFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
    public partial class CrestImportFault {
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string[] ErrorMessages { get; set; }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="CrestExportFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
    public partial class CrestExportFault {
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string[] ErrorMessages { get; set; }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
    public partial class CrestLookupFault {
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string[] ErrorMessages { get; set; }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="CrestPartyFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
    public partial class CrestPartyFault {
        [System.Runtime.Serialization.DataMemberAttribute()]
        public string[] ErrorMessages { get; set; }

        [System.Runtime.Serialization.DataMemberAttribute()]
        public int DuplicatePartyId { get; set; }
    }

}
