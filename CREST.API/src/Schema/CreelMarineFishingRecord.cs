namespace CREST.API.Schema {
    using System;
    using System.Xml.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.17929")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public class CreelMarineFishingRecord {
        
        private string referenceNumberField;
        
        private int harvestersCountField;
        
        private bool guidedField;
        
        private System.DateTime startDateTimeField;
        
        private System.DateTime endDateTimeField;
        
        private bool completedFormField;
        
        private bool fishingNotObservedField;
        
        private bool adiposedNotCheckedField;
        
        private bool shellfishOnlyField;
        
        private bool refusalField;
        
        private bool incompletedFormField;
        
        private bool sealEncounterField;
        
        private bool sealMoveToAvoidField;
        
        private bool sealSeeFishInMouthField;
        
        private bool sealPartialFishField;
        
        private System.Collections.Generic.List<FishCount> sealLostFishField;
        
        private string commentsField;
        
        private System.Collections.Generic.List<CreelMarineCatchSubAreaRecord> creelMarineCatchSubAreaRecordsField;
        
        private static System.Xml.Serialization.XmlSerializer serializer;
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="token", Order=0)]
        public string ReferenceNumber {
            get {
                return this.referenceNumberField;
            }
            set {
                this.referenceNumberField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public int HarvestersCount {
            get {
                return this.harvestersCountField;
            }
            set {
                this.harvestersCountField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public bool Guided {
            get {
                return this.guidedField;
            }
            set {
                this.guidedField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public System.DateTime StartDateTime {
            get {
                return this.startDateTimeField;
            }
            set {
                this.startDateTimeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public System.DateTime EndDateTime {
            get {
                return this.endDateTimeField;
            }
            set {
                this.endDateTimeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public bool CompletedForm {
            get {
                return this.completedFormField;
            }
            set {
                this.completedFormField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public bool FishingNotObserved {
            get {
                return this.fishingNotObservedField;
            }
            set {
                this.fishingNotObservedField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=7)]
        public bool AdiposedNotChecked {
            get {
                return this.adiposedNotCheckedField;
            }
            set {
                this.adiposedNotCheckedField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public bool ShellfishOnly {
            get {
                return this.shellfishOnlyField;
            }
            set {
                this.shellfishOnlyField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=9)]
        public bool Refusal {
            get {
                return this.refusalField;
            }
            set {
                this.refusalField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=10)]
        public bool IncompletedForm {
            get {
                return this.incompletedFormField;
            }
            set {
                this.incompletedFormField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=11)]
        public bool SealEncounter {
            get {
                return this.sealEncounterField;
            }
            set {
                this.sealEncounterField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=12)]
        public bool SealMoveToAvoid {
            get {
                return this.sealMoveToAvoidField;
            }
            set {
                this.sealMoveToAvoidField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=13)]
        public bool SealSeeFishInMouth {
            get {
                return this.sealSeeFishInMouthField;
            }
            set {
                this.sealSeeFishInMouthField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=14)]
        public bool SealPartialFish {
            get {
                return this.sealPartialFishField;
            }
            set {
                this.sealPartialFishField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=15)]
        [System.Xml.Serialization.XmlArrayItemAttribute("FishCount", IsNullable=false)]
        public System.Collections.Generic.List<FishCount> SealLostFish {
            get {
                if ((this.sealLostFishField == null)) {
                    this.sealLostFishField = new System.Collections.Generic.List<FishCount>();
                }
                return this.sealLostFishField;
            }
            set {
                this.sealLostFishField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="token", Order=16)]
        public string Comments {
            get {
                return this.commentsField;
            }
            set {
                this.commentsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=17)]
        [System.Xml.Serialization.XmlArrayItemAttribute("CreelMarineCatchSubAreaRecord", IsNullable=false)]
        public System.Collections.Generic.List<CreelMarineCatchSubAreaRecord> CreelMarineCatchSubAreaRecords {
            get {
                if ((this.creelMarineCatchSubAreaRecordsField == null)) {
                    this.creelMarineCatchSubAreaRecordsField = new System.Collections.Generic.List<CreelMarineCatchSubAreaRecord>();
                }
                return this.creelMarineCatchSubAreaRecordsField;
            }
            set {
                this.creelMarineCatchSubAreaRecordsField = value;
            }
        }
        
        private static System.Xml.Serialization.XmlSerializer Serializer {
            get {
                if ((serializer == null)) {
                    serializer = new System.Xml.Serialization.XmlSerializer(typeof(CreelMarineFishingRecord));
                }
                return serializer;
            }
        }
        
        public virtual string Serialize() {
            using (System.IO.MemoryStream memoryStream = new System.IO.MemoryStream()) {
                Serializer.Serialize(memoryStream, this);
                memoryStream.Seek(0, System.IO.SeekOrigin.Begin);
                using (System.IO.StreamReader streamReader = new System.IO.StreamReader(memoryStream)) {
                    return streamReader.ReadToEnd();
                }
            }
        }
        
        public static bool Deserialize(string xml, out CreelMarineFishingRecord obj, out System.Exception exception) {
            exception = null;
            obj = null;
            try {
                obj = Deserialize(xml);
                return true;
            }
            catch (System.Exception ex) {
                exception = ex;
                return false;
            }
        }
        
        public static bool Deserialize(string xml, out CreelMarineFishingRecord obj) {
            System.Exception exception = null;
            return Deserialize(xml, out obj, out exception);
        }
        
        public static CreelMarineFishingRecord Deserialize(string xml) {
            using (System.IO.StringReader stringReader = new System.IO.StringReader(xml)) {
                return ((CreelMarineFishingRecord)(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader))));
            }
        }
        
        public virtual bool SaveToFile(string fileName, out System.Exception exception) {
            exception = null;
            try {
                this.SaveToFile(fileName);
                return true;
            }
            catch (System.Exception ex) {
                exception = ex;
                return false;
            }
        }
        
        public virtual void SaveToFile(string fileName) {
            string xmlString = this.Serialize();
            System.IO.FileInfo xmlFile = new System.IO.FileInfo(fileName);
            using (System.IO.StreamWriter streamWriter = xmlFile.CreateText()) {
                streamWriter.WriteLine(xmlString);
                streamWriter.Close();
            }
        }
        
        public static bool LoadFromFile(string fileName, out CreelMarineFishingRecord obj, out System.Exception exception) {
            exception = null;
            obj = null;
            try {
                obj = LoadFromFile(fileName);
                return true;
            }
            catch (System.Exception ex) {
                exception = ex;
                return false;
            }
        }
        
        public static bool LoadFromFile(string fileName, out CreelMarineFishingRecord obj) {
            System.Exception exception = null;
            return LoadFromFile(fileName, out obj, out exception);
        }
        
        public static CreelMarineFishingRecord LoadFromFile(string fileName) {
            string xmlString;
            using (System.IO.FileStream file = new System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read))
            using (System.IO.StreamReader streamReader = new System.IO.StreamReader(file)) {
                xmlString = streamReader.ReadToEnd();
            }
            return Deserialize(xmlString);
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.17929")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public class FishCount {
        
        private string speciesField;
        
        private int amountField;
        
        private static System.Xml.Serialization.XmlSerializer serializer;
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="token")]
        public string Species {
            get {
                return this.speciesField;
            }
            set {
                this.speciesField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int Amount {
            get {
                return this.amountField;
            }
            set {
                this.amountField = value;
            }
        }
        
        private static System.Xml.Serialization.XmlSerializer Serializer {
            get {
                if ((serializer == null)) {
                    serializer = new System.Xml.Serialization.XmlSerializer(typeof(FishCount));
                }
                return serializer;
            }
        }
        
        public virtual string Serialize() {
            using (System.IO.MemoryStream memoryStream = new System.IO.MemoryStream()) {
                Serializer.Serialize(memoryStream, this);
                memoryStream.Seek(0, System.IO.SeekOrigin.Begin);
                using (System.IO.StreamReader streamReader = new System.IO.StreamReader(memoryStream)) {
                    return streamReader.ReadToEnd();
                }
            }
        }
        
        public static bool Deserialize(string xml, out FishCount obj, out System.Exception exception) {
            exception = null;
            obj = null;
            try {
                obj = Deserialize(xml);
                return true;
            }
            catch (System.Exception ex) {
                exception = ex;
                return false;
            }
        }
        
        public static bool Deserialize(string xml, out FishCount obj) {
            System.Exception exception = null;
            return Deserialize(xml, out obj, out exception);
        }
        
        public static FishCount Deserialize(string xml) {
            using (System.IO.StringReader stringReader = new System.IO.StringReader(xml)) {
                return ((FishCount)(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader))));
            }
        }
        
        public virtual bool SaveToFile(string fileName, out System.Exception exception) {
            exception = null;
            try {
                this.SaveToFile(fileName);
                return true;
            }
            catch (System.Exception ex) {
                exception = ex;
                return false;
            }
        }
        
        public virtual void SaveToFile(string fileName) {
            string xmlString = this.Serialize();
            System.IO.FileInfo xmlFile = new System.IO.FileInfo(fileName);
            using (System.IO.StreamWriter streamWriter = xmlFile.CreateText()) {
                streamWriter.WriteLine(xmlString);
                streamWriter.Close();
            }
        }
        
        public static bool LoadFromFile(string fileName, out FishCount obj, out System.Exception exception) {
            exception = null;
            obj = null;
            try {
                obj = LoadFromFile(fileName);
                return true;
            }
            catch (System.Exception ex) {
                exception = ex;
                return false;
            }
        }
        
        public static bool LoadFromFile(string fileName, out FishCount obj) {
            System.Exception exception = null;
            return LoadFromFile(fileName, out obj, out exception);
        }
        
        public static FishCount LoadFromFile(string fileName) {
            string xmlString;
            using (System.IO.FileStream file = new System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read))
            using (System.IO.StreamReader streamReader = new System.IO.StreamReader(file)) {
                xmlString = streamReader.ReadToEnd();
            }
            return Deserialize(xmlString);
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.17929")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public class CreelMarineCatchSubAreaRecord {
        
        private System.Collections.Generic.List<CreelMarineCatchRecord> creelMarineCatchRecordField;
        
        private System.Collections.Generic.List<int> timeBlocksField;
        
        private System.Collections.Generic.List<TargetSpeciesAreaRecord> targetSpeciesAreaRecordsField;
        
        private string standardAreaField;
        
        private decimal hoursFishedField;
        
        private static System.Xml.Serialization.XmlSerializer serializer;
        
        [System.Xml.Serialization.XmlElementAttribute("CreelMarineCatchRecord", Order=0)]
        public System.Collections.Generic.List<CreelMarineCatchRecord> CreelMarineCatchRecord {
            get {
                if ((this.creelMarineCatchRecordField == null)) {
                    this.creelMarineCatchRecordField = new System.Collections.Generic.List<CreelMarineCatchRecord>();
                }
                return this.creelMarineCatchRecordField;
            }
            set {
                this.creelMarineCatchRecordField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=1)]
        [System.Xml.Serialization.XmlArrayItemAttribute("TimeBlock", IsNullable=false)]
        public System.Collections.Generic.List<int> TimeBlocks {
            get {
                if ((this.timeBlocksField == null)) {
                    this.timeBlocksField = new System.Collections.Generic.List<int>();
                }
                return this.timeBlocksField;
            }
            set {
                this.timeBlocksField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=2)]
        [System.Xml.Serialization.XmlArrayItemAttribute("TargetSpeciesAreaRecord", IsNullable=false)]
        public System.Collections.Generic.List<TargetSpeciesAreaRecord> TargetSpeciesAreaRecords {
            get {
                if ((this.targetSpeciesAreaRecordsField == null)) {
                    this.targetSpeciesAreaRecordsField = new System.Collections.Generic.List<TargetSpeciesAreaRecord>();
                }
                return this.targetSpeciesAreaRecordsField;
            }
            set {
                this.targetSpeciesAreaRecordsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="token")]
        public string StandardArea {
            get {
                return this.standardAreaField;
            }
            set {
                this.standardAreaField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public decimal HoursFished {
            get {
                return this.hoursFishedField;
            }
            set {
                this.hoursFishedField = value;
            }
        }
        
        private static System.Xml.Serialization.XmlSerializer Serializer {
            get {
                if ((serializer == null)) {
                    serializer = new System.Xml.Serialization.XmlSerializer(typeof(CreelMarineCatchSubAreaRecord));
                }
                return serializer;
            }
        }
        
        public virtual string Serialize() {
            using (System.IO.MemoryStream memoryStream = new System.IO.MemoryStream()) {
                Serializer.Serialize(memoryStream, this);
                memoryStream.Seek(0, System.IO.SeekOrigin.Begin);
                using (System.IO.StreamReader streamReader = new System.IO.StreamReader(memoryStream)) {
                    return streamReader.ReadToEnd();
                }
            }
        }
        
        public static bool Deserialize(string xml, out CreelMarineCatchSubAreaRecord obj, out System.Exception exception) {
            exception = null;
            obj = null;
            try {
                obj = Deserialize(xml);
                return true;
            }
            catch (System.Exception ex) {
                exception = ex;
                return false;
            }
        }
        
        public static bool Deserialize(string xml, out CreelMarineCatchSubAreaRecord obj) {
            System.Exception exception = null;
            return Deserialize(xml, out obj, out exception);
        }
        
        public static CreelMarineCatchSubAreaRecord Deserialize(string xml) {
            using (System.IO.StringReader stringReader = new System.IO.StringReader(xml)) {
                return ((CreelMarineCatchSubAreaRecord)(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader))));
            }
        }
        
        public virtual bool SaveToFile(string fileName, out System.Exception exception) {
            exception = null;
            try {
                this.SaveToFile(fileName);
                return true;
            }
            catch (System.Exception ex) {
                exception = ex;
                return false;
            }
        }
        
        public virtual void SaveToFile(string fileName) {
            string xmlString = this.Serialize();
            System.IO.FileInfo xmlFile = new System.IO.FileInfo(fileName);
            using (System.IO.StreamWriter streamWriter = xmlFile.CreateText()) {
                streamWriter.WriteLine(xmlString);
                streamWriter.Close();
            }
        }
        
        public static bool LoadFromFile(string fileName, out CreelMarineCatchSubAreaRecord obj, out System.Exception exception) {
            exception = null;
            obj = null;
            try {
                obj = LoadFromFile(fileName);
                return true;
            }
            catch (System.Exception ex) {
                exception = ex;
                return false;
            }
        }
        
        public static bool LoadFromFile(string fileName, out CreelMarineCatchSubAreaRecord obj) {
            System.Exception exception = null;
            return LoadFromFile(fileName, out obj, out exception);
        }
        
        public static CreelMarineCatchSubAreaRecord LoadFromFile(string fileName) {
            string xmlString;
            using (System.IO.FileStream file = new System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read))
            using (System.IO.StreamReader streamReader = new System.IO.StreamReader(file)) {
                xmlString = streamReader.ReadToEnd();
            }
            return Deserialize(xmlString);
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.17929")]
    [System.SerializableAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public class CreelMarineCatchRecord {
        
        private int markedKeptField;
        
        private bool markedKeptFieldSpecified;
        
        private int unmarkedKeptField;
        
        private bool unmarkedKeptFieldSpecified;
        
        private int unknownKeptField;
        
        private bool unknownKeptFieldSpecified;
        
        private int markedReleasedField;
        
        private bool markedReleasedFieldSpecified;
        
        private int unmarkedReleasedField;
        
        private bool unmarkedReleasedFieldSpecified;
        
        private int unknownReleasedField;
        
        private bool unknownReleasedFieldSpecified;
        
        private int sublegalReleasedField;
        
        private bool sublegalReleasedFieldSpecified;
        
        private string gearField;
        
        private int numberOfGearField;
        
        private bool numberOfGearFieldSpecified;
        
        private System.Collections.Generic.List<CreelMarineCatchBioRecord> creelMarineCatchBioRecordsField;
        
        private string speciesField;
        
        private string maturityField;
        
        private string fishSizeField;
        
        private static System.Xml.Serialization.XmlSerializer serializer;
        
        [System.Xml.Serialization.XmlElementAttribute(Order=0)]
        public int MarkedKept {
            get {
                return this.markedKeptField;
            }
            set {
                this.markedKeptField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool MarkedKeptSpecified {
            get {
                return this.markedKeptFieldSpecified;
            }
            set {
                this.markedKeptFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=1)]
        public int UnmarkedKept {
            get {
                return this.unmarkedKeptField;
            }
            set {
                this.unmarkedKeptField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool UnmarkedKeptSpecified {
            get {
                return this.unmarkedKeptFieldSpecified;
            }
            set {
                this.unmarkedKeptFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=2)]
        public int UnknownKept {
            get {
                return this.unknownKeptField;
            }
            set {
                this.unknownKeptField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool UnknownKeptSpecified {
            get {
                return this.unknownKeptFieldSpecified;
            }
            set {
                this.unknownKeptFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=3)]
        public int MarkedReleased {
            get {
                return this.markedReleasedField;
            }
            set {
                this.markedReleasedField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool MarkedReleasedSpecified {
            get {
                return this.markedReleasedFieldSpecified;
            }
            set {
                this.markedReleasedFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=4)]
        public int UnmarkedReleased {
            get {
                return this.unmarkedReleasedField;
            }
            set {
                this.unmarkedReleasedField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool UnmarkedReleasedSpecified {
            get {
                return this.unmarkedReleasedFieldSpecified;
            }
            set {
                this.unmarkedReleasedFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=5)]
        public int UnknownReleased {
            get {
                return this.unknownReleasedField;
            }
            set {
                this.unknownReleasedField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool UnknownReleasedSpecified {
            get {
                return this.unknownReleasedFieldSpecified;
            }
            set {
                this.unknownReleasedFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=6)]
        public int SublegalReleased {
            get {
                return this.sublegalReleasedField;
            }
            set {
                this.sublegalReleasedField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool SublegalReleasedSpecified {
            get {
                return this.sublegalReleasedFieldSpecified;
            }
            set {
                this.sublegalReleasedFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="token", Order=7)]
        public string Gear {
            get {
                return this.gearField;
            }
            set {
                this.gearField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(Order=8)]
        public int NumberOfGear {
            get {
                return this.numberOfGearField;
            }
            set {
                this.numberOfGearField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool NumberOfGearSpecified {
            get {
                return this.numberOfGearFieldSpecified;
            }
            set {
                this.numberOfGearFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(Order=9)]
        [System.Xml.Serialization.XmlArrayItemAttribute("CreelMarineCatchBioRecord", IsNullable=false)]
        public System.Collections.Generic.List<CreelMarineCatchBioRecord> CreelMarineCatchBioRecords {
            get {
                if ((this.creelMarineCatchBioRecordsField == null)) {
                    this.creelMarineCatchBioRecordsField = new System.Collections.Generic.List<CreelMarineCatchBioRecord>();
                }
                return this.creelMarineCatchBioRecordsField;
            }
            set {
                this.creelMarineCatchBioRecordsField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="token")]
        public string Species {
            get {
                return this.speciesField;
            }
            set {
                this.speciesField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="token")]
        public string Maturity {
            get {
                return this.maturityField;
            }
            set {
                this.maturityField = value;
            }
        }
        
        [System.Xml.Serialization.XmlAttributeAttribute(DataType="token")]
        public string FishSize {
            get {
                return this.fishSizeField;
            }
            set {
                this.fishSizeField = value;
            }
        }
        
        private static System.Xml.Serialization.XmlSerializer Serializer {
            get {
                if ((serializer == null)) {
                    serializer = new System.Xml.Serialization.XmlSerializer(typeof(CreelMarineCatchRecord));
                }
                return serializer;
            }
        }
        
        public virtual string Serialize() {
            using (System.IO.MemoryStream memoryStream = new System.IO.MemoryStream()) {
                Serializer.Serialize(memoryStream, this);
                memoryStream.Seek(0, System.IO.SeekOrigin.Begin);
                using (System.IO.StreamReader streamReader = new System.IO.StreamReader(memoryStream)) {
                    return streamReader.ReadToEnd();
                }
            }
        }
        
        public static bool Deserialize(string xml, out CreelMarineCatchRecord obj, out System.Exception exception) {
            exception = null;
            obj = null;
            try {
                obj = Deserialize(xml);
                return true;
            }
            catch (System.Exception ex) {
                exception = ex;
                return false;
            }
        }
        
        public static bool Deserialize(string xml, out CreelMarineCatchRecord obj) {
            System.Exception exception = null;
            return Deserialize(xml, out obj, out exception);
        }
        
        public static CreelMarineCatchRecord Deserialize(string xml) {
            using (System.IO.StringReader stringReader = new System.IO.StringReader(xml)) {
                return ((CreelMarineCatchRecord)(Serializer.Deserialize(System.Xml.XmlReader.Create(stringReader))));
            }
        }
        
        public virtual bool SaveToFile(string fileName, out System.Exception exception) {
            exception = null;
            try {
                this.SaveToFile(fileName);
                return true;
            }
            catch (System.Exception ex) {
                exception = ex;
                return false;
            }
        }
        
        public virtual void SaveToFile(string fileName) {
            string xmlString = this.Serialize();
            System.IO.FileInfo xmlFile = new System.IO.FileInfo(fileName);
            using (System.IO.StreamWriter streamWriter = xmlFile.CreateText()) {
                streamWriter.WriteLine(xmlString);
                streamWriter.Close();
            }
        }
        
        public static bool LoadFromFile(string fileName, out CreelMarineCatchRecord obj, out System.Exception exception) {
            exception = null;
            obj = null;
            try {
                obj = LoadFromFile(fileName);
                return true;
            }
            catch (System.Exception ex) {
                exception = ex;
                return false;
            }
        }
        
        public static bool LoadFromFile(string fileName, out CreelMarineCatchRecord obj) {
            System.Exception exception = null;
            return LoadFromFile(fileName, out obj, out exception);
        }
        
        public static CreelMarineCatchRecord LoadFromFile(string fileName) {
            string xmlString;
            using (System.IO.FileStream file = new System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read))
            using (System.IO.StreamReader streamReader = new System.IO.StreamReader(file)) {
                xmlString = streamReader.ReadToEnd();
            }
            return Deserialize(xmlString);
        }
    }
}
