' Client-side SOAP proxy for a data-access web service, plus two of the message types it
' serializes. Each operation on Service has three forms: a blocking form that calls Invoke, and a
' Begin/End pair that calls BeginInvoke and EndInvoke. All three forms pass the same operation
' name and the same positional argument array, and unpack the same reply array. For functions,
' slot 0 of that array holds the reply header and later slots hold the ByRef outputs in
' declaration order. Requests go out as document/literal wrapped messages under one shared XML
' namespace, and the XmlInclude list lets the serializer accept arrays of the listed primitive
' types where a member is typed as Object. The message classes follow XmlSerializer conventions: a
' member equal to its DefaultValue is left out of the XML, and a Boolean field named after another
' field plus Specified decides whether that field is written at all.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.Xml


Namespace xmldasrv

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service", [Namespace]:="http://opcfoundation.org/webservices/XMLDA/1.0/"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Integer())), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Short())), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Long())), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UInteger())), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ULong())), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Double())), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Single())), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Decimal())), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SByte())), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UShort())), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(String())), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DateTime())), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Boolean())), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Object()))> _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        '''<remarks/>
        Public Sub New()
            ' The constructor sets no endpoint address, so the inherited Url property must be
            ' assigned before the first call. Timeouts, credentials and proxy settings also live
            ' on this instance and apply to every operation it sends.
            MyBase.New()
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/XMLDA/1.0/GetStatus", RequestNamespace:="http://opcfoundation.org/webservices/XMLDA/1.0/", ResponseNamespace:="http://opcfoundation.org/webservices/XMLDA/1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetStatus(<System.Xml.Serialization.XmlAttributeAttribute()> ByVal LocaleID As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ClientRequestHandle As String, ByRef Status As ServerStatus) As ReplyBase
            ' Invoke looks up GetStatus by this name to find the SOAP action and parameter layout
            ' declared on this method. It then sends the array items in order as the two XML
            ' attributes of the request, so reordering the array would put values under the wrong
            ' attribute names.
            Dim results() As Object = Me.Invoke("GetStatus", New Object() {LocaleID, ClientRequestHandle})
            ' Slot 1 is the first ByRef output. The conversion throws InvalidCastException if that
            ' slot holds anything other than a ServerStatus.
            Status = CType(results(1), ServerStatus)
            ' Slot 0 is the function's own return value, the reply header. Callers therefore read
            ' the status through the ByRef argument and the header through the return value.
            Return CType(results(0), ReplyBase)
        End Function

        '''<remarks/>
        Public Function BeginGetStatus(ByVal LocaleID As String, ByVal ClientRequestHandle As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The name must stay the synchronous method's name, because BeginInvoke reads the SOAP
            ' metadata from that method, not from this one. No ByRef outputs appear here, since
            ' they exist only once the reply arrives.
            Return Me.BeginInvoke("GetStatus", New Object() {LocaleID, ClientRequestHandle}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetStatus(ByVal asyncResult As System.IAsyncResult, ByRef Status As ServerStatus) As ReplyBase
            ' EndInvoke waits for the reply belonging to this IAsyncResult, or rethrows the fault
            ' or transport error raised for it. The result must come from BeginGetStatus on this
            ' same instance, and the array has the same layout as the one Invoke returns.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Status = CType(results(1), ServerStatus)
            Return CType(results(0), ReplyBase)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/XMLDA/1.0/Read", RequestNamespace:="http://opcfoundation.org/webservices/XMLDA/1.0/", ResponseNamespace:="http://opcfoundation.org/webservices/XMLDA/1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function Read(ByVal Options As RequestOptions, ByVal ItemList As ReadRequestItemList, ByRef RItemList As ReplyItemList, <System.Xml.Serialization.XmlElementAttribute("Errors")> ByRef Errors() As OPCError) As ReplyBase
            ' Only Options and ItemList are sent. RItemList and Errors are ByRef outputs filled
            ' from the reply, so whatever the caller passes in them is discarded.
            Dim results() As Object = Me.Invoke("Read", New Object() {Options, ItemList})
            ' Item values come back in slot 1 and errors in slot 2, following the order of the
            ' ByRef parameters in the signature.
            RItemList = CType(results(1), ReplyItemList)
            ' Errors is declared with XmlElement, so each error is a separate repeated Errors
            ' element in the reply rather than an entry inside one wrapper element; the cast
            ' yields the whole array at once.
            Errors = CType(results(2), OPCError())
            Return CType(results(0), ReplyBase)
        End Function

        '''<remarks/>
        Public Function BeginRead(ByVal Options As RequestOptions, ByVal ItemList As ReadRequestItemList, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This uses the same argument array as Read, so any change to Read's inputs must be
            ' mirrored here and in Read's Invoke call.
            Return Me.BeginInvoke("Read", New Object() {Options, ItemList}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndRead(ByVal asyncResult As System.IAsyncResult, ByRef RItemList As ReplyItemList, ByRef Errors() As OPCError) As ReplyBase
            ' Unpacking works exactly as in Read, and the ByRef values are meaningful only after
            ' this returns without throwing.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            RItemList = CType(results(1), ReplyItemList)
            Errors = CType(results(2), OPCError())
            Return CType(results(0), ReplyBase)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/XMLDA/1.0/Write", RequestNamespace:="http://opcfoundation.org/webservices/XMLDA/1.0/", ResponseNamespace:="http://opcfoundation.org/webservices/XMLDA/1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function Write(ByVal Options As RequestOptions, ByVal ItemList As WriteRequestItemList, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ReturnValuesOnReply As Boolean, ByRef RItemList As ReplyItemList, <System.Xml.Serialization.XmlElementAttribute("Errors")> ByRef Errors() As OPCError) As ReplyBase
            ' ReturnValuesOnReply is sent as an XML attribute of the request. The reply slots
            ' match Read, so a Write reply fills RItemList and Errors the same way.
            Dim results() As Object = Me.Invoke("Write", New Object() {Options, ItemList, ReturnValuesOnReply})
            RItemList = CType(results(1), ReplyItemList)
            Errors = CType(results(2), OPCError())
            Return CType(results(0), ReplyBase)
        End Function

        '''<remarks/>
        Public Function BeginWrite(ByVal Options As RequestOptions, ByVal ItemList As WriteRequestItemList, ByVal ReturnValuesOnReply As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The argument order matches Write's Invoke call; the three inputs here must stay in
            ' step with it.
            Return Me.BeginInvoke("Write", New Object() {Options, ItemList, ReturnValuesOnReply}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndWrite(ByVal asyncResult As System.IAsyncResult, ByRef RItemList As ReplyItemList, ByRef Errors() As OPCError) As ReplyBase
            ' The IAsyncResult must come from BeginWrite on this instance; the outputs are
            ' unpacked as in Write.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            RItemList = CType(results(1), ReplyItemList)
            Errors = CType(results(2), OPCError())
            Return CType(results(0), ReplyBase)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/XMLDA/1.0/Subscribe", RequestNamespace:="http://opcfoundation.org/webservices/XMLDA/1.0/", ResponseNamespace:="http://opcfoundation.org/webservices/XMLDA/1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function Subscribe(ByVal Options As RequestOptions, ByVal ItemList As SubscribeRequestItemList, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ReturnValuesOnReply As Boolean, <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(0)> ByVal SubscriptionPingRate As Integer, ByRef RItemList As SubscribeReplyItemList, <System.Xml.Serialization.XmlElementAttribute("Errors")> ByRef Errors() As OPCError, <System.Xml.Serialization.XmlAttributeAttribute()> ByRef ServerSubHandle As String) As ReplyBase
            ' SubscriptionPingRate carries DefaultValue 0, so a rate of 0 is left out of the
            ' request entirely rather than sent as 0. Any other value, say 5000, appears as an
            ' attribute.
            Dim results() As Object = Me.Invoke("Subscribe", New Object() {Options, ItemList, ReturnValuesOnReply, SubscriptionPingRate})
            ' The subscribe reply uses its own item list type, unlike Read and Write, which share
            ' ReplyItemList.
            RItemList = CType(results(1), SubscribeReplyItemList)
            Errors = CType(results(2), OPCError())
            ' Slot 3 holds the handle string the server assigns. By the parameter names, it is the
            ' value later passed to SubscriptionPolledRefresh and SubscriptionCancel.
            ServerSubHandle = CStr(results(3))
            Return CType(results(0), ReplyBase)
        End Function

        '''<remarks/>
        Public Function BeginSubscribe(ByVal Options As RequestOptions, ByVal ItemList As SubscribeRequestItemList, ByVal ReturnValuesOnReply As Boolean, ByVal SubscriptionPingRate As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This sends the same four inputs, in the same order, as Subscribe's Invoke call.
            Return Me.BeginInvoke("Subscribe", New Object() {Options, ItemList, ReturnValuesOnReply, SubscriptionPingRate}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndSubscribe(ByVal asyncResult As System.IAsyncResult, ByRef RItemList As SubscribeReplyItemList, ByRef Errors() As OPCError, ByRef ServerSubHandle As String) As ReplyBase
            ' The layout is the same four slots as Subscribe, with the handle in slot 3.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            RItemList = CType(results(1), SubscribeReplyItemList)
            Errors = CType(results(2), OPCError())
            ServerSubHandle = CStr(results(3))
            Return CType(results(0), ReplyBase)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/XMLDA/1.0/SubscriptionPolledRefresh", RequestNamespace:="http://opcfoundation.org/webservices/XMLDA/1.0/", ResponseNamespace:="http://opcfoundation.org/webservices/XMLDA/1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SubscriptionPolledRefresh(ByVal Options As RequestOptions, <System.Xml.Serialization.XmlElementAttribute("ServerSubHandles")> ByVal ServerSubHandles() As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal HoldTime As Date, <System.Xml.Serialization.XmlIgnoreAttribute(), System.Xml.Serialization.XmlAttributeAttribute()> ByVal HoldTimeSpecified As Boolean, <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(0)> ByVal WaitTime As Integer, <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(False)> ByVal ReturnAllItems As Boolean, <System.Xml.Serialization.XmlElementAttribute("InvalidServerSubHandles")> ByRef InvalidServerSubHandles() As String, <System.Xml.Serialization.XmlElementAttribute("RItemList")> ByRef RItemList() As SubscribePolledRefreshReplyItemList, <System.Xml.Serialization.XmlElementAttribute("Errors")> ByRef Errors() As OPCError, <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(False)> ByRef DataBufferOverflow As Boolean) As ReplyBase
            ' The six inputs go in signature order. HoldTimeSpecified is marked XmlIgnore, so it
            ' is not sent itself; instead it decides whether HoldTime is written, and when it is
            ' False, HoldTime is left out. WaitTime 0 and ReturnAllItems False match their
            ' defaults and are omitted as well.
            Dim results() As Object = Me.Invoke("SubscriptionPolledRefresh", New Object() {Options, ServerSubHandles, HoldTime, HoldTimeSpecified, WaitTime, ReturnAllItems})
            ' Handles the service did not accept come back in slot 1, kept apart from the per-item
            ' errors in slot 3.
            InvalidServerSubHandles = CType(results(1), String())
            ' RItemList is an array here, unlike the single list of Read, because the request
            ' takes an array of subscription handles.
            RItemList = CType(results(2), SubscribePolledRefreshReplyItemList())
            Errors = CType(results(3), OPCError())
            ' A reply that omits this flag yields False.
            DataBufferOverflow = CBool(results(4))
            Return CType(results(0), ReplyBase)
        End Function

        '''<remarks/>
        Public Function BeginSubscriptionPolledRefresh(ByVal Options As RequestOptions, ByVal ServerSubHandles() As String, ByVal HoldTime As Date, ByVal HoldTimeSpecified As Boolean, ByVal WaitTime As Integer, ByVal ReturnAllItems As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The argument array must match SubscriptionPolledRefresh exactly, including
            ' HoldTimeSpecified in fourth position.
            Return Me.BeginInvoke("SubscriptionPolledRefresh", New Object() {Options, ServerSubHandles, HoldTime, HoldTimeSpecified, WaitTime, ReturnAllItems}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndSubscriptionPolledRefresh(ByVal asyncResult As System.IAsyncResult, ByRef InvalidServerSubHandles() As String, ByRef RItemList() As SubscribePolledRefreshReplyItemList, ByRef Errors() As OPCError, ByRef DataBufferOverflow As Boolean) As ReplyBase
            ' The outputs unpack the same five slots as SubscriptionPolledRefresh, in the same
            ' order.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            InvalidServerSubHandles = CType(results(1), String())
            RItemList = CType(results(2), SubscribePolledRefreshReplyItemList())
            Errors = CType(results(3), OPCError())
            DataBufferOverflow = CBool(results(4))
            Return CType(results(0), ReplyBase)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/XMLDA/1.0/SubscriptionCancel", RequestNamespace:="http://opcfoundation.org/webservices/XMLDA/1.0/", ResponseNamespace:="http://opcfoundation.org/webservices/XMLDA/1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Sub SubscriptionCancel(<System.Xml.Serialization.XmlAttributeAttribute()> ByVal ServerSubHandle As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByRef ClientRequestHandle As String)
            ' ClientRequestHandle is ByRef, so it is both sent as a request attribute and replaced
            ' by the value the reply carries.
            Dim results() As Object = Me.Invoke("SubscriptionCancel", New Object() {ServerSubHandle, ClientRequestHandle})
            ' A Sub has no return value, so slot 0 here is the first ByRef output rather than a
            ' reply header. Reading slot 1, as the functions do, would go out of range on this
            ' one-slot array.
            ClientRequestHandle = CStr(results(0))
        End Sub

        '''<remarks/>
        Public Function BeginSubscriptionCancel(ByVal ServerSubHandle As String, ByVal ClientRequestHandle As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This sends the caller's current ClientRequestHandle; the value the reply carries is
            ' available only from EndSubscriptionCancel.
            Return Me.BeginInvoke("SubscriptionCancel", New Object() {ServerSubHandle, ClientRequestHandle}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Sub EndSubscriptionCancel(ByVal asyncResult As System.IAsyncResult, ByRef ClientRequestHandle As String)
            ' The array has one slot, laid out as in SubscriptionCancel.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ClientRequestHandle = CStr(results(0))
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/XMLDA/1.0/Browse", RequestNamespace:="http://opcfoundation.org/webservices/XMLDA/1.0/", ResponseNamespace:="http://opcfoundation.org/webservices/XMLDA/1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function Browse(<System.Xml.Serialization.XmlElementAttribute("PropertyNames")> ByVal PropertyNames() As XmlQualifiedName, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal LocaleID As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ClientRequestHandle As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ItemPath As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ItemName As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByRef ContinuationPoint As String, <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(0)> ByVal MaxElementsReturned As Integer, <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(browseFilter.all)> ByVal BrowseFilter As browseFilter, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ElementNameFilter As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal VendorFilter As String, <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(False)> ByVal ReturnAllProperties As Boolean, <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(False)> ByVal ReturnPropertyValues As Boolean, <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(False)> ByVal ReturnErrorText As Boolean, <System.Xml.Serialization.XmlElementAttribute("Elements")> ByRef Elements() As BrowseElement, <System.Xml.Serialization.XmlElementAttribute("Errors")> ByRef Errors() As OPCError, <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(False)> ByRef MoreElements As Boolean) As ReplyBase
            ' The thirteen inputs go in signature order, including ContinuationPoint, which is
            ' ByRef and so travels in both directions. MaxElementsReturned 0, BrowseFilter all and
            ' the three False flags equal their defaults and are left out of the request.
            Dim results() As Object = Me.Invoke("Browse", New Object() {PropertyNames, LocaleID, ClientRequestHandle, ItemPath, ItemName, ContinuationPoint, MaxElementsReturned, BrowseFilter, ElementNameFilter, VendorFilter, ReturnAllProperties, ReturnPropertyValues, ReturnErrorText})
            ' The returned continuation point overwrites the caller's variable, so that variable
            ' holds whatever the reply carried and can be passed unchanged into a following
            ' Browse.
            ContinuationPoint = CStr(results(1))
            ' Elements and Errors are each repeated elements in the reply, collected into arrays
            ' in slots 2 and 3.
            Elements = CType(results(2), BrowseElement())
            Errors = CType(results(3), OPCError())
            ' MoreElements comes back in slot 4; a reply that omits it yields False.
            MoreElements = CBool(results(4))
            Return CType(results(0), ReplyBase)
        End Function

        '''<remarks/>
        Public Function BeginBrowse(ByVal PropertyNames() As XmlQualifiedName, ByVal LocaleID As String, ByVal ClientRequestHandle As String, ByVal ItemPath As String, ByVal ItemName As String, ByVal ContinuationPoint As String, ByVal MaxElementsReturned As Integer, ByVal BrowseFilter As browseFilter, ByVal ElementNameFilter As String, ByVal VendorFilter As String, ByVal ReturnAllProperties As Boolean, ByVal ReturnPropertyValues As Boolean, ByVal ReturnErrorText As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' ContinuationPoint is ByVal here and sent as given; the updated value arrives only
            ' through EndBrowse.
            Return Me.BeginInvoke("Browse", New Object() {PropertyNames, LocaleID, ClientRequestHandle, ItemPath, ItemName, ContinuationPoint, MaxElementsReturned, BrowseFilter, ElementNameFilter, VendorFilter, ReturnAllProperties, ReturnPropertyValues, ReturnErrorText}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndBrowse(ByVal asyncResult As System.IAsyncResult, ByRef ContinuationPoint As String, ByRef Elements() As BrowseElement, ByRef Errors() As OPCError, ByRef MoreElements As Boolean) As ReplyBase
            ' The layout matches Browse: continuation point, then elements, then errors, then the
            ' more-elements flag.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ContinuationPoint = CStr(results(1))
            Elements = CType(results(2), BrowseElement())
            Errors = CType(results(3), OPCError())
            MoreElements = CBool(results(4))
            Return CType(results(0), ReplyBase)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/XMLDA/1.0/GetProperties", RequestNamespace:="http://opcfoundation.org/webservices/XMLDA/1.0/", ResponseNamespace:="http://opcfoundation.org/webservices/XMLDA/1.0/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetProperties(<System.Xml.Serialization.XmlElementAttribute("ItemIDs")> ByVal ItemIDs() As ItemIdentifier, <System.Xml.Serialization.XmlElementAttribute("PropertyNames")> ByVal PropertyNames() As XmlQualifiedName, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal LocaleID As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ClientRequestHandle As String, <System.Xml.Serialization.XmlAttributeAttribute()> ByVal ItemPath As String, <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(False)> ByVal ReturnAllProperties As Boolean, <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(False)> ByVal ReturnPropertyValues As Boolean, <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(False)> ByVal ReturnErrorText As Boolean, <System.Xml.Serialization.XmlElementAttribute("PropertyLists")> ByRef PropertyLists() As PropertyReplyList, <System.Xml.Serialization.XmlElementAttribute("Errors")> ByRef Errors() As OPCError) As ReplyBase
            ' There are eight inputs. ItemIDs and PropertyNames go out as repeated elements, and
            ' the rest as request attributes, with each of the three Boolean attributes omitted
            ' when False.
            Dim results() As Object = Me.Invoke("GetProperties", New Object() {ItemIDs, PropertyNames, LocaleID, ClientRequestHandle, ItemPath, ReturnAllProperties, ReturnPropertyValues, ReturnErrorText})
            ' Property lists come back in slot 1 and errors follow in slot 2.
            PropertyLists = CType(results(1), PropertyReplyList())
            Errors = CType(results(2), OPCError())
            Return CType(results(0), ReplyBase)
        End Function

        '''<remarks/>
        Public Function BeginGetProperties(ByVal ItemIDs() As ItemIdentifier, ByVal PropertyNames() As XmlQualifiedName, ByVal LocaleID As String, ByVal ClientRequestHandle As String, ByVal ItemPath As String, ByVal ReturnAllProperties As Boolean, ByVal ReturnPropertyValues As Boolean, ByVal ReturnErrorText As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The argument order mirrors GetProperties and must change together with it.
            Return Me.BeginInvoke("GetProperties", New Object() {ItemIDs, PropertyNames, LocaleID, ClientRequestHandle, ItemPath, ReturnAllProperties, ReturnPropertyValues, ReturnErrorText}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndGetProperties(ByVal asyncResult As System.IAsyncResult, ByRef PropertyLists() As PropertyReplyList, ByRef Errors() As OPCError) As ReplyBase
            ' Slots are unpacked as in GetProperties.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            PropertyLists = CType(results(1), PropertyReplyList())
            Errors = CType(results(2), OPCError())
            Return CType(results(0), ReplyBase)
        End Function
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://opcfoundation.org/webservices/XMLDA/1.0/")> _
    Public Class OPCQuality

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(qualityBits.good)> _
        Public QualityField As qualityBits

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(limitBits.none)> _
        Public LimitField As limitBits

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(), System.ComponentModel.DefaultValueAttribute(GetType(System.Byte), "0")> _
        Public VendorField As Byte

        '''<remarks/>
        Public Sub New()
            ' The constructor fills the fields with the same values their DefaultValue attributes
            ' name. A new instance therefore serializes with none of the three attributes, and on
            ' reading, any attribute the XML omits keeps this value instead of the field's zero
            ' value.
            MyBase.New()
            ' For example, setting QualityField to anything but good while leaving the other two
            ' fields unchanged writes only a QualityField attribute.
            QualityField = qualityBits.good
            LimitField = limitBits.none
            ' The DefaultValue on this field is the string 0 converted to Byte, so it matches this
            ' value and a zero vendor field is omitted.
            VendorField = CType(0, Byte)
        End Sub
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://opcfoundation.org/webservices/XMLDA/1.0/")> _
    Public Class SubscribeRequestItem

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public ItemPath As String

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public ReqType As XmlQualifiedName

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public ItemName As String

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public ClientItemHandle As String

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Deadband As Single

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public DeadbandSpecified As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public RequestedSamplingRate As Integer

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public RequestedSamplingRateSpecified As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public EnableBuffering As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public EnableBufferingSpecified As Boolean
    End Class

End Namespace
