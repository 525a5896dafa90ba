' A SOAP client proxy for a data-access server, plus the XML-serializable types its messages
' carry. Each remote operation appears up to three times on the proxy class: a blocking method, a
' Begin method that starts the same request and returns at once, and an End method that finishes
' it. Every form hands its inputs to the base class as an object array in parameter order. It
' reads back an object array whose first slot is the return value, when there is one, followed by
' each ByRef output in declaration order. The data classes use XmlSerializer attributes to decide
' which fields travel as XML attributes, which as child elements, and which optional ones are left
' out.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace WebReference1
    
    ''' <summary>
    ''' The base SoapHttpClientProtocol does the HTTP transport, the SOAP envelope and the XML
    ''' serialization, so each method here only names the operation and maps its arguments.
    ''' XmlInclude makes ItemRequestSpec known to the serializer even though no parameter here
    ''' declares that type. DebuggerStepThrough makes the debugger step over these members.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="OpcXmlDaSrvSoap", Namespace:="http://syrelia.com/OpcXml/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ItemRequestSpec)),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class OpcXmlDaSrv
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Url comes from the appSettings entry OpcXmlSimpleClient.WebReference1.OpcXmlDaSrv when the
        ''' program's config has one. Every call goes to whatever Url holds when it is made. To reach
        ''' another endpoint, set Url after construction.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Dim urlSetting As String = System.Configuration.ConfigurationManager.AppSettings("OpcXmlSimpleClient.WebReference1.OpcXmlDaSrv")
            If (Not (urlSetting) Is Nothing) Then
                Me.Url = urlSetting
            Else
                ' This fallback endpoint is used only when the config has no entry under that key.
                Me.Url = "http://203.0.113.10/KEP_Sim/OpcDaGateway.asmx"
            End If
        End Sub
        
        ''' <summary>
        ''' Wrapped parameter style with literal use puts every parameter inside the operation's
        ''' element in the message body. Parameters marked XmlAttribute travel as attributes of it,
        ''' and the rest travel as its child elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/OPCDA/GetProperties", RequestNamespace:="http://opcfoundation.org/webservices/OPCDA/", ResponseNamespace:="http://opcfoundation.org/webservices/OPCDA/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetProperties(<System.Xml.Serialization.XmlElementAttribute("ItemIDs")> ByVal ItemIDs() As ItemIdentifier, <System.Xml.Serialization.XmlElementAttribute("PropertyNames")> ByVal PropertyNames() As System.Xml.XmlQualifiedName, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal LocaleID As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ClientRequestHandle As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal RequestTimeout As Date, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ItemPath As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ReturnAllProperties As Boolean, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ReturnPropertyValues As Boolean, <System.Xml.Serialization.XmlElementAttribute("PropertyList", IsNullable:=true)> ByRef PropertyList() As PropertyReplyList, <System.Xml.Serialization.XmlElementAttribute("Errors", IsNullable:=true)> ByRef Errors() As OPCError) As ReplyBase
            ' Invoke finds the method carrying the attribute above by its name, so the first
            ' argument must match this method's name. Only the eight inputs are sent; PropertyList
            ' and Errors are outputs only. The reply array holds the return value at 0,
            ' PropertyList at 1 and Errors at 2, the same order as the ByRef parameters.
            Dim results() As Object = Me.Invoke("GetProperties", New Object() {ItemIDs, PropertyNames, LocaleID, ClientRequestHandle, RequestTimeout, ItemPath, ReturnAllProperties, ReturnPropertyValues})
            PropertyList = CType(results(1),PropertyReplyList())
            Errors = CType(results(2),OPCError())
            Return CType(results(0),ReplyBase)
        End Function
        
        ''' <summary>
        ''' Starts the same GetProperties request without waiting. The outputs are only available
        ''' once EndGetProperties is called with the returned IAsyncResult, and callback, if given,
        ''' runs when the request completes.
        ''' </summary>
        Public Function BeginGetProperties(ByVal ItemIDs() As ItemIdentifier, ByVal PropertyNames() As System.Xml.XmlQualifiedName, ByVal LocaleID As String, ByVal ClientRequestHandle As String, ByVal RequestTimeout As Date, ByVal ItemPath As String, ByVal ReturnAllProperties As Boolean, ByVal ReturnPropertyValues As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetProperties", New Object() {ItemIDs, PropertyNames, LocaleID, ClientRequestHandle, RequestTimeout, ItemPath, ReturnAllProperties, ReturnPropertyValues}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndInvoke blocks until the request started by BeginGetProperties completes and rethrows
        ''' any fault it raised. The slot layout matches the blocking GetProperties.
        ''' </summary>
        Public Function EndGetProperties(ByVal asyncResult As System.IAsyncResult, ByRef PropertyList() As PropertyReplyList, ByRef Errors() As OPCError) As ReplyBase
            Dim results() As Object = Me.EndInvoke(asyncResult)
            PropertyList = CType(results(1),PropertyReplyList())
            Errors = CType(results(2),OPCError())
            Return CType(results(0),ReplyBase)
        End Function
        
        ''' <summary>
        ''' Sends Options and the item lists as elements, plus two attributes on the request
        ''' element. Because of DefaultValue(false), a false ReturnValuesOnReply is left out of the
        ''' message rather than written. SubscriptionPingRate is a string carried with the XML
        ''' duration type, so the caller supplies the duration text itself rather than a TimeSpan.
        ''' ServerSubHandle comes back as an attribute of the response element, not as a child.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/OPCDA/Subscribe", RequestNamespace:="http://opcfoundation.org/webservices/OPCDA/", ResponseNamespace:="http://opcfoundation.org/webservices/OPCDA/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Subscribe(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal Options As RequestOptions, <System.Xml.Serialization.XmlElementAttribute("ItemList")> ByVal ItemList() As SubscribeRequestItemList, <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(false)> ByVal ReturnValuesOnReply As Boolean, <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration")> ByVal SubscriptionPingRate As String, <System.Xml.Serialization.XmlElementAttribute("RItemList", IsNullable:=true)> ByRef RItemList() As SubscribeReplyItemList, <System.Xml.Serialization.XmlElementAttribute("Errors", IsNullable:=true)> ByRef Errors() As OPCError, <System.Xml.Serialization.XmlAttributeAttribute()> ByRef ServerSubHandle As String) As ReplyBase
            Dim results() As Object = Me.Invoke("Subscribe", New Object() {Options, ItemList, ReturnValuesOnReply, SubscriptionPingRate})
            RItemList = CType(results(1),SubscribeReplyItemList())
            Errors = CType(results(2),OPCError())
            ServerSubHandle = CType(results(3),String)
            Return CType(results(0),ReplyBase)
        End Function
        
        Public Function BeginSubscribe(ByVal Options As RequestOptions, ByVal ItemList() As SubscribeRequestItemList, ByVal ReturnValuesOnReply As Boolean, ByVal SubscriptionPingRate As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Subscribe", New Object() {Options, ItemList, ReturnValuesOnReply, SubscriptionPingRate}, callback, asyncState)
        End Function
        
        Public Function EndSubscribe(ByVal asyncResult As System.IAsyncResult, ByRef RItemList() As SubscribeReplyItemList, ByRef Errors() As OPCError, ByRef ServerSubHandle As String) As ReplyBase
            Dim results() As Object = Me.EndInvoke(asyncResult)
            RItemList = CType(results(1),SubscribeReplyItemList())
            Errors = CType(results(2),OPCError())
            ServerSubHandle = CType(results(3),String)
            Return CType(results(0),ReplyBase)
        End Function
        
        ''' <summary>
        ''' Takes several subscription handles in one request. Holdtime is an absolute Date, while
        ''' Waittime is duration text, and ReturnAllItems is omitted when false. Four outputs come
        ''' back: InvalidServerSubHandles and RItemList as repeated elements, Errors, and
        ''' DataBufferOverflow as an attribute of the response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/OPCDA/SubscriptionPolledRefresh", RequestNamespace:="http://opcfoundation.org/webservices/OPCDA/", ResponseNamespace:="http://opcfoundation.org/webservices/OPCDA/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SubscriptionPolledRefresh(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal Options As RequestOptions, <System.Xml.Serialization.XmlElementAttribute("ServerSubHandles")> ByVal ServerSubHandles() As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal Holdtime As Date, <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration")> ByVal Waittime As String, <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(false)> ByVal ReturnAllItems As Boolean, <System.Xml.Serialization.XmlElementAttribute("InvalidServerSubHandles")> ByRef InvalidServerSubHandles() As String, <System.Xml.Serialization.XmlElementAttribute("RItemList", IsNullable:=true)> ByRef RItemList() As ReplyItemList, <System.Xml.Serialization.XmlElementAttribute("Errors", IsNullable:=true)> ByRef Errors() As OPCError, <System.Xml.Serialization.XmlAttributeAttribute()> ByRef DataBufferOverflow As Boolean) As ReplyBase
            Dim results() As Object = Me.Invoke("SubscriptionPolledRefresh", New Object() {Options, ServerSubHandles, Holdtime, Waittime, ReturnAllItems})
            InvalidServerSubHandles = CType(results(1),String())
            RItemList = CType(results(2),ReplyItemList())
            Errors = CType(results(3),OPCError())
            ' Slots 1 to 4 follow the ByRef order. Adding or reordering an output parameter means
            ' renumbering every index here and in EndSubscriptionPolledRefresh.
            DataBufferOverflow = CType(results(4),Boolean)
            Return CType(results(0),ReplyBase)
        End Function
        
        Public Function BeginSubscriptionPolledRefresh(ByVal Options As RequestOptions, ByVal ServerSubHandles() As String, ByVal Holdtime As Date, ByVal Waittime As String, ByVal ReturnAllItems As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SubscriptionPolledRefresh", New Object() {Options, ServerSubHandles, Holdtime, Waittime, ReturnAllItems}, callback, asyncState)
        End Function
        
        Public Function EndSubscriptionPolledRefresh(ByVal asyncResult As System.IAsyncResult, ByRef InvalidServerSubHandles() As String, ByRef RItemList() As ReplyItemList, ByRef Errors() As OPCError, ByRef DataBufferOverflow As Boolean) As ReplyBase
            Dim results() As Object = Me.EndInvoke(asyncResult)
            InvalidServerSubHandles = CType(results(1),String())
            RItemList = CType(results(2),ReplyItemList())
            Errors = CType(results(3),OPCError())
            DataBufferOverflow = CType(results(4),Boolean)
            Return CType(results(0),ReplyBase)
        End Function
        
        ''' <summary>
        ''' Both values travel as attributes. ClientRequestHandle is ByRef, so it is sent and then
        ''' overwritten by the value in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/OPCDA/SubscriptionCancel", RequestNamespace:="http://opcfoundation.org/webservices/OPCDA/", ResponseNamespace:="http://opcfoundation.org/webservices/OPCDA/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SubscriptionCancel(<System.Xml.Serialization.XmlAttributeAttribute()> ByVal ServerSubHandle As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByRef ClientRequestHandle As String)
            Dim results() As Object = Me.Invoke("SubscriptionCancel", New Object() {ServerSubHandle, ClientRequestHandle})
            ' With no return value there is nothing in slot 0 ahead of the outputs, so the only
            ' ByRef output sits at index 0, not 1.
            ClientRequestHandle = CType(results(0),String)
        End Sub
        
        Public Function BeginSubscriptionCancel(ByVal ServerSubHandle As String, ByVal ClientRequestHandle As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SubscriptionCancel", New Object() {ServerSubHandle, ClientRequestHandle}, callback, asyncState)
        End Function
        
        Public Sub EndSubscriptionCancel(ByVal asyncResult As System.IAsyncResult, ByRef ClientRequestHandle As String)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ClientRequestHandle = CType(results(0),String)
        End Sub
        
        ''' <summary>
        ''' Both inputs carry no XmlAttribute, so they are sent as child elements of the request.
        ''' The status object arrives in slot 1, after the ReplyBase.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStatus(ByVal LocaleID As String, ByVal ClientRequestHandle As String, ByRef Status As ServerStatus) As ReplyBase
            Dim results() As Object = Me.Invoke("GetStatus", New Object() {LocaleID, ClientRequestHandle})
            Status = CType(results(1),ServerStatus)
            Return CType(results(0),ReplyBase)
        End Function
        
        Public Function BeginGetStatus(ByVal LocaleID As String, ByVal ClientRequestHandle As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetStatus", New Object() {LocaleID, ClientRequestHandle}, callback, asyncState)
        End Function
        
        Public Function EndGetStatus(ByVal asyncResult As System.IAsyncResult, ByRef Status As ServerStatus) As ReplyBase
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Status = CType(results(1),ServerStatus)
            Return CType(results(0),ReplyBase)
        End Function
        
        ''' <summary>
        ''' The widest request has fourteen inputs. Five are elements (LocaleID, ItemPath, ItemName,
        ''' ContinuationPoint, PropertyNames) and nine are attributes. ItemName and
        ''' ContinuationPoint are nullable elements, so Nothing is sent as an explicit nil element
        ''' instead of being dropped. ContinuationPoint is both input and output: the reply's value
        ''' overwrites the caller's variable, so passing that same variable to the next Browse sends
        ''' back whatever the server returned last.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Browse", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Browse(ByVal LocaleID As String, ByVal ItemPath As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal ItemName As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByRef ContinuationPoint As String, <System.Xml.Serialization.XmlElementAttribute("PropertyNames")> ByVal PropertyNames() As System.Xml.XmlQualifiedName, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ClientRequestHandle As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal RequestTimeout As Date, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal MaxElementsReturned As Integer, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal HasChildrenMask As tristate, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal IsItemMask As tristate, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ElementNameFilter As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal VendorFilter As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ReturnAllProperties As Boolean, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ReturnPropertyValues As Boolean, <System.Xml.Serialization.XmlElementAttribute("Element", IsNullable:=true)> ByRef Element() As BrowseElement, <System.Xml.Serialization.XmlElementAttribute("Errors", IsNullable:=true)> ByRef Errors() As OPCError, <System.Xml.Serialization.XmlAttributeAttribute()> ByRef MoreElements As Boolean) As ReplyBase
            Dim results() As Object = Me.Invoke("Browse", New Object() {LocaleID, ItemPath, ItemName, ContinuationPoint, PropertyNames, ClientRequestHandle, RequestTimeout, MaxElementsReturned, HasChildrenMask, IsItemMask, ElementNameFilter, VendorFilter, ReturnAllProperties, ReturnPropertyValues})
            ' ContinuationPoint takes slot 1 because it is the first output; the elements, the
            ' errors and MoreElements follow in that order.
            ContinuationPoint = CType(results(1),String)
            Element = CType(results(2),BrowseElement())
            Errors = CType(results(3),OPCError())
            MoreElements = CType(results(4),Boolean)
            Return CType(results(0),ReplyBase)
        End Function
        
        ''' <summary>
        ''' Here ContinuationPoint is ByVal, so the server's new value can only be obtained through
        ''' EndBrowse's ByRef parameter.
        ''' </summary>
        Public Function BeginBrowse(ByVal LocaleID As String, ByVal ItemPath As String, ByVal ItemName As String, ByVal ContinuationPoint As String, ByVal PropertyNames() As System.Xml.XmlQualifiedName, ByVal ClientRequestHandle As String, ByVal RequestTimeout As Date, ByVal MaxElementsReturned As Integer, ByVal HasChildrenMask As tristate, ByVal IsItemMask As tristate, ByVal ElementNameFilter As String, ByVal VendorFilter As String, ByVal ReturnAllProperties As Boolean, ByVal ReturnPropertyValues As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Browse", New Object() {LocaleID, ItemPath, ItemName, ContinuationPoint, PropertyNames, ClientRequestHandle, RequestTimeout, MaxElementsReturned, HasChildrenMask, IsItemMask, ElementNameFilter, VendorFilter, ReturnAllProperties, ReturnPropertyValues}, callback, asyncState)
        End Function
        
        Public Function EndBrowse(ByVal asyncResult As System.IAsyncResult, ByRef ContinuationPoint As String, ByRef Element() As BrowseElement, ByRef Errors() As OPCError, ByRef MoreElements As Boolean) As ReplyBase
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ContinuationPoint = CType(results(1),String)
            Element = CType(results(2),BrowseElement())
            Errors = CType(results(3),OPCError())
            MoreElements = CType(results(4),Boolean)
            Return CType(results(0),ReplyBase)
        End Function
        
        ''' <summary>
        ''' Sends the options and one or more item lists; Main passes a single list holding two
        ''' items and reads ItemValues(0). Options is a nullable element, so Nothing is sent as nil.
        ''' Errors is a separate array from the ErrorID that each returned ItemValue carries.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Read", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Read(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal Options As RequestOptions, <System.Xml.Serialization.XmlElementAttribute("ItemList")> ByVal ItemList() As ReadRequestItemList, <System.Xml.Serialization.XmlElementAttribute("ItemValues", IsNullable:=true)> ByRef ItemValues() As ReplyItemList, <System.Xml.Serialization.XmlElementAttribute("Errors", IsNullable:=true)> ByRef Errors() As OPCError) As ReplyBase
            Dim results() As Object = Me.Invoke("Read", New Object() {Options, ItemList})
            ItemValues = CType(results(1),ReplyItemList())
            Errors = CType(results(2),OPCError())
            Return CType(results(0),ReplyBase)
        End Function
        
        Public Function BeginRead(ByVal Options As RequestOptions, ByVal ItemList() As ReadRequestItemList, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Read", New Object() {Options, ItemList}, callback, asyncState)
        End Function
        
        Public Function EndRead(ByVal asyncResult As System.IAsyncResult, ByRef ItemValues() As ReplyItemList, ByRef Errors() As OPCError) As ReplyBase
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ItemValues = CType(results(1),ReplyItemList())
            Errors = CType(results(2),OPCError())
            Return CType(results(0),ReplyBase)
        End Function
        
        ''' <summary>
        ''' Follows the same shape as Read, with WriteRequestItemList inputs plus a ReturnItemVal
        ''' attribute. The reply fills ItemValues and Errors from the same slots as Read.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Write", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Write(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal Options As RequestOptions, <System.Xml.Serialization.XmlElementAttribute("ItemList")> ByVal ItemList() As WriteRequestItemList, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ReturnItemVal As Boolean, <System.Xml.Serialization.XmlElementAttribute("ItemValues", IsNullable:=true)> ByRef ItemValues() As ReplyItemList, <System.Xml.Serialization.XmlElementAttribute("Errors", IsNullable:=true)> ByRef Errors() As OPCError) As ReplyBase
            Dim results() As Object = Me.Invoke("Write", New Object() {Options, ItemList, ReturnItemVal})
            ItemValues = CType(results(1),ReplyItemList())
            Errors = CType(results(2),OPCError())
            Return CType(results(0),ReplyBase)
        End Function
        
        Public Function BeginWrite(ByVal Options As RequestOptions, ByVal ItemList() As WriteRequestItemList, ByVal ReturnItemVal As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Write", New Object() {Options, ItemList, ReturnItemVal}, callback, asyncState)
        End Function
        
        Public Function EndWrite(ByVal asyncResult As System.IAsyncResult, ByRef ItemValues() As ReplyItemList, ByRef Errors() As OPCError) As ReplyBase
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ItemValues = CType(results(1),ReplyItemList())
            Errors = CType(results(2),OPCError())
            Return CType(results(0),ReplyBase)
        End Function
    End Class
    
    ''' <summary>
    ''' Names an item by path and name, both as attributes; the serializer omits either one from the
    ''' element when it is Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")>  _
    Public Class ItemIdentifier
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemPath As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemName As String
    End Class
    
    ''' <summary>
    ''' One entry of a Browse reply. XmlElement on the array writes Properties as repeated sibling
    ''' elements directly inside this element, with no wrapper element.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")>  _
    Public Class BrowseElement
        
        <System.Xml.Serialization.XmlElementAttribute("Properties")>  _
        Public Properties() As ItemProperty
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Name As String
        
        ''' <summary>
        ''' The initializer and DefaultValue agree, so a path equal to the default is not written.
        ''' An element read without this attribute keeps the initialized value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(),  _
         System.ComponentModel.DefaultValueAttribute("")>  _
        Public ItemPath As String = ""
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemName As String
        
        ''' <summary>
        ''' IsItem and HasChildren are value types, so each has a Specified companion the serializer
        ''' uses but does not send. When reading, the companion tells whether the attribute was
        ''' present; when writing, the attribute is sent only if it is True.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public IsItem As Boolean
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public IsItemSpecified As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public HasChildren As Boolean
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public HasChildrenSpecified As Boolean
    End Class
    
    ''' <summary>
    ''' One property of an item. Value is typed Object, so the serializer records the runtime type
    ''' when writing and picks the type from the reply's xsi:type when reading; a Nothing value is
    ''' sent as a nil element.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")>  _
    Public Class ItemProperty
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Value As Object
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Name As System.Xml.XmlQualifiedName
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Description As String
        
        <System.Xml.Serialization.XmlAttributeAttribute(),  _
         System.ComponentModel.DefaultValueAttribute("")>  _
        Public ItemPath As String = ""
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemName As String
        
        ''' <summary>
        ''' ErrorID and SuccessID are qualified names rather than numeric codes, and either one is
        ''' left out of the XML when it is Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ErrorID As System.Xml.XmlQualifiedName
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public SuccessID As System.Xml.XmlQualifiedName
    End Class
    
    ''' <summary>
    ''' This is the status object filled by GetStatus; Main prints VendorInfo, ProductVersion and
    ''' StatusInfo from it.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")>  _
    Public Class ServerStatus
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public StatusInfo As String
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public VendorInfo As String
        
        <System.Xml.Serialization.XmlElementAttribute("SupportedLocaleIDs")>  _
        Public SupportedLocaleIDs() As String
        
        <System.Xml.Serialization.XmlElementAttribute("SupportedInterfaceVersions")>  _
        Public SupportedInterfaceVersions() As interfaceVersion
        
        ''' <summary>
        ''' A Date cannot be Nothing, so check StartTimeSpecified or LastUpdateTimeSpecified before
        ''' relying on the value, and set the flag to True to send one.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public StartTime As Date
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public StartTimeSpecified As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public LastUpdateTime As Date
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public LastUpdateTimeSpecified As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ProductVersion As String
    End Class
    
    ''' <summary>
    ''' One list of values in a Read, Write or polled-refresh reply; Main walks the Items of the
    ''' first list.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")>  _
    Public Class ReplyItemList
        
        ''' <summary>
        ''' IsNullable lets individual entries arrive as nil elements, so an entry of this array can
        ''' be Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Items", IsNullable:=true)>  _
        Public Items() As ItemValue
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemListHandle As String
    End Class
    
    ''' <summary>
    ''' XmlInclude lets the serializer produce the derived SubscribeItemValue wherever an ItemValue
    ''' is declared.
    ''' </summary>
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(SubscribeItemValue)),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://opcfoundation.org/webservices/OPCDA/")>  _
    Public Class ItemValue
        
        ''' <summary>
        ''' Main prints this with Convert.ToString, which accepts whatever runtime type the
        ''' serializer produced.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Value As Object
        
        ''' <summary>
        ''' Without an attribute marker, DiagnosticInfo is read and written as a child element named
        ''' after the field.
        ''' </summary>
        Public DiagnosticInfo As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemPath As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ItemName As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ClientItemHandle As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ValueType As System.Xml.XmlQualifiedName
        
        ''' <summary>
        ''' Timestamp, Quality, LimitBits and VendorBits are value types, each paired with a
        ''' Specified flag. A reply without the attribute leaves the flag False and the field at its
        ''' type's default.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Timestamp As Date
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public TimestampSpecified As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Quality As qualityStatus
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public QualitySpecified As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public LimitBits As limitStatus
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public LimitBitsSpecified As Boolean
        
        ''' <summary>
        ''' ULong maps to the XML unsignedLong type.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public VendorBits As ULong
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public VendorBitsSpecified As Boolean
        
        ''' <summary>
        ''' Main treats a Nothing ErrorID as a good read and otherwise prints ErrorID.Name, so only
        ''' the local name part of the qualified name reaches the console.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public ErrorID As System.Xml.XmlQualifiedName
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public SuccessID As System.Xml.XmlQualifiedName
    End Class
    
End Namespace
