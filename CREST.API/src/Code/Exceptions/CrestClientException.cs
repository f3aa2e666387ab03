/*
 * Client-side error that carries either one message or a list of messages, each handed to
 * CrestBaseException.
 */
using System.Collections.Generic;

namespace CREST.API.Code.Exceptions
{
    public class CrestClientException : CrestBaseException
    {
        public CrestClientException(string s) : base(s)
        {
        }

        public CrestClientException(List<string> errs) : base(errs)
        {
        }
    }
}
