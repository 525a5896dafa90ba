Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization

Namespace xmldasrv

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class ReplyBase
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public RcvTime As Date
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ReplyTime As Date
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ClientRequestHandle As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public RevisedLocaleID As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ServerState As serverState
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Enum serverState
        
        running
        
        failed
        
        noConfig
        
        suspended
        
        test
        
        commFault
    End Enum
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class ServerStatus
        
        Public StatusInfo As String
        
        Public VendorInfo As String
        
        <System.Xml.Serialization.XmlElementAttribute("SupportedLocaleIDs")>  _
        Public SupportedLocaleIDs() As String
        
        <System.Xml.Serialization.XmlElementAttribute("SupportedInterfaceVersions")>  _
        Public SupportedInterfaceVersions() As interfaceVersion
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public StartTime As Date
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ProductVersion As String
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Enum interfaceVersion
        
        XML_DA_Version_1_0
    End Enum
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class ReadRequestItemList
        
        <System.Xml.Serialization.XmlElementAttribute("Items")>  _
        Public Items() As ReadRequestItem
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemPath As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ReqType As System.Xml.XmlQualifiedName
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public MaxAge As Integer
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public MaxAgeSpecified As Boolean
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class ReplyItemList
        
        <System.Xml.Serialization.XmlElementAttribute("Items")>  _
        Public Items() As ItemValue
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Reserved As String
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class ItemValue
        
        Public DiagnosticInfo As String
        
        Public Value As Object
        
        Public Quality As OPCQuality
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ValueTypeQualifier As System.Xml.XmlQualifiedName
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemPath As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemName As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ClientItemHandle As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Timestamp As Date
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public TimestampSpecified As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ResultID As System.Xml.XmlQualifiedName
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class OPCError
        
        Public Text As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ID As System.Xml.XmlQualifiedName
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class WriteRequestItemList
        
        <System.Xml.Serialization.XmlElementAttribute("Items")>  _
        Public Items() As ItemValue
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemPath As String
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class SubscribeRequestItemList
        
        <System.Xml.Serialization.XmlElementAttribute("Items")>  _
        Public Items() As SubscribeRequestItem
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemPath As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ReqType As System.Xml.XmlQualifiedName
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Deadband As Single
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public DeadbandSpecified As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public RequestedSamplingRate As Integer
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public RequestedSamplingRateSpecified As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public EnableBuffering As Boolean
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public EnableBufferingSpecified As Boolean
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class SubscribeReplyItemList
        
        <System.Xml.Serialization.XmlElementAttribute("Items")>  _
        Public Items() As SubscribeItemValue
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public RevisedSamplingRate As Integer
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public RevisedSamplingRateSpecified As Boolean
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class SubscribeItemValue
        
        Public ItemValue As ItemValue
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public RevisedSamplingRate As Integer
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public RevisedSamplingRateSpecified As Boolean
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class SubscribePolledRefreshReplyItemList
        
        <System.Xml.Serialization.XmlElementAttribute("Items")>  _
        Public Items() As ItemValue
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public SubscriptionHandle As String
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class BrowseElement
        
        <System.Xml.Serialization.XmlElementAttribute("Properties")>  _
        Public Properties() As ItemProperty
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Name As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemPath As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemName As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public IsItem As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public HasChildren As Boolean
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class ItemProperty
        
        Public Value As Object
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Name As System.Xml.XmlQualifiedName
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Description As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemPath As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemName As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ResultID As System.Xml.XmlQualifiedName
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Enum browseFilter
        
        all
        
        branch
        
        item
    End Enum
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class ItemIdentifier
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemPath As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemName As String
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Class PropertyReplyList
        
        <System.Xml.Serialization.XmlElementAttribute("Properties")>  _
        Public Properties() As ItemProperty
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemPath As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemName As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ResultID As System.Xml.XmlQualifiedName
    End Class
    
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/XMLDA/1.0/")>  _
    Public Enum limitBits
        
        none
        
        low
        
        high
        
        constant
    End Enum
    
End Namespace
