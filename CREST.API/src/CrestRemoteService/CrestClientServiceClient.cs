namespace CREST.API.CrestRemoteService {
    using System.Diagnostics;
    using System.Resources;
    using System.ServiceModel;
    using System.Xml.Serialization;
    using System;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class CrestClientServiceClient : System.ServiceModel.ClientBase<CREST.API.CrestRemoteService.ICrestClientService>, CREST.API.CrestRemoteService.ICrestClientService {
        public CrestClientServiceClient() {
        }
        
        public CrestClientServiceClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public CrestClientServiceClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public CrestClientServiceClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public CrestClientServiceClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }

        public bool DataImport(string data) {
            return base.Channel.DataImport(data);
        }
        
        public string HelloService() {
            return base.Channel.HelloService();
        }
        
        public LicenceCodeDTO[] GetFSCLicences(System.Nullable<System.DateTime> date) {
            return base.Channel.GetFSCLicences(date);
        }
        
        public TransactionCodeDTO[] GetPurgedTransactions(System.Nullable<System.DateTime> date) {
            return base.Channel.GetPurgedTransactions(date);
        }
        
        public TransactionCodeDTO[] GetErrorTransactions(System.Nullable<System.DateTime> date) {
            return base.Channel.GetErrorTransactions(date);
        }
        
        public TransactionCodeDTO[] GetCompletedTransactions(System.Nullable<System.DateTime> date) {
            return base.Channel.GetCompletedTransactions(date);
        }
        
        public AdiposeCodeDTO[] GetAllAdiposeCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllAdiposeCodes(date, showAssignmentHistory);
        }
        
        public PurposeCodeDTO[] GetAllPurposeCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllPurposeCodes(date, showAssignmentHistory);
        }
        
        public PurposeTypeCodeDTO[] GetAllPurposeTypeCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllPurposeTypeCodes(date, showAssignmentHistory);
        }
        
        public GearUnitCodeDTO[] GetAllGearUnitCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllGearUnitCodes(date, showAssignmentHistory);
        }
        
        public TimeUnitCodeDTO[] GetAllTimeUnitCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllTimeUnitCodes(date, showAssignmentHistory);
        }
        
        public BodyConditionCodeDTO[] GetAllBodyConditionsCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllBodyConditionsCodes(date, showAssignmentHistory);
        }
        
        public CollectionMethodCodeDTO[] GetAllCollectionMethodCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllCollectionMethodCodes(date, showAssignmentHistory);
        }
        
        public FisheryCodeDTO[] GetAllFisheryCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllFisheryCodes(date, showAssignmentHistory);
        }
        
        public ProgramCodeDTO[] GetAllProgramCodes(System.Nullable<System.DateTime> date) {
            return base.Channel.GetAllProgramCodes(date);
        }
        
        public DataTypeCodeDTO[] GetAllDataTypeCodes(System.Nullable<System.DateTime> date) {
            return base.Channel.GetAllDataTypeCodes(date);
        }
        
        public ProjectCodeDTO[] GetAllProjectCodes(System.Nullable<System.DateTime> date) {
            return base.Channel.GetAllProjectCodes(date);
        }
        
        public PartyCodeDTO[] GetAllPartyCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllPartyCodes(date, showAssignmentHistory);
        }
        
        public FishingConditionCodeDTO[] GetAllFishingConditionCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllFishingConditionCodes(date, showAssignmentHistory);
        }
        
        public FishingMethodCodeDTO[] GetAllFishingMethodCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllFishingMethodCodes(date, showAssignmentHistory);
        }
        
        public FishSizeCodeDTO[] GetAllFishSizeCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllFishSizeCodes(date, showAssignmentHistory);
        }
        
        public FleshColourCodeDTO[] GetAllFleshColourCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllFleshColourCodes(date, showAssignmentHistory);
        }
        
        public MaturityCodeDTO[] GetAllMaturityCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllMaturityCodes(date, showAssignmentHistory);
        }
        
        public GearCodeDTO[] GetAllGearCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllGearCodes(date, showAssignmentHistory);
        }
        
        public EffortGearCodeDTO[] GetAllEffortGearCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllEffortGearCodes(date, showAssignmentHistory);
        }
        
        public GillConditionCodeDTO[] GetAllGillConditionCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllGillConditionCodes(date, showAssignmentHistory);
        }
        
        public StandardAreaCodeDTO[] GetAllStandardAreaCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory, bool getMgmtArea) {
            return base.Channel.GetAllStandardAreaCodes(date, showAssignmentHistory, getMgmtArea);
        }
        
        public MeasurementUnitCodeDTO[] GetAllMeasurementUnitCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllMeasurementUnitCodes(date, showAssignmentHistory);
        }
        
        public OpeningCodeDTO[] GetAllOpeningCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllOpeningCodes(date, showAssignmentHistory);
        }
        
        public SeasonCodeDTO[] GetAllSeasonCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllSeasonCodes(date, showAssignmentHistory);
        }
        
        public SexCodeDTO[] GetAllSexCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllSexCodes(date, showAssignmentHistory);
        }
        
        public ShiftCodeDTO[] GetAllShiftCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllShiftCodes(date, showAssignmentHistory);
        }
        
        public SiteCodeDTO[] GetAllSiteCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllSiteCodes(date, showAssignmentHistory);
        }
        
        public SpeciesCodeDTO[] GetAllSpeciesCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllSpeciesCodes(date, showAssignmentHistory);
        }
        
        public TagMethodCodeDTO[] GetAllTagMethodCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllTagMethodCodes(date, showAssignmentHistory);
        }
        
        public TimeBlockCodeDTO[] GetAllTimeBlockCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllTimeBlockCodes(date, showAssignmentHistory);
        }
        
        public WaterClarityCodeDTO[] GetAllWaterClarityCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllWaterClarityCodes(date, showAssignmentHistory);
        }
        
        public WaterConditionCodeDTO[] GetAllWaterConditionCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllWaterConditionCodes(date, showAssignmentHistory);
        }
        
        public CatchConditionCodeDTO[] GetAllCatchConditionCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllCatchConditionCodes(date, showAssignmentHistory);
        }
        
        public StockCodeDTO[] GetAllStockCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllStockCodes(date, showAssignmentHistory);
        }
        
        public WeatherConditionCodeDTO[] GetAllWeatherConditionCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllWeatherConditionCodes(date, showAssignmentHistory);
        }
        
        public UserDTO[] GetAllAuthorizedUsers(System.Nullable<System.DateTime> date) {
            return base.Channel.GetAllAuthorizedUsers(date);
        }
        
        public PurposeTypeDTO[] GetPurposeTypeAssociations(System.Nullable<System.DateTime> date) {
            return base.Channel.GetPurposeTypeAssociations(date);
        }
        
        public ChartCodeDTO[] GetAllChartCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory) {
            return base.Channel.GetAllChartCodes(date, showAssignmentHistory);
        }
        
        public int CreateParty(string name, CrestPartyType partyType, CrestPartyRole partyRole) {
            return base.Channel.CreateParty(name, partyType, partyRole);
        }
    }
}
