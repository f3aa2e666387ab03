// Stand-in (replacement) for the CREST web service (CrestClientService.svc), which is an
// outside server. It answers the lookup calls from a data file (lookups.xml), checks each
// imported document against the CREST schema and records it in an import folder.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.Xml;
using System.Xml.Linq;
using CREST.API;
using CREST.API.Code.Exceptions;
using CREST.API.CrestRemoteService;

namespace CrestService
{
    /// <summary>
    /// Lookup rows are elements named after their DTO less "DTO" (e.g. AdiposeCode); each
    /// attribute fills the DTO property of the same name. A row with a LastUpdated attribute
    /// is left out of answers for a date after it. Imports are logged one per line in
    /// imports.log (time, status, GUID, client, header records); accepted documents are
    /// kept as GUID.xml.
    /// </summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Single, IncludeExceptionDetailInFaults = true)]
    public class CrestClientService : ICrestClientService
    {
        private readonly XElement m_Lookups;
        private readonly string m_ImportLog;
        private readonly string m_ImportFolder;
        private readonly CrestCore m_Core;

        public CrestClientService(string lookupsFile, string importFolder, Uri schemaUri)
        {
            m_Lookups = XElement.Load(lookupsFile);
            m_ImportFolder = Directory.CreateDirectory(importFolder).FullName;
            m_ImportLog = Path.Combine(m_ImportFolder, "imports.log");
            m_Core = new CrestCore(schemaUri);
        }

        private T[] Rows<T>(DateTime? date) where T : new() =>
            m_Lookups.Elements(typeof(T).Name.Replace("DTO", ""))
                .Where(e => date == null || ((DateTime?)e.Attribute("LastUpdated") ?? DateTime.MaxValue) > date)
                .Select(e =>
                {
                    var row = new T();
                    foreach (var a in e.Attributes())
                        typeof(T).GetProperty(a.Name.LocalName)?.SetValue(row, a.Value);
                    return row;
                }).ToArray();

        private TransactionCodeDTO[] Transactions(string status, DateTime? date) =>
            (File.Exists(m_ImportLog) ? File.ReadAllLines(m_ImportLog) : new string[0])
                .Select(l => l.Split('\t'))
                .Where(f => f[1] == status && (date == null || DateTime.Parse(f[0]) > date))
                .Select(f => new TransactionCodeDTO { Code = f[2], Value = f[3] }).ToArray();

        public bool DataImport(string data)
        {
            var errors = new List<string>();
            XElement doc = null;
            try
            {
                doc = XElement.Parse(data);
                m_Core.ValidateXML(data);
            }
            catch (XmlException ex) { errors.Add(ex.Message); }
            catch (InvalidXmlException ex) { errors.AddRange(ex.ErrorMessages); }
            var guid = (string)doc?.Attribute("TransactionGUID") ?? "";
            if (errors.Count == 0 && Transactions("Complete", null).Any(t => t.Code == guid))
                errors.Add($"Transaction {guid} has already been imported.");
            var status = errors.Count == 0 ? "Complete" : "Error";
            File.AppendAllText(m_ImportLog, string.Join("\t", DateTime.Now.ToString("s"), status, guid,
                (string)doc?.Attribute("ClientName"), doc?.Descendants("RecELogHeaderRecord").Count()) + Environment.NewLine);
            if (errors.Count > 0)
                throw new FaultException<CrestImportFault>(new CrestImportFault { ErrorMessages = errors.ToArray() }, "CREST refused the import.");
            File.WriteAllText(Path.Combine(m_ImportFolder, guid + ".xml"), data);
            return true;
        }

        public string HelloService() =>
            $"CREST stand-in: {m_Lookups.Elements().Count()} lookup rows, {Transactions("Complete", null).Length} imports.";

        /// <summary>
        /// Adds the party to the Party list (in memory) with the next free id. A name already
        /// there (case ignored) is refused with its id in the fault.
        /// </summary>
        public int CreateParty(string name, CrestPartyType partyType, CrestPartyRole partyRole)
        {
            var parties = m_Lookups.Elements("PartyCode").ToList();
            var existing = parties.FirstOrDefault(e => string.Equals((string)e.Attribute("Value"), name, StringComparison.OrdinalIgnoreCase));
            if (existing != null)
                throw new FaultException<CrestPartyFault>(new CrestPartyFault { DuplicatePartyId = (int)existing.Attribute("Code"), ErrorMessages = new[] { $"Party {name} already exists." } },
                    $"Party {name} already exists.");
            var id = parties.Select(e => (int)e.Attribute("Code")).DefaultIfEmpty(0).Max() + 1;
            m_Lookups.Add(new XElement("PartyCode", new XAttribute("Code", id), new XAttribute("Value", name),
                new XAttribute("PartyType", partyType), new XAttribute("PartyRole", partyRole), new XAttribute("LastUpdated", DateTime.Now)));
            return id;
        }

        public LicenceCodeDTO[] GetFSCLicences(DateTime? date) => Rows<LicenceCodeDTO>(date);
        public TransactionCodeDTO[] GetPurgedTransactions(DateTime? date) => Transactions("Purged", date);
        public TransactionCodeDTO[] GetErrorTransactions(DateTime? date) => Transactions("Error", date);
        public TransactionCodeDTO[] GetCompletedTransactions(DateTime? date) => Transactions("Complete", date);
        public AdiposeCodeDTO[] GetAllAdiposeCodes(DateTime? date, bool showAssignmentHistory) => Rows<AdiposeCodeDTO>(date);
        public PurposeCodeDTO[] GetAllPurposeCodes(DateTime? date, bool showAssignmentHistory) => Rows<PurposeCodeDTO>(date);
        public PurposeTypeCodeDTO[] GetAllPurposeTypeCodes(DateTime? date, bool showAssignmentHistory) => Rows<PurposeTypeCodeDTO>(date);
        public GearUnitCodeDTO[] GetAllGearUnitCodes(DateTime? date, bool showAssignmentHistory) => Rows<GearUnitCodeDTO>(date);
        public TimeUnitCodeDTO[] GetAllTimeUnitCodes(DateTime? date, bool showAssignmentHistory) => Rows<TimeUnitCodeDTO>(date);
        public BodyConditionCodeDTO[] GetAllBodyConditionsCodes(DateTime? date, bool showAssignmentHistory) => Rows<BodyConditionCodeDTO>(date);
        public CollectionMethodCodeDTO[] GetAllCollectionMethodCodes(DateTime? date, bool showAssignmentHistory) => Rows<CollectionMethodCodeDTO>(date);
        public FisheryCodeDTO[] GetAllFisheryCodes(DateTime? date, bool showAssignmentHistory) => Rows<FisheryCodeDTO>(date);
        public ProgramCodeDTO[] GetAllProgramCodes(DateTime? date) => Rows<ProgramCodeDTO>(date);
        public DataTypeCodeDTO[] GetAllDataTypeCodes(DateTime? date) => Rows<DataTypeCodeDTO>(date);
        public ProjectCodeDTO[] GetAllProjectCodes(DateTime? date) => Rows<ProjectCodeDTO>(date);
        public PartyCodeDTO[] GetAllPartyCodes(DateTime? date, bool showAssignmentHistory) => Rows<PartyCodeDTO>(date);
        public FishingConditionCodeDTO[] GetAllFishingConditionCodes(DateTime? date, bool showAssignmentHistory) => Rows<FishingConditionCodeDTO>(date);
        public FishingMethodCodeDTO[] GetAllFishingMethodCodes(DateTime? date, bool showAssignmentHistory) => Rows<FishingMethodCodeDTO>(date);
        public FishSizeCodeDTO[] GetAllFishSizeCodes(DateTime? date, bool showAssignmentHistory) => Rows<FishSizeCodeDTO>(date);
        public FleshColourCodeDTO[] GetAllFleshColourCodes(DateTime? date, bool showAssignmentHistory) => Rows<FleshColourCodeDTO>(date);
        public MaturityCodeDTO[] GetAllMaturityCodes(DateTime? date, bool showAssignmentHistory) => Rows<MaturityCodeDTO>(date);
        public GearCodeDTO[] GetAllGearCodes(DateTime? date, bool showAssignmentHistory) => Rows<GearCodeDTO>(date);
        public EffortGearCodeDTO[] GetAllEffortGearCodes(DateTime? date, bool showAssignmentHistory) => Rows<EffortGearCodeDTO>(date);
        public GillConditionCodeDTO[] GetAllGillConditionCodes(DateTime? date, bool showAssignmentHistory) => Rows<GillConditionCodeDTO>(date);
        public StandardAreaCodeDTO[] GetAllStandardAreaCodes(DateTime? date, bool showAssignmentHistory, bool getMgmtArea) => Rows<StandardAreaCodeDTO>(date);
        public MeasurementUnitCodeDTO[] GetAllMeasurementUnitCodes(DateTime? date, bool showAssignmentHistory) => Rows<MeasurementUnitCodeDTO>(date);
        public OpeningCodeDTO[] GetAllOpeningCodes(DateTime? date, bool showAssignmentHistory) => Rows<OpeningCodeDTO>(date);
        public SeasonCodeDTO[] GetAllSeasonCodes(DateTime? date, bool showAssignmentHistory) => Rows<SeasonCodeDTO>(date);
        public SexCodeDTO[] GetAllSexCodes(DateTime? date, bool showAssignmentHistory) => Rows<SexCodeDTO>(date);
        public ShiftCodeDTO[] GetAllShiftCodes(DateTime? date, bool showAssignmentHistory) => Rows<ShiftCodeDTO>(date);
        public SiteCodeDTO[] GetAllSiteCodes(DateTime? date, bool showAssignmentHistory) => Rows<SiteCodeDTO>(date);
        public SpeciesCodeDTO[] GetAllSpeciesCodes(DateTime? date, bool showAssignmentHistory) => Rows<SpeciesCodeDTO>(date);
        public TagMethodCodeDTO[] GetAllTagMethodCodes(DateTime? date, bool showAssignmentHistory) => Rows<TagMethodCodeDTO>(date);
        public TimeBlockCodeDTO[] GetAllTimeBlockCodes(DateTime? date, bool showAssignmentHistory) => Rows<TimeBlockCodeDTO>(date);
        public WaterClarityCodeDTO[] GetAllWaterClarityCodes(DateTime? date, bool showAssignmentHistory) => Rows<WaterClarityCodeDTO>(date);
        public WaterConditionCodeDTO[] GetAllWaterConditionCodes(DateTime? date, bool showAssignmentHistory) => Rows<WaterConditionCodeDTO>(date);
        public CatchConditionCodeDTO[] GetAllCatchConditionCodes(DateTime? date, bool showAssignmentHistory) => Rows<CatchConditionCodeDTO>(date);
        public StockCodeDTO[] GetAllStockCodes(DateTime? date, bool showAssignmentHistory) => Rows<StockCodeDTO>(date);
        public WeatherConditionCodeDTO[] GetAllWeatherConditionCodes(DateTime? date, bool showAssignmentHistory) => Rows<WeatherConditionCodeDTO>(date);
        public UserDTO[] GetAllAuthorizedUsers(DateTime? date) => Rows<UserDTO>(date);
        public PurposeTypeDTO[] GetPurposeTypeAssociations(DateTime? date) => Rows<PurposeTypeDTO>(date);
        public ChartCodeDTO[] GetAllChartCodes(DateTime? date, bool showAssignmentHistory) => Rows<ChartCodeDTO>(date);
    }

    /// <summary>
    /// Opens the service on the given loopback address until disposed (also for tests).
    /// </summary>
    public class CrestServiceHost : IDisposable
    {
        private readonly ServiceHost m_Host;

        public CrestServiceHost(Uri address, string lookupsFile, string importFolder)
        {
            m_Host = new ServiceHost(new CrestClientService(lookupsFile, importFolder, new Uri(address, "CREST.xsd")), address);
            m_Host.AddServiceEndpoint(typeof(ICrestClientService),
                new BasicHttpBinding { MaxReceivedMessageSize = int.MaxValue, ReaderQuotas = XmlDictionaryReaderQuotas.Max }, "");
            m_Host.Open();
        }

        public void Dispose() => m_Host.Close();
    }
}
