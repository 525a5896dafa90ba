#pragma warning disable 1591

namespace AutoPoll.xmldasrv {
    using System.Xml.Serialization;
    using System;
    
    
    /// <summary>
    /// Every field is an attribute. None of the value-type fields here has a Specified partner, so
    /// RcvTime, ReplyTime and ServerState are written each time an instance is serialized, even at
    /// their default values.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class ReplyBase {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public System.DateTime RcvTime;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public System.DateTime ReplyTime;
        
        /// <summary>
        /// A null string attribute is left out of the XML, unlike the DateTime and enum fields of
        /// this type, which are always present.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ClientRequestHandle;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string RevisedLocaleID;
        
        /// <summary>
        /// An enum attribute is written as the member name; for example, serverState.commFault
        /// becomes the text commFault.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public serverState ServerState;
    }
    
    /// <summary>
    /// Members serialize by name, not by number. Renaming one changes the text on the wire, and
    /// reading a name that is not listed makes deserialization throw. Reordering only changes the
    /// int values.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public enum serverState {
        
        running,
        
        failed,
        
        noConfig,
        
        suspended,
        
        test,
        
        commFault,
    }
    
    /// <summary>
    /// StatusInfo and VendorInfo have no attribute marker, so they are written as child elements,
    /// in field order, ahead of the repeated array elements.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class ServerStatus {
        
        public string StatusInfo;
        
        public string VendorInfo;
        
        /// <summary>
        /// Each string becomes its own SupportedLocaleIDs element with no wrapper; for example,
        /// {"en-US","de-DE"} gives two sibling elements. A null array writes none.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("SupportedLocaleIDs")]
        public string[] SupportedLocaleIDs;
        
        [System.Xml.Serialization.XmlElementAttribute("SupportedInterfaceVersions")]
        public interfaceVersion[] SupportedInterfaceVersions;
        
        /// <summary>
        /// StartTime has no Specified partner, so it is written even when it was never set.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public System.DateTime StartTime;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ProductVersion;
    }
    
    /// <summary>
    /// There is only one member, so every SupportedInterfaceVersions entry serializes to the same
    /// text.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public enum interfaceVersion {
        
        XML_DA_Version_1_0,
    }
    
    /// <summary>
    /// List-level ItemPath, ReqType and MaxAge sit beside the ReadRequestItem entries, which carry
    /// fields of the same names.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class ReadRequestItemList {
        
        [System.Xml.Serialization.XmlElementAttribute("Items")]
        public ReadRequestItem[] Items;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemPath;
        
        /// <summary>
        /// An XmlQualifiedName attribute is written as prefix:name, with a prefix declared for its
        /// namespace. A null value leaves the attribute out.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public System.Xml.XmlQualifiedName ReqType;
        
        /// <summary>
        /// MaxAge is written only when MaxAgeSpecified is true; for example, MaxAge = 500 with
        /// MaxAgeSpecified false sends no MaxAge attribute. When reading, the serializer sets
        /// MaxAgeSpecified to true if the attribute was present.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int MaxAge;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool MaxAgeSpecified;
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class ReplyItemList {
        
        [System.Xml.Serialization.XmlElementAttribute("Items")]
        public ItemValue[] Items;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Reserved;
    }
    
    /// <summary>
    /// ReplyItemList, WriteRequestItemList, SubscribeItemValue and
    /// SubscribePolledRefreshReplyItemList all use this type, so a change here changes all four
    /// messages.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class ItemValue {
        
        public string DiagnosticInfo;
        
        /// <summary>
        /// Declared as object, so the serializer writes an xsi:type attribute naming the runtime
        /// type (for example xsd:int for an int) and uses that attribute to choose the type when
        /// reading.
        /// </summary>
        public object Value;
        
        public OPCQuality Quality;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public System.Xml.XmlQualifiedName ValueTypeQualifier;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemPath;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemName;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ClientItemHandle;
        
        /// <summary>
        /// Timestamp follows the same rule as MaxAge: it is sent only when TimestampSpecified is
        /// true, even if a time has been set.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public System.DateTime Timestamp;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool TimestampSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public System.Xml.XmlQualifiedName ResultID;
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class OPCError {
        
        public string Text;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public System.Xml.XmlQualifiedName ID;
    }
    
    /// <summary>
    /// Write items reuse ItemValue, so the value travels in the same typed Value element that
    /// replies use.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class WriteRequestItemList {
        
        [System.Xml.Serialization.XmlElementAttribute("Items")]
        public ItemValue[] Items;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemPath;
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class SubscribeRequestItemList {
        
        [System.Xml.Serialization.XmlElementAttribute("Items")]
        public SubscribeRequestItem[] Items;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemPath;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public System.Xml.XmlQualifiedName ReqType;
        
        /// <summary>
        /// Deadband, RequestedSamplingRate and EnableBuffering each depend on their Specified flag;
        /// for example, Deadband = 10 with DeadbandSpecified false sends no Deadband attribute.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public float Deadband;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool DeadbandSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int RequestedSamplingRate;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool RequestedSamplingRateSpecified;
        
        /// <summary>
        /// A false value and an absent attribute can be told apart only through
        /// EnableBufferingSpecified.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool EnableBuffering;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool EnableBufferingSpecified;
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class SubscribeReplyItemList {
        
        [System.Xml.Serialization.XmlElementAttribute("Items")]
        public SubscribeItemValue[] Items;
        
        /// <summary>
        /// A revised rate can appear both here, for the whole list, and on each SubscribeItemValue,
        /// each with its own Specified flag.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int RevisedSamplingRate;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool RevisedSamplingRateSpecified;
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class SubscribeItemValue {
        
        /// <summary>
        /// The ItemValue is written as a child element named ItemValue, with the per-item rate as
        /// an attribute beside it.
        /// </summary>
        public ItemValue ItemValue;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int RevisedSamplingRate;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool RevisedSamplingRateSpecified;
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class SubscribePolledRefreshReplyItemList {
        
        [System.Xml.Serialization.XmlElementAttribute("Items")]
        public ItemValue[] Items;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string SubscriptionHandle;
    }
    
    /// <summary>
    /// IsItem and HasChildren have no Specified partners, so both are written, false included.
    /// Properties repeat as Properties elements.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class BrowseElement {
        
        [System.Xml.Serialization.XmlElementAttribute("Properties")]
        public ItemProperty[] Properties;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Name;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemPath;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemName;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool IsItem;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool HasChildren;
    }
    
    /// <summary>
    /// PropertyData.AddProperty reads Name.Name without a null check, so listing a property in that
    /// list requires Name to be set.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class ItemProperty {
        
        public object Value;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public System.Xml.XmlQualifiedName Name;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string Description;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemPath;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemName;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public System.Xml.XmlQualifiedName ResultID;
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public enum browseFilter {
        
        all,
        
        branch,
        
        item,
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class ItemIdentifier {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemPath;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemName;
    }
    
    /// <summary>
    /// PropertyData lists one row holding ResultID.Name when ResultID is set, and then one row per
    /// property.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class PropertyReplyList {
        
        [System.Xml.Serialization.XmlElementAttribute("Properties")]
        public ItemProperty[] Properties;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemPath;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemName;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public System.Xml.XmlQualifiedName ResultID;
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public enum limitBits {
        
        none,
        
        low,
        
        high,
        
        constant,
    }
    
    /// <summary>
    /// The per-item counterpart of ReadRequestItemList, with its own MaxAge and MaxAgeSpecified
    /// pair.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class ReadRequestItem {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemPath;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public System.Xml.XmlQualifiedName ReqType;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemName;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ClientItemHandle;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int MaxAge;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool MaxAgeSpecified;
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class RequestOptions {
        
        /// <summary>
        /// The serializer leaves out an attribute whose field equals its DefaultValue, so
        /// ReturnErrorText is written only when false and the other four Return flags only when
        /// true.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        [System.ComponentModel.DefaultValueAttribute(true)]
        public bool ReturnErrorText;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        [System.ComponentModel.DefaultValueAttribute(false)]
        public bool ReturnDiagnosticInfo;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        [System.ComponentModel.DefaultValueAttribute(false)]
        public bool ReturnItemTime;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        [System.ComponentModel.DefaultValueAttribute(false)]
        public bool ReturnItemPath;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        [System.ComponentModel.DefaultValueAttribute(false)]
        public bool ReturnItemName;
        
        /// <summary>
        /// RequestDeadline is sent only when RequestDeadlineSpecified is true.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public System.DateTime RequestDeadline;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool RequestDeadlineSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ClientRequestHandle;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string LocaleID;
        
        /// <summary>
        /// The serializer does not apply DefaultValue when reading, so an absent ReturnErrorText
        /// reads back as true only because of this constructor. Without it, a new instance would
        /// hold false and would write ReturnErrorText="false".
        /// </summary>
        public RequestOptions() {
            this.ReturnErrorText = true;
            this.ReturnDiagnosticInfo = false;
            this.ReturnItemTime = false;
            this.ReturnItemPath = false;
            this.ReturnItemName = false;
        }
    }
    
    /// <summary>
    /// Like the other enums, these are sent by member name, so the names must match the text the
    /// other side uses.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public enum qualityBits {
        
        bad,
        
        badConfigurationError,
        
        badNotConnected,
        
        badDeviceFailure,
        
        badSensorFailure,
        
        badLastKnownValue,
        
        badCommFailure,
        
        badOutOfService,
        
        badWaitingForInitialData,
        
        uncertain,
        
        uncertainLastUsableValue,
        
        uncertainSensorNotAccurate,
        
        uncertainEUExceeded,
        
        uncertainSubNormal,
        
        good,
        
        goodLocalOverride,
    }
}

#pragma warning restore 1591
