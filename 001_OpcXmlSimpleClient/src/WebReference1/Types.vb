' Defines the classes and enums that XmlSerializer maps to and from the OPC XML-DA namespace,
' forming the request and reply bodies exchanged with the web service. Request types share
' ItemRequestSpec as a base, and the XmlInclude lists let a field typed as a base class carry a
' derived instance, marked with xsi:type. Optional value-type attributes follow the serializer's
' pattern of a paired XmlIgnore "Specified" flag. Boolean options rely on DefaultValueAttribute,
' so an attribute is written only when its value differs from the declared default.
Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebReference1

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Class SubscribeItemValue
        Inherits ItemValue

        ''' <summary>
        ''' Duration-typed strings must hold an xs:duration lexical value such as "PT0.5S"; the
        ''' serializer passes the text through and does not convert TimeSpan.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration")> _
        Public RevisedSamplingRate As String
    End Class

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Class SubscribeReplyItemList

        ''' <summary>
        ''' IsNullable makes a Nothing entry in the array appear as an Items element with
        ''' xsi:nil="true" instead of being dropped, so positions in the array stay aligned with the
        ''' reply.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Items", IsNullable:=True)> _
        Public Items() As SubscribeItemValue

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public ItemListHandle As String

        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration")> _
        Public RevisedSamplingRate As String
    End Class

    ''' <summary>
    ''' Every derived request type, including grandchildren such as ReadRequestItem, is listed here
    ''' so the serializer can resolve xsi:type when a value is declared as ItemRequestSpec.
    ''' </summary>
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(ReadRequestItem)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SubscribeRequestItem)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RequestItem)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SubscribeRequestItemList)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReadRequestItemList)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(WriteRequestItemList)), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Class ItemRequestSpec

        ''' <summary>
        ''' ItemPath and ReqType are inherited by every request list and item class, so each of them
        ''' can carry these two attributes.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public ItemPath As String

        ''' <summary>
        ''' A qualified name is written as a prefixed attribute value, and the serializer declares
        ''' the namespace prefix it needs.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public ReqType As System.Xml.XmlQualifiedName
    End Class

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Class WriteRequestItemList
        Inherits ItemRequestSpec

        ''' <summary>
        ''' Without a wrapper element, each array entry becomes a repeated sibling Items element
        ''' directly under the list.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Items")> _
        Public Items() As ItemValue
    End Class

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Class ReadRequestItemList
        Inherits ItemRequestSpec

        <System.Xml.Serialization.XmlElementAttribute("Items")> _
        Public Items() As ReadRequestItem
    End Class

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Class PropertyReplyList

        <System.Xml.Serialization.XmlElementAttribute("Properties")> _
        Public Properties() As ItemProperty
    End Class

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Class ReadRequestItem
        Inherits RequestItem

        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration")> _
        Public MaxAge As String
    End Class

    ''' <summary>
    ''' RequestItem needs its own includes for its subclasses, because a field declared as
    ''' RequestItem is resolved from this type rather than from ItemRequestSpec.
    ''' </summary>
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(SubscribeRequestItem)), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReadRequestItem))> _
    Public Class RequestItem
        Inherits ItemRequestSpec

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public ItemName As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public ClientItemHandle As String
    End Class

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Class SubscribeRequestItem
        Inherits RequestItem

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Deadband As Double

        ''' <summary>
        ''' Deadband is a Double and cannot be Nothing, so this flag alone decides whether the
        ''' attribute is written; it stays False unless the caller sets it, and the deserializer
        ''' sets it to True when the attribute is present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public DeadbandSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration")> _
        Public RequestedSamplingRate As String

        ''' <summary>
        ''' The initializer must match DefaultValue(False): a False value is then omitted, and only
        ''' EnableBuffering="true" reaches the wire.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(), _
         System.ComponentModel.DefaultValueAttribute(False)> _
        Public EnableBuffering As Boolean = False
    End Class

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Class SubscribeRequestItemList
        Inherits ItemRequestSpec

        <System.Xml.Serialization.XmlElementAttribute("Items")> _
        Public Items() As SubscribeRequestItem

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public ItemListHandle As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Deadband As Double

        ''' <summary>
        ''' Set this to True along with Deadband, or the list-level deadband is left out even if it
        ''' holds a value.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public DeadbandSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration")> _
        Public RequestedSamplingRate As String

        <System.Xml.Serialization.XmlAttributeAttribute(), _
         System.ComponentModel.DefaultValueAttribute(False)> _
        Public EnableBuffering As Boolean = False
    End Class

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Class RequestOptions

        ''' <summary>
        ''' A new instance writes none of these five flags, because each initializer equals its
        ''' DefaultValue; changing one without the other would drop an attribute while the field
        ''' holds a different value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(), _
         System.ComponentModel.DefaultValueAttribute(True)> _
        Public ReturnErrorText As Boolean = True

        <System.Xml.Serialization.XmlAttributeAttribute(), _
         System.ComponentModel.DefaultValueAttribute(False)> _
        Public ReturnDiagnosticInfo As Boolean = False

        <System.Xml.Serialization.XmlAttributeAttribute(), _
         System.ComponentModel.DefaultValueAttribute(True)> _
        Public ReturnItemTime As Boolean = True

        <System.Xml.Serialization.XmlAttributeAttribute(), _
         System.ComponentModel.DefaultValueAttribute(False)> _
        Public ReturnItemName As Boolean = False

        <System.Xml.Serialization.XmlAttributeAttribute(), _
         System.ComponentModel.DefaultValueAttribute(False)> _
        Public ReturnItemPath As Boolean = False

        ''' <summary>
        ''' RequestTimeout is sent only when RequestTimeoutSpecified is True, and the unset Date
        ''' default is never written.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public RequestTimeout As Date

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public RequestTimeoutSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public ClientRequestHandle As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public LocaleID As String
    End Class

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Class OPCError

        ''' <summary>
        ''' With no attribute marker, Text is serialized as a child element rather than an
        ''' attribute.
        ''' </summary>
        Public Text As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public ID As System.Xml.XmlQualifiedName
    End Class

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Class ReplyBase

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public RcvTime As Date

        ''' <summary>
        ''' After deserialization these flags show whether the server sent RcvTime, ReplyTime and
        ''' ServerState; when a flag is False, the matching field holds only its type's default and
        ''' should not be read as data.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public RcvTimeSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public ReplyTime As Date

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public ReplyTimeSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public ClientRequestHandle As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public RevisedLocaleID As String

        ''' <summary>
        ''' Because the enum's first member is running = 0, an absent ServerState would read as
        ''' running unless ServerStateSpecified is checked.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public ServerState As serverState

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public ServerStateSpecified As Boolean
    End Class

    ''' <summary>
    ''' XmlSerializer writes an enum by member name, not by number, so renaming a member here
    ''' changes the text on the wire.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Enum interfaceVersion

        XML_DA_Version_1_0 = 0
    End Enum

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Enum limitStatus

        none = 0

        low = 1

        high = 2

        ''' <summary>
        ''' The brackets escape the Visual Basic keyword, and the serialized name is "constant".
        ''' </summary>
        [constant] = 3
    End Enum

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Enum qualityStatus

        bad = 0

        badConfigurationError = 1

        badNotConnected = 2

        badDeviceFailure = 3

        badSensorFailure = 4

        badLastKnownValue = 5

        badCommFailure = 6

        badOutOfService = 7

        uncertain = 8

        uncertainLastUsableValue = 9

        uncertainSensorNotAccurate = 10

        uncertainEUExceeded = 11

        uncertainSubNormal = 12

        ''' <summary>
        ''' The numeric values only order the members; the name is what is exchanged, so good and
        ''' goodLocalOverride are matched by text, not by the numbers 13 and 14.
        ''' </summary>
        good = 13

        goodLocalOverride = 14
    End Enum

    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Enum serverState

        running = 0

        failed = 1

        noConfig = 2

        suspended = 3

        test = 4

        commFault = 5
    End Enum

    ''' <summary>
    ''' An unknown name in a reply makes deserialization fail, so any member added here must use the
    ''' exact text the service sends.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")> _
    Public Enum tristate

        no = 0

        yes = 1

        either = 2
    End Enum
End Namespace
