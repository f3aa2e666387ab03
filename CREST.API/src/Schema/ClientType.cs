using System;
using System.Xml.Serialization;

namespace CREST.API.Schema
{
    [Serializable]
    [System.CodeDom.Compiler.GeneratedCode("System.Xml", "4.0.30319.17929")]
    public enum ClientType
    {
        CreelRemote,
        MERP,
        iRec,
        RecELog,
        FSCRemote,
        CREST
    }
}
