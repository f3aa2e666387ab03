namespace CREST.API.Schema {
    using System;
    using System.Collections.Generic;
    using System.Xml.Serialization;
    
    // Classes for the documents that CREST.xsd (embedded beside them) describes.
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.17929")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public class CRESTDataImport {
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=0)]
        [System.Xml.Serialization.XmlArrayItemAttribute("RecELogHeaderRecord", IsNullable=false)]
        public List<RecELogHeaderRecord> RecELogRecords { get; set; } = new List<RecELogHeaderRecord>();
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="token")]
        public string TransactionGUID { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public ClientType ClientName { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="token")]
        public string ClientVersion { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="token")]
        public string ClientUsername { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.17929")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class RecELogHeaderRecord {
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="token", Order=0)]
        public string Program { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="token", Order=1)]
        public string ReferenceNumber { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="token", Order=2)]
        public string VesselName { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="date", Order=3)]
        public DateTime SurveyDate { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public int HarvestersCount { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public bool Guided { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="token", Order=6)]
        public string Site { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public decimal Longitude { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool LongitudeSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public decimal Latitude { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool LatitudeSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="token", Order=9)]
        public string StandardArea { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="token", Order=10)]
        public string Operator { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="token", Order=11)]
        public string HalibutLicenseNumber { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=12)]
        public DateTime StartDateTime { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=13)]
        public DateTime EndDateTime { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=14)]
        public decimal HoursFished { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool HoursFishedSpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=15)]
        public bool InterviewedAtDock { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=16)]
        [System.Xml.Serialization.XmlArrayItemAttribute("Species", DataType="token", IsNullable=false)]
        public List<string> TargetSpecies { get; set; } = new List<string>();
        
        [System.Xml.Serialization.XmlElementAttribute(Order=17)]
        public bool ShellfishOnly { get; set; }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ShellfishOnlySpecified { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="date", Order=18)]
        public DateTime EnteredOn { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=19)]
        [System.Xml.Serialization.XmlArrayItemAttribute("RecELogCatchRecord", IsNullable=false)]
        public List<RecELogCatchRecord> RecELogCatchRecords { get; set; }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=20)]
        [System.Xml.Serialization.XmlArrayItemAttribute("RecELogBioRecord", IsNullable=false)]
        public List<RecELogBioRecord> RecELogBioRecords { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.17929")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class RecELogCatchRecord {
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public int MarkedKept { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public int UnmarkedKept { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public int MarkedReleased { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public int UnmarkedReleased { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public int UnknownReleased { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="token")]
        public string Species { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.17929")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class RecELogBioRecord {
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public decimal Length { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public decimal Weight { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="token", Order=2)]
        public string Sex { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="token", Order=3)]
        public string AdiposeClipped { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="token", Order=4)]
        public string HeadTagNumber { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public bool HalibutQuotaCatch { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public int ScaleBook { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="token")]
        public string Species { get; set; }
    }
    
    // Named by CreelMarineFishingRecord.cs; no caller reads a member of these.
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.17929")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class TargetSpeciesAreaRecord {
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.17929")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class CreelMarineCatchBioRecord {
    }
}
