using System;
using System.Collections.Generic;

namespace CREST.API.Code.Exceptions
{
    /// <summary>
    /// Carries every collected error in ErrorMessages; Message only counts them.
    /// </summary>
    public class CrestBaseException : Exception
    {
        public string[] ErrorMessages { get; }

        public CrestBaseException(string s) : base(s)
        {
            ErrorMessages = new[] { s };
        }

        public CrestBaseException(List<string> errs) : base("CREST reported " + errs.Count + " error(s).")
        {
            ErrorMessages = errs.ToArray();
        }
    }

    /// <summary>
    /// The document does not meet the CREST schema.
    /// </summary>
    public class InvalidXmlException : CrestBaseException
    {
        public InvalidXmlException(List<string> errs) : base(errs)
        {
        }
    }

    /// <summary>
    /// CREST already holds a party of that name; DuplicatePartyId is its id.
    /// </summary>
    public class DuplicatePartyException : CrestBaseException
    {
        public int DuplicatePartyId { get; }

        public DuplicatePartyException(string s, int duplicatePartyId) : base(s)
        {
            DuplicatePartyId = duplicatePartyId;
        }
    }
}
