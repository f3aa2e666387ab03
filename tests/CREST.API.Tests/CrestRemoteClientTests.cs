/*
 * Tests the remote client against a CrestClientService hosted in-process by the StandIn fixture,
 * and tests CrestCore schema validation directly. StandIn opens the host at the address the
 * client's configured endpoint points to, so the client's calls reach this service. xUnit builds
 * one StandIn for all tests of CrestRemoteClientTests, so imports and created parties pile up in
 * the same service during a run. Document gives a small valid RecELog import with a new GUID on
 * each call, and both test classes use it.
 */
using System;
using System.IO;
using System.Linq;
using System.ServiceModel;
using CREST.API;
using CREST.API.Code;
using CREST.API.Code.Exceptions;
using CREST.API.CrestRemoteService;
using CREST.API.Schema;
using CrestService;
using Xunit;

namespace CREST.API.Tests
{
    /// <summary>Runs the CREST stand-in in-process at the address of the test's app.config endpoint.</summary>
    public sealed class StandIn : IDisposable
    {
        /// <summary>
        /// A new GUID in "N" form (32 hex digits, no dashes) gives each fixture its own folder, so
        /// its imports.log only holds imports from this run.
        /// </summary>
        public readonly string ImportFolder = Path.Combine(Path.GetTempPath(), "crest-imports-" + Guid.NewGuid().ToString("N"));
        private readonly CrestServiceHost m_Host;

        public StandIn()
        {
            // The WCF client is built only to read the endpoint address configured under
            // CrestRemoteClient.EndpointName, so the host listens where the client will call.
            var address = new CrestClientServiceClient(CrestRemoteClient.EndpointName).Endpoint.Address.Uri;
            // lookups.xml must be in the test output folder, because the service constructor loads
            // it with XElement.Load.
            m_Host = new CrestServiceHost(address, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "lookups.xml"), ImportFolder);
        }

        public void Dispose()
        {
            m_Host.Dispose();
            // The host is closed first, then the recursive delete removes imports.log and every
            // saved GUID.xml.
            Directory.Delete(ImportFolder, true);
        }
    }

    public class CrestRemoteClientTests : IClassFixture<StandIn>
    {
        private readonly StandIn m_StandIn;
        private readonly CrestRemoteClient m_Client = new CrestRemoteClient("user", "secret");

        public CrestRemoteClientTests(StandIn standIn) => m_StandIn = standIn;

        /// <summary>
        /// The GUID changes on every call, so each import is new to the duplicate check; one header
        /// record holding one catch record is enough to pass the schema.
        /// </summary>
        internal static CRESTDataImport Document() => new CRESTDataImport
        {
            TransactionGUID = Guid.NewGuid().ToString(), ClientName = ClientType.RecELog, ClientVersion = "1.0", ClientUsername = "user",
            RecELogRecords = { new RecELogHeaderRecord {
                Program = "RECELOG", SurveyDate = DateTime.Today, HarvestersCount = 2, StandardArea = "12", StartDateTime = DateTime.Today.AddHours(6),
                EndDateTime = DateTime.Today.AddHours(12), TargetSpecies = { "124" }, EnteredOn = DateTime.Today,
                RecELogCatchRecords = new System.Collections.Generic.List<RecELogCatchRecord> { new RecELogCatchRecord { Species = "124", MarkedKept = 1 } } } }
        };

        [Fact]
        public void GetLookupCodesAnswersEveryListFromTheStandInData()
        {
            // Each list except None and FSCMAStatuses needs at least one element in lookups.xml
            // named after its DTO without "DTO".
            foreach (CrestLookupCodes code in Enum.GetValues(typeof(CrestLookupCodes)))
                if (code != CrestLookupCodes.None && code != CrestLookupCodes.FSCMAStatuses)
                    Assert.NotEmpty(m_Client.GetLookupCodes<CrestBaseCodeDTO>(code, null, false, false));
            var species = m_Client.GetLookupCodes<SpeciesCodeDTO>(CrestLookupCodes.Species, null, false, false);
            Assert.Equal("Halibut", species.Single(s => s.Code == "614").AlternateName);
            // Rows keeps a row whose LastUpdated is after 1 Jan 2022 or that has no LastUpdated
            // (read as DateTime.MaxValue), so lookups.xml must give exactly codes 0 and 1, in that
            // order.
            Assert.Equal(new[] { "0", "1" }, m_Client.GetLookupCodes<AdiposeCodeDTO>(CrestLookupCodes.Adipose, new DateTime(2022, 1, 1), false, false).Select(a => a.Code));
            // Asking for the Party list as SpeciesCodeDTO must fail with CrestClientException.
            Assert.Throws<CrestClientException>(() => m_Client.GetLookupCodes<SpeciesCodeDTO>(CrestLookupCodes.Party, null, false, false));
        }

        [Fact]
        public void SubmitXmlToCrestIsRecordedOnceByTheStandIn()
        {
            var doc = Document();
            Assert.True(m_Client.SubmitXmlToCrest(doc));
            Assert.Contains(doc.TransactionGUID, File.ReadAllText(Path.Combine(m_StandIn.ImportFolder, doc.TransactionGUID + ".xml")));
            // The first import was logged as Complete, so sending the same GUID again is refused;
            // Single requires the duplicate message to be the only error.
            var fault = Assert.Throws<FaultException<CrestImportFault>>(() => m_Client.SubmitXmlToCrest(doc));
            Assert.Contains(doc.TransactionGUID, fault.Detail.ErrorMessages.Single());
        }

        [Fact]
        public void CreatePartyGivesANewIdThenReportsTheDuplicate()
        {
            // The name is unique so it can't match a party already in lookups.xml or one made by
            // an earlier test.
            var name = "Lodge " + Guid.NewGuid();
            var id = m_Client.CreateParty(name, CrestPartyType.Organization, CrestPartyRole.Lodge);
            // The service's fault carries the existing id; the client must turn it into
            // DuplicatePartyException with that same id.
            Assert.Equal(id, Assert.Throws<DuplicatePartyException>(() => m_Client.CreateParty(name, CrestPartyType.Organization, CrestPartyRole.Lodge)).DuplicatePartyId);
            // With a null date no row is filtered out, so the new party is returned; Code is
            // compared as text because Rows fills properties from attribute strings.
            Assert.Contains(m_Client.GetLookupCodes<PartyCodeDTO>(CrestLookupCodes.Party, null, false, false), p => p.Code == id.ToString() && p.Value == name);
        }
    }

    public class CrestCoreTests
    {
        private readonly CrestCore m_Core = new CrestCore(new Uri("http://127.0.0.1/CREST.xsd"));

        [Fact]
        public void ValidateXMLAcceptsAGoodDocument()
        {
            using (var writer = new StringWriter())
            {
                // The XmlSerializer output is what gets validated, so this checks the serialized
                // form of Document, not the object.
                new System.Xml.Serialization.XmlSerializer(typeof(CRESTDataImport)).Serialize(writer, CrestRemoteClientTests.Document());
                Assert.True(m_Core.ValidateXML(writer.ToString()));
            }
        }

        [Fact]
        public void ValidateXMLRejectsABadDocument()
        {
            // The document has an unknown ClientName, a non-numeric HarvestersCount and missing
            // fields; it must produce at least three messages, so errors are gathered rather than
            // stopping at the first.
            var ex = Assert.Throws<InvalidXmlException>(() => m_Core.ValidateXML(
                "<CRESTDataImport TransactionGUID='x' ClientName='Nobody'><RecELogRecords><RecELogHeaderRecord><HarvestersCount>two</HarvestersCount></RecELogHeaderRecord></RecELogRecords></CRESTDataImport>"));
            Assert.True(ex.ErrorMessages.Length >= 3);
        }
    }
}
