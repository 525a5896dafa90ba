#pragma warning disable 1591

namespace AutoPoll.xmldasrv {
    using System.Xml.Serialization;
    using System;
    
    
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
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public System.DateTime RequestDeadline;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool RequestDeadlineSpecified;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ClientRequestHandle;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string LocaleID;
        
        public RequestOptions() {
            this.ReturnErrorText = true;
            this.ReturnDiagnosticInfo = false;
            this.ReturnItemTime = false;
            this.ReturnItemPath = false;
            this.ReturnItemName = false;
        }
    }
    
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
