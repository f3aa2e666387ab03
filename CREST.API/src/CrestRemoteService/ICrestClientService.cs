namespace CREST.API.CrestRemoteService
{
    using System;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(ConfigurationName="CrestRemoteService.ICrestClientService")]
    public interface ICrestClientService
    {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/DataImport", ReplyAction="http://tempuri.org/ICrestClientService/DataImportResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestImportFault), Action="http://tempuri.org/ICrestClientService/DataImportCrestImportFaultFault", Name="CrestImportFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        bool DataImport(string data);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/HelloService", ReplyAction="http://tempuri.org/ICrestClientService/HelloServiceResponse")]
        string HelloService();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetFSCLicences", ReplyAction="http://tempuri.org/ICrestClientService/GetFSCLicencesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestExportFault), Action="http://tempuri.org/ICrestClientService/GetFSCLicencesCrestExportFaultFault", Name="CrestExportFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.LicenceCodeDTO[] GetFSCLicences(System.Nullable<System.DateTime> date);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetPurgedTransactions", ReplyAction="http://tempuri.org/ICrestClientService/GetPurgedTransactionsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestExportFault), Action="http://tempuri.org/ICrestClientService/GetPurgedTransactionsCrestExportFaultFault", Name="CrestExportFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.TransactionCodeDTO[] GetPurgedTransactions(System.Nullable<System.DateTime> date);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetErrorTransactions", ReplyAction="http://tempuri.org/ICrestClientService/GetErrorTransactionsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestExportFault), Action="http://tempuri.org/ICrestClientService/GetErrorTransactionsCrestExportFaultFault", Name="CrestExportFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.TransactionCodeDTO[] GetErrorTransactions(System.Nullable<System.DateTime> date);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetCompletedTransactions", ReplyAction="http://tempuri.org/ICrestClientService/GetCompletedTransactionsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestExportFault), Action="http://tempuri.org/ICrestClientService/GetCompletedTransactionsCrestExportFaultFault", Name="CrestExportFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.TransactionCodeDTO[] GetCompletedTransactions(System.Nullable<System.DateTime> date);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllAdiposeCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllAdiposeCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllAdiposeCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.AdiposeCodeDTO[] GetAllAdiposeCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllPurposeCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllPurposeCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllPurposeCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.PurposeCodeDTO[] GetAllPurposeCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllPurposeTypeCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllPurposeTypeCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllPurposeTypeCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.PurposeTypeCodeDTO[] GetAllPurposeTypeCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllGearUnitCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllGearUnitCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllGearUnitCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.GearUnitCodeDTO[] GetAllGearUnitCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllTimeUnitCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllTimeUnitCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllTimeUnitCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.TimeUnitCodeDTO[] GetAllTimeUnitCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllBodyConditionsCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllBodyConditionsCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllBodyConditionsCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.BodyConditionCodeDTO[] GetAllBodyConditionsCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllCollectionMethodCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllCollectionMethodCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllCollectionMethodCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.CollectionMethodCodeDTO[] GetAllCollectionMethodCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllFisheryCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllFisheryCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllFisheryCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.FisheryCodeDTO[] GetAllFisheryCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllProgramCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllProgramCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllProgramCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.ProgramCodeDTO[] GetAllProgramCodes(System.Nullable<System.DateTime> date);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllDataTypeCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllDataTypeCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllDataTypeCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.DataTypeCodeDTO[] GetAllDataTypeCodes(System.Nullable<System.DateTime> date);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllProjectCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllProjectCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllProjectCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.ProjectCodeDTO[] GetAllProjectCodes(System.Nullable<System.DateTime> date);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllPartyCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllPartyCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllPartyCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.PartyCodeDTO[] GetAllPartyCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllFishingConditionCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllFishingConditionCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllFishingConditionCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.FishingConditionCodeDTO[] GetAllFishingConditionCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllFishingMethodCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllFishingMethodCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllFishingMethodCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.FishingMethodCodeDTO[] GetAllFishingMethodCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllFishSizeCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllFishSizeCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllFishSizeCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.FishSizeCodeDTO[] GetAllFishSizeCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllFleshColourCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllFleshColourCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllFleshColourCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.FleshColourCodeDTO[] GetAllFleshColourCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllMaturityCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllMaturityCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllMaturityCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.MaturityCodeDTO[] GetAllMaturityCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllGearCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllGearCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllGearCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.GearCodeDTO[] GetAllGearCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllEffortGearCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllEffortGearCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllEffortGearCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.EffortGearCodeDTO[] GetAllEffortGearCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllGillConditionCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllGillConditionCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllGillConditionCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.GillConditionCodeDTO[] GetAllGillConditionCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllStandardAreaCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllStandardAreaCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllStandardAreaCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.StandardAreaCodeDTO[] GetAllStandardAreaCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory, bool getMgmtArea);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllMeasurementUnitCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllMeasurementUnitCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllMeasurementUnitCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.MeasurementUnitCodeDTO[] GetAllMeasurementUnitCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllOpeningCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllOpeningCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllOpeningCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.OpeningCodeDTO[] GetAllOpeningCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllSeasonCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllSeasonCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllSeasonCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.SeasonCodeDTO[] GetAllSeasonCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllSexCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllSexCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllSexCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.SexCodeDTO[] GetAllSexCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllShiftCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllShiftCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllShiftCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.ShiftCodeDTO[] GetAllShiftCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllSiteCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllSiteCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllSiteCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.SiteCodeDTO[] GetAllSiteCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllSpeciesCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllSpeciesCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllSpeciesCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.SpeciesCodeDTO[] GetAllSpeciesCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllTagMethodCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllTagMethodCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllTagMethodCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.TagMethodCodeDTO[] GetAllTagMethodCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllTimeBlockCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllTimeBlockCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllTimeBlockCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.TimeBlockCodeDTO[] GetAllTimeBlockCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllWaterClarityCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllWaterClarityCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllWaterClarityCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.WaterClarityCodeDTO[] GetAllWaterClarityCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllWaterConditionCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllWaterConditionCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllWaterConditionCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.WaterConditionCodeDTO[] GetAllWaterConditionCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllCatchConditionCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllCatchConditionCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllCatchConditionCodesCrestLookupFaultFau" +
            "lt", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.CatchConditionCodeDTO[] GetAllCatchConditionCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllStockCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllStockCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllStockCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.StockCodeDTO[] GetAllStockCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllWeatherConditionCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllWeatherConditionCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllWeatherConditionCodesCrestLookupFaultFau" +
            "lt", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.WeatherConditionCodeDTO[] GetAllWeatherConditionCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllAuthorizedUsers", ReplyAction="http://tempuri.org/ICrestClientService/GetAllAuthorizedUsersResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllAuthorizedUsersCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.UserDTO[] GetAllAuthorizedUsers(System.Nullable<System.DateTime> date);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetPurposeTypeAssociations", ReplyAction="http://tempuri.org/ICrestClientService/GetPurposeTypeAssociationsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetPurposeTypeAssociationsCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.PurposeTypeDTO[] GetPurposeTypeAssociations(System.Nullable<System.DateTime> date);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/GetAllChartCodes", ReplyAction="http://tempuri.org/ICrestClientService/GetAllChartCodesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestLookupFault), Action="http://tempuri.org/ICrestClientService/GetAllChartCodesCrestLookupFaultFault", Name="CrestLookupFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        CREST.API.CrestRemoteService.ChartCodeDTO[] GetAllChartCodes(System.Nullable<System.DateTime> date, bool showAssignmentHistory);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ICrestClientService/CreateParty", ReplyAction="http://tempuri.org/ICrestClientService/CreatePartyResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(CREST.API.CrestRemoteService.CrestPartyFault), Action="http://tempuri.org/ICrestClientService/CreatePartyCrestPartyFaultFault", Name="CrestPartyFault", Namespace="http://schemas.datacontract.org/2004/07/CREST.WCF.Code.Exceptions")]
        int CreateParty(string name, CREST.API.CrestRemoteService.CrestPartyType partyType, CREST.API.CrestRemoteService.CrestPartyRole partyRole);
    }
}
