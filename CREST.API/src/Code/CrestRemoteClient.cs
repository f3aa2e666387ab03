/*
 * Sends data and lookup requests to the CREST service through one generated WCF proxy that every
 * method of an instance shares. The proxy is built from a named configuration endpoint, and the
 * constructor sets its user-name credentials before any call can be made. Typed import documents
 * are serialized to XML text and then go through the same DataImport call as raw text. Lookup
 * requests map an enum value to one service operation and cast the returned array to the caller's
 * DTO type. Party creation turns a duplicate-name fault into a DuplicatePartyException.
 */
using System;
using System.IO;
using System.ServiceModel;
using System.Xml.Serialization;
using CREST.API.Code;
using CREST.API.Code.Exceptions;
using CREST.API.Code.Interfaces;
using CREST.API.CrestRemoteService;
using CREST.API.Schema;

namespace CREST.API
{
    /// <summary>
    /// Talks to the CREST client service through the app.config endpoint named EndpointName.
    /// </summary>
    public class CrestRemoteClient : ICrestRemoteClient
    {
        /// <summary>
        /// The proxy constructor looks this name up among the client endpoints in the application
        /// configuration, so it must match an endpoint entry there.
        /// </summary>
        public const string EndpointName = "BasicHttpBinding_ICrestClientService";
        /// <summary>
        /// Field initializers run before the constructor body, so the proxy already exists when the
        /// credentials are assigned.
        /// </summary>
        private readonly CrestClientServiceClient m_Client = new CrestClientServiceClient(EndpointName);

        public CrestRemoteClient(string userName, string password)
        {
            // WCF makes client credentials read-only once the channel opens, so they are set here,
            // before any service call.
            m_Client.ClientCredentials.UserName.UserName = userName;
            m_Client.ClientCredentials.UserName.Password = password;
        }

        /// <summary>
        /// Returns the service's result unchanged, and any fault from the call reaches the caller
        /// as thrown.
        /// </summary>
        public bool SubmitXmlToCrest(string xmlText) => m_Client.DataImport(xmlText);

        public bool SubmitXmlToCrest(CRESTDataImport xmlNode)
        {
            using (var writer = new StringWriter())
            {
                // XmlSerializer writing to a StringWriter declares utf-16 in the XML header. No
                // schema check happens on this path; CrestCore.ValidateXML is a separate step.
                new XmlSerializer(typeof(CRESTDataImport)).Serialize(writer, xmlNode);
                return SubmitXmlToCrest(writer.ToString());
            }
        }

        /// <summary>
        /// T must be the DTO type (or a base of it) that the chosen operation returns. The dateTime
        /// and history flags are passed through, and getMgmtArea is used only for StandardAreas.
        /// </summary>
        public T[] GetLookupCodes<T>(CrestLookupCodes code, DateTime? dateTime, bool showAssignmentHistory, bool getMgmtArea)
            where T : CrestBaseCodeDTO, new()
        {
            object codes;
            var d = dateTime;
            var h = showAssignmentHistory;
            switch (code)
            {
                case CrestLookupCodes.Adipose: codes = m_Client.GetAllAdiposeCodes(d, h); break;
                case CrestLookupCodes.BodyConditions: codes = m_Client.GetAllBodyConditionsCodes(d, h); break;
                case CrestLookupCodes.CatchConditions: codes = m_Client.GetAllCatchConditionCodes(d, h); break;
                case CrestLookupCodes.Charts: codes = m_Client.GetAllChartCodes(d, h); break;
                case CrestLookupCodes.CollectionMethods: codes = m_Client.GetAllCollectionMethodCodes(d, h); break;
                // DataTypes, Projects and Programs take no history argument, so
                // showAssignmentHistory has no effect for them.
                case CrestLookupCodes.DataTypes: codes = m_Client.GetAllDataTypeCodes(d); break;
                case CrestLookupCodes.EffortGear: codes = m_Client.GetAllEffortGearCodes(d, h); break;
                case CrestLookupCodes.Fisheries: codes = m_Client.GetAllFisheryCodes(d, h); break;
                case CrestLookupCodes.FishingConditions: codes = m_Client.GetAllFishingConditionCodes(d, h); break;
                case CrestLookupCodes.FishingMethods: codes = m_Client.GetAllFishingMethodCodes(d, h); break;
                case CrestLookupCodes.FishSizes: codes = m_Client.GetAllFishSizeCodes(d, h); break;
                case CrestLookupCodes.FleshColours: codes = m_Client.GetAllFleshColourCodes(d, h); break;
                case CrestLookupCodes.Gear: codes = m_Client.GetAllGearCodes(d, h); break;
                case CrestLookupCodes.GearUnits: codes = m_Client.GetAllGearUnitCodes(d, h); break;
                case CrestLookupCodes.GillConditions: codes = m_Client.GetAllGillConditionCodes(d, h); break;
                case CrestLookupCodes.Maturities: codes = m_Client.GetAllMaturityCodes(d, h); break;
                case CrestLookupCodes.MeasurementUnits: codes = m_Client.GetAllMeasurementUnitCodes(d, h); break;
                case CrestLookupCodes.Party: codes = m_Client.GetAllPartyCodes(d, h); break;
                case CrestLookupCodes.Projects: codes = m_Client.GetAllProjectCodes(d); break;
                case CrestLookupCodes.Programs: codes = m_Client.GetAllProgramCodes(d); break;
                case CrestLookupCodes.Purposes: codes = m_Client.GetAllPurposeCodes(d, h); break;
                case CrestLookupCodes.PurposeTypes: codes = m_Client.GetAllPurposeTypeCodes(d, h); break;
                case CrestLookupCodes.Seasons: codes = m_Client.GetAllSeasonCodes(d, h); break;
                case CrestLookupCodes.Openings: codes = m_Client.GetAllOpeningCodes(d, h); break;
                case CrestLookupCodes.Sex: codes = m_Client.GetAllSexCodes(d, h); break;
                case CrestLookupCodes.Shifts: codes = m_Client.GetAllShiftCodes(d, h); break;
                case CrestLookupCodes.Sites: codes = m_Client.GetAllSiteCodes(d, h); break;
                case CrestLookupCodes.Species: codes = m_Client.GetAllSpeciesCodes(d, h); break;
                case CrestLookupCodes.StandardAreas: codes = m_Client.GetAllStandardAreaCodes(d, h, getMgmtArea); break;
                case CrestLookupCodes.Stocks: codes = m_Client.GetAllStockCodes(d, h); break;
                case CrestLookupCodes.TagMethods: codes = m_Client.GetAllTagMethodCodes(d, h); break;
                case CrestLookupCodes.TimeBlocks: codes = m_Client.GetAllTimeBlockCodes(d, h); break;
                case CrestLookupCodes.TimeUnits: codes = m_Client.GetAllTimeUnitCodes(d, h); break;
                case CrestLookupCodes.WaterClarity: codes = m_Client.GetAllWaterClarityCodes(d, h); break;
                case CrestLookupCodes.WaterConditions: codes = m_Client.GetAllWaterConditionCodes(d, h); break;
                case CrestLookupCodes.WeatherConditions: codes = m_Client.GetAllWeatherConditionCodes(d, h); break;
                // An enum value with no case here throws instead of returning an empty array.
                default: throw new CrestClientException($"The CREST service has no lookup list for {code}.");
            }
            // Arrays are covariant, so asking for Species with T = CrestBaseCodeDTO succeeds.
            // Asking for Species with T = SiteCodeDTO makes the cast yield null, and the message
            // then names SpeciesCodeDTO and SiteCodeDTO.
            return codes as T[] ?? throw new CrestClientException($"The {code} list holds {codes.GetType().GetElementType().Name}, not {typeof(T).Name}.");
        }

        /// <summary>
        /// Returns the service's reply string, which makes it a round-trip connectivity check.
        /// </summary>
        public string TestRemoteClientService() => m_Client.HelloService();

        /// <summary>
        /// Returns the new party's id; a name CREST already holds raises DuplicatePartyException.
        /// </summary>
        public int CreateParty(string name, CrestPartyType partyType, CrestPartyRole partyRole)
        {
            try
            {
                return m_Client.CreateParty(name, partyType, partyRole);
            }
            catch (FaultException<CrestPartyFault> ex) when (ex.Detail.DuplicatePartyId > 0)
            {
                // Only faults whose detail carries a positive DuplicatePartyId are translated. A
                // CrestPartyFault with id 0 propagates as the original FaultException.
                throw new DuplicatePartyException(ex.Reason.ToString(), ex.Detail.DuplicatePartyId);
            }
        }
    }
}
