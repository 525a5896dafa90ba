Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace xmldasrv
    
    ''' <summary>
    ''' Quality codes as an XML-serialized enum whose member names are written as the XML values;
    ''' they run 0 to 15 through the bad, uncertain and good groups. WebForm1 prints the member name
    ''' with ToString.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Enum qualityBits
        
        bad = 0
        
        badConfigurationError = 1
        
        badNotConnected = 2
        
        badDeviceFailure = 3
        
        badSensorFailure = 4
        
        badLastKnownValue = 5
        
        badCommFailure = 6
        
        badOutOfService = 7
        
        badWaitingForInitialData = 8
        
        uncertain = 9
        
        uncertainLastUsableValue = 10
        
        uncertainSensorNotAccurate = 11
        
        uncertainEUExceeded = 12
        
        uncertainSubNormal = 13
        
        good = 14
        
        goodLocalOverride = 15
    End Enum
    
    ''' <summary>
    ''' One item to read; every set field goes out as an XML attribute of the item element, and
    ''' WebForm1 sets only ItemName.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class ReadRequestItem
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemPath As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ReqType As System.Xml.XmlQualifiedName
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemName As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ClientItemHandle As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public MaxAge As Integer
        
        ''' <summary>
        ''' XmlSerializer writes MaxAge only while this is True, so MaxAge is left out of the
        ''' request while this stays False.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public MaxAgeSpecified As Boolean
    End Class
    
    ''' <summary>
    ''' Options sent with a Read, each field written as an XML attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class RequestOptions
        
        ''' <summary>
        ''' DefaultValueAttribute lets XmlSerializer omit the attribute when the value equals the
        ''' default, so ReturnErrorText True is left out, while WebForm1's ReturnItemTime True
        ''' differs from false and is written.
        ''' </summary>
        <System.ComponentModel.DefaultValueAttribute(true),  _
         System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ReturnErrorText As Boolean = true
        
        <System.ComponentModel.DefaultValueAttribute(false),  _
         System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ReturnDiagnosticInfo As Boolean = false
        
        <System.Xml.Serialization.XmlAttributeAttribute(),  _
         System.ComponentModel.DefaultValueAttribute(false)>  _
        Public ReturnItemTime As Boolean = false
        
        <System.Xml.Serialization.XmlAttributeAttribute(),  _
         System.ComponentModel.DefaultValueAttribute(false)>  _
        Public ReturnItemPath As Boolean = false
        
        <System.Xml.Serialization.XmlAttributeAttribute(),  _
         System.ComponentModel.DefaultValueAttribute(false)>  _
        Public ReturnItemName As Boolean = false
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public RequestDeadline As Date
        
        ''' <summary>
        ''' As with MaxAgeSpecified, RequestDeadline is sent only when this is True; WebForm1 never
        ''' sets it, so no deadline goes out.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public RequestDeadlineSpecified As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ClientRequestHandle As String
        
        ''' <summary>
        ''' WebForm1 leaves this Nothing, so XmlSerializer omits the attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public LocaleID As String
    End Class
End Namespace
