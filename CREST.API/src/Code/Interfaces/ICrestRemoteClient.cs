/*
 * Contract for sending import XML, as text or a CRESTDataImport object, and for reading typed
 * lookup tables back.
 */
using System;
using CREST.API.CrestRemoteService;
using CREST.API.Schema;

namespace CREST.API.Code.Interfaces
{
    public interface ICrestRemoteClient
    {
        bool SubmitXmlToCrest(string xmlText);

        bool SubmitXmlToCrest(CRESTDataImport xmlNode);

        /// <summary>
        /// T needs a parameterless constructor and must derive from CrestBaseCodeDTO; dateTime may
        /// be null.
        /// </summary>
        T[] GetLookupCodes<T>(CrestLookupCodes code, DateTime? dateTime, bool showAssignmentHistory, bool getMgmtArea)
            where T : CrestBaseCodeDTO, new();

        string TestRemoteClientService();
    }
}
