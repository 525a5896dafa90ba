#pragma warning disable 1591

namespace AutoPoll.xmldasrv {
    using System;
    using System.Web.Services;
    using System.Diagnostics;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    
    
    /// <summary>
    /// Proxy for the XML data-access SOAP service. Every call is document/literal with wrapped
    /// parameters, so each argument becomes an element or attribute of the operation's element in
    /// the SOAP body. Renaming a parameter, or an XmlElement or XmlAttribute name, changes the wire
    /// format.
    /// </summary>
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="Service", Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(sbyte[]))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(short[]))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(int[]))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(long[]))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(ushort[]))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(uint[]))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(ulong[]))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(decimal[]))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(float[]))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(double[]))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(string[]))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(bool[]))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(System.DateTime[]))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(object[]))]
    public class Service : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <summary>
        /// Sets nothing, so the endpoint Url and any timeout or credentials on the base protocol
        /// must be assigned by the caller before the first call.
        /// </summary>
        public Service() {
        }
        
        /// <summary>
        /// The reply carries the ReplyBase first and then the out values. Invoke returns them in
        /// that order: results[0] is the return value, and results[1] onward follow the out
        /// parameters in their declared order.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/XMLDA/1.0/GetStatus", RequestNamespace="http://opcfoundation.org/webservices/XMLDA/1.0/", ResponseNamespace="http://opcfoundation.org/webservices/XMLDA/1.0/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public ReplyBase GetStatus([System.Xml.Serialization.XmlAttributeAttribute()] string LocaleID, [System.Xml.Serialization.XmlAttributeAttribute()] string ClientRequestHandle, out ServerStatus Status) {
            // Status is out only: it carries the reply and is never sent.
            object[] results = this.Invoke("GetStatus", new object[] {
                        LocaleID,
                        ClientRequestHandle});
            // A null reply entry casts to null here, so Status may be null; a reply entry of
            // another type would throw InvalidCastException.
            Status = ((ServerStatus)(results[1]));
            return ((ReplyBase)(results[0]));
        }
        
        /// <summary>
        /// The array must list LocaleID and ClientRequestHandle in the same order as GetStatus
        /// does, because BeginInvoke finds the serialization layout by the name "GetStatus" and
        /// reads the array positionally against that method's parameters.
        /// </summary>
        public System.IAsyncResult BeginGetStatus(string LocaleID, string ClientRequestHandle, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetStatus", new object[] {
                        LocaleID,
                        ClientRequestHandle}, callback, asyncState);
        }
        
        /// <summary>
        /// EndInvoke waits for the reply if it has not arrived yet, and rethrows any SOAP fault or
        /// transport error from the call here rather than in BeginGetStatus.
        /// </summary>
        public ReplyBase EndGetStatus(System.IAsyncResult asyncResult, out ServerStatus Status) {
            object[] results = this.EndInvoke(asyncResult);
            Status = ((ServerStatus)(results[1]));
            return ((ReplyBase)(results[0]));
        }
        
        /// <summary>
        /// Options and ItemList are sent as child elements; the reply's RItemList and the repeated
        /// Errors elements, with no wrapper element around them, come back as out values.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/XMLDA/1.0/Read", RequestNamespace="http://opcfoundation.org/webservices/XMLDA/1.0/", ResponseNamespace="http://opcfoundation.org/webservices/XMLDA/1.0/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public ReplyBase Read(RequestOptions Options, ReadRequestItemList ItemList, out ReplyItemList RItemList, [System.Xml.Serialization.XmlElementAttribute("Errors")] out OPCError[] Errors) {
            // Only the two sent parameters go in the array; the out parameters have no slot in the
            // request.
            object[] results = this.Invoke("Read", new object[] {
                        Options,
                        ItemList});
            RItemList = ((ReplyItemList)(results[1]));
            Errors = ((OPCError[])(results[2]));
            return ((ReplyBase)(results[0]));
        }
        
        /// <summary>
        /// Both arguments keep the order Read declares them in, since the request layout is taken
        /// from Read by name.
        /// </summary>
        public System.IAsyncResult BeginRead(RequestOptions Options, ReadRequestItemList ItemList, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("Read", new object[] {
                        Options,
                        ItemList}, callback, asyncState);
        }
        
        /// <summary>
        /// The results layout matches Read: results[1] is the item list and results[2] the errors.
        /// </summary>
        public ReplyBase EndRead(System.IAsyncResult asyncResult, out ReplyItemList RItemList, out OPCError[] Errors) {
            object[] results = this.EndInvoke(asyncResult);
            RItemList = ((ReplyItemList)(results[1]));
            Errors = ((OPCError[])(results[2]));
            return ((ReplyBase)(results[0]));
        }
        
        /// <summary>
        /// ReturnValuesOnReply has no DefaultValue, so it is written as an attribute on every
        /// request, true or false.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/XMLDA/1.0/Write", RequestNamespace="http://opcfoundation.org/webservices/XMLDA/1.0/", ResponseNamespace="http://opcfoundation.org/webservices/XMLDA/1.0/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public ReplyBase Write(RequestOptions Options, WriteRequestItemList ItemList, [System.Xml.Serialization.XmlAttributeAttribute()] bool ReturnValuesOnReply, out ReplyItemList RItemList, [System.Xml.Serialization.XmlElementAttribute("Errors")] out OPCError[] Errors) {
            // The bool is boxed into the array and placed third, after the two elements, in the
            // order Write declares.
            object[] results = this.Invoke("Write", new object[] {
                        Options,
                        ItemList,
                        ReturnValuesOnReply});
            RItemList = ((ReplyItemList)(results[1]));
            Errors = ((OPCError[])(results[2]));
            return ((ReplyBase)(results[0]));
        }
        
        /// <summary>
        /// The object array repeats Write's order, because BeginInvoke builds the request from
        /// Write's parameter layout.
        /// </summary>
        public System.IAsyncResult BeginWrite(RequestOptions Options, WriteRequestItemList ItemList, bool ReturnValuesOnReply, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("Write", new object[] {
                        Options,
                        ItemList,
                        ReturnValuesOnReply}, callback, asyncState);
        }
        
        /// <summary>
        /// Each out value is taken by position from the same reply layout the blocking Write uses.
        /// </summary>
        public ReplyBase EndWrite(System.IAsyncResult asyncResult, out ReplyItemList RItemList, out OPCError[] Errors) {
            object[] results = this.EndInvoke(asyncResult);
            RItemList = ((ReplyItemList)(results[1]));
            Errors = ((OPCError[])(results[2]));
            return ((ReplyBase)(results[0]));
        }
        
        /// <summary>
        /// Because SubscriptionPingRate carries DefaultValue 0, the serializer omits that attribute
        /// when the rate is 0 and writes it for any other value.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/XMLDA/1.0/Subscribe", RequestNamespace="http://opcfoundation.org/webservices/XMLDA/1.0/", ResponseNamespace="http://opcfoundation.org/webservices/XMLDA/1.0/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public ReplyBase Subscribe(RequestOptions Options, SubscribeRequestItemList ItemList, [System.Xml.Serialization.XmlAttributeAttribute()] bool ReturnValuesOnReply, [System.Xml.Serialization.XmlAttributeAttribute()] [System.ComponentModel.DefaultValueAttribute(typeof(int), "0")] int SubscriptionPingRate, out SubscribeReplyItemList RItemList, [System.Xml.Serialization.XmlElementAttribute("Errors")] out OPCError[] Errors, [System.Xml.Serialization.XmlAttributeAttribute()] out string ServerSubHandle) {
            // Four values are sent; RItemList, Errors and ServerSubHandle are reply-only and have
            // no place in this array.
            object[] results = this.Invoke("Subscribe", new object[] {
                        Options,
                        ItemList,
                        ReturnValuesOnReply,
                        SubscriptionPingRate});
            RItemList = ((SubscribeReplyItemList)(results[1]));
            Errors = ((OPCError[])(results[2]));
            // ServerSubHandle is an attribute of the response element, yet it still lands at
            // results[3], after the two elements, because its position follows the declared order
            // of the out parameters.
            ServerSubHandle = ((string)(results[3]));
            return ((ReplyBase)(results[0]));
        }
        
        /// <summary>
        /// The argument order must match Subscribe's non-out parameters, or values would be
        /// serialized under the wrong names.
        /// </summary>
        public System.IAsyncResult BeginSubscribe(RequestOptions Options, SubscribeRequestItemList ItemList, bool ReturnValuesOnReply, int SubscriptionPingRate, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("Subscribe", new object[] {
                        Options,
                        ItemList,
                        ReturnValuesOnReply,
                        SubscriptionPingRate}, callback, asyncState);
        }
        
        /// <summary>
        /// Unpacks the same four-slot reply as Subscribe, with the handle string last.
        /// </summary>
        public ReplyBase EndSubscribe(System.IAsyncResult asyncResult, out SubscribeReplyItemList RItemList, out OPCError[] Errors, out string ServerSubHandle) {
            object[] results = this.EndInvoke(asyncResult);
            RItemList = ((SubscribeReplyItemList)(results[1]));
            Errors = ((OPCError[])(results[2]));
            ServerSubHandle = ((string)(results[3]));
            return ((ReplyBase)(results[0]));
        }
        
        /// <summary>
        /// HoldTimeSpecified is XmlIgnore, so it is never sent as an attribute; it only tells the
        /// serializer whether to write HoldTime. With false, no HoldTime goes out whatever its
        /// value. WaitTime 0 and ReturnAllItems false are omitted through their DefaultValue
        /// attributes.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/XMLDA/1.0/SubscriptionPolledRefresh", RequestNamespace="http://opcfoundation.org/webservices/XMLDA/1.0/", ResponseNamespace="http://opcfoundation.org/webservices/XMLDA/1.0/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public ReplyBase SubscriptionPolledRefresh(RequestOptions Options, [System.Xml.Serialization.XmlElementAttribute("ServerSubHandles")] string[] ServerSubHandles, [System.Xml.Serialization.XmlAttributeAttribute()] System.DateTime HoldTime, [System.Xml.Serialization.XmlIgnoreAttribute()] [System.Xml.Serialization.XmlAttributeAttribute()] bool HoldTimeSpecified, [System.Xml.Serialization.XmlAttributeAttribute()] [System.ComponentModel.DefaultValueAttribute(typeof(int), "0")] int WaitTime, [System.Xml.Serialization.XmlAttributeAttribute()] [System.ComponentModel.DefaultValueAttribute(false)] bool ReturnAllItems, [System.Xml.Serialization.XmlElementAttribute("InvalidServerSubHandles")] out string[] InvalidServerSubHandles, [System.Xml.Serialization.XmlElementAttribute("RItemList")] out SubscribePolledRefreshReplyItemList[] RItemList, [System.Xml.Serialization.XmlElementAttribute("Errors")] out OPCError[] Errors, [System.Xml.Serialization.XmlAttributeAttribute()] [System.ComponentModel.DefaultValueAttribute(false)] out bool DataBufferOverflow) {
            // HoldTimeSpecified still needs its slot, fourth, in the array: Invoke matches entries
            // to parameters by position, including ignored ones, and dropping it would shift
            // WaitTime and ReturnAllItems.
            object[] results = this.Invoke("SubscriptionPolledRefresh", new object[] {
                        Options,
                        ServerSubHandles,
                        HoldTime,
                        HoldTimeSpecified,
                        WaitTime,
                        ReturnAllItems});
            InvalidServerSubHandles = ((string[])(results[1]));
            RItemList = ((SubscribePolledRefreshReplyItemList[])(results[2]));
            Errors = ((OPCError[])(results[3]));
            // When the reply has no DataBufferOverflow attribute, its DefaultValue of false
            // applies, so this unboxes to false.
            DataBufferOverflow = ((bool)(results[4]));
            return ((ReplyBase)(results[0]));
        }
        
        /// <summary>
        /// Keeps the same six-entry order, HoldTimeSpecified included, as
        /// SubscriptionPolledRefresh.
        /// </summary>
        public System.IAsyncResult BeginSubscriptionPolledRefresh(RequestOptions Options, string[] ServerSubHandles, System.DateTime HoldTime, bool HoldTimeSpecified, int WaitTime, bool ReturnAllItems, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("SubscriptionPolledRefresh", new object[] {
                        Options,
                        ServerSubHandles,
                        HoldTime,
                        HoldTimeSpecified,
                        WaitTime,
                        ReturnAllItems}, callback, asyncState);
        }
        
        /// <summary>
        /// The four reply values come back in the same positions as the blocking call: handles,
        /// item lists, errors, then the overflow flag.
        /// </summary>
        public ReplyBase EndSubscriptionPolledRefresh(System.IAsyncResult asyncResult, out string[] InvalidServerSubHandles, out SubscribePolledRefreshReplyItemList[] RItemList, out OPCError[] Errors, out bool DataBufferOverflow) {
            object[] results = this.EndInvoke(asyncResult);
            InvalidServerSubHandles = ((string[])(results[1]));
            RItemList = ((SubscribePolledRefreshReplyItemList[])(results[2]));
            Errors = ((OPCError[])(results[3]));
            DataBufferOverflow = ((bool)(results[4]));
            return ((ReplyBase)(results[0]));
        }
        
        /// <summary>
        /// This method returns void, so there is no ReplyBase slot: the first reply value, the
        /// echoed ClientRequestHandle, sits at results[0].
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/XMLDA/1.0/SubscriptionCancel", RequestNamespace="http://opcfoundation.org/webservices/XMLDA/1.0/", ResponseNamespace="http://opcfoundation.org/webservices/XMLDA/1.0/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public void SubscriptionCancel([System.Xml.Serialization.XmlAttributeAttribute()] string ServerSubHandle, [System.Xml.Serialization.XmlAttributeAttribute()] ref string ClientRequestHandle) {
            // ClientRequestHandle is ref, so its current value is sent as an attribute and then
            // replaced by the reply's value.
            object[] results = this.Invoke("SubscriptionCancel", new object[] {
                        ServerSubHandle,
                        ClientRequestHandle});
            // The caller's variable is overwritten with whatever the reply returned, including
            // null if that entry is null.
            ClientRequestHandle = ((string)(results[0]));
        }
        
        /// <summary>
        /// The handle is passed by value here; only EndSubscriptionCancel can give back the reply's
        /// value through its ref parameter.
        /// </summary>
        public System.IAsyncResult BeginSubscriptionCancel(string ServerSubHandle, string ClientRequestHandle, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("SubscriptionCancel", new object[] {
                        ServerSubHandle,
                        ClientRequestHandle}, callback, asyncState);
        }
        
        /// <summary>
        /// No return value exists, so results[0] is the echoed handle rather than a ReplyBase.
        /// </summary>
        public void EndSubscriptionCancel(System.IAsyncResult asyncResult, ref string ClientRequestHandle) {
            object[] results = this.EndInvoke(asyncResult);
            ClientRequestHandle = ((string)(results[0]));
        }
        
        /// <summary>
        /// ContinuationPoint is ref: its value is sent as an attribute, and the reply's value
        /// replaces it, so the same variable can be passed to the next Browse call.
        /// MaxElementsReturned 0, the browseFilter member with value 0 and every false flag are
        /// left out of the request through their DefaultValue attributes.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/XMLDA/1.0/Browse", RequestNamespace="http://opcfoundation.org/webservices/XMLDA/1.0/", ResponseNamespace="http://opcfoundation.org/webservices/XMLDA/1.0/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public ReplyBase Browse([System.Xml.Serialization.XmlElementAttribute("PropertyNames")] System.Xml.XmlQualifiedName[] PropertyNames, [System.Xml.Serialization.XmlAttributeAttribute()] string LocaleID, [System.Xml.Serialization.XmlAttributeAttribute()] string ClientRequestHandle, [System.Xml.Serialization.XmlAttributeAttribute()] string ItemPath, [System.Xml.Serialization.XmlAttributeAttribute()] string ItemName, [System.Xml.Serialization.XmlAttributeAttribute()] ref string ContinuationPoint, [System.Xml.Serialization.XmlAttributeAttribute()] [System.ComponentModel.DefaultValueAttribute(typeof(int), "0")] int MaxElementsReturned, [System.Xml.Serialization.XmlAttributeAttribute()] [System.ComponentModel.DefaultValueAttribute(typeof(browseFilter), "0")] browseFilter BrowseFilter, [System.Xml.Serialization.XmlAttributeAttribute()] string ElementNameFilter, [System.Xml.Serialization.XmlAttributeAttribute()] string VendorFilter, [System.Xml.Serialization.XmlAttributeAttribute()] [System.ComponentModel.DefaultValueAttribute(false)] bool ReturnAllProperties, [System.Xml.Serialization.XmlAttributeAttribute()] [System.ComponentModel.DefaultValueAttribute(false)] bool ReturnPropertyValues, [System.Xml.Serialization.XmlAttributeAttribute()] [System.ComponentModel.DefaultValueAttribute(false)] bool ReturnErrorText, [System.Xml.Serialization.XmlElementAttribute("Elements")] out BrowseElement[] Elements, [System.Xml.Serialization.XmlElementAttribute("Errors")] out OPCError[] Errors, [System.Xml.Serialization.XmlAttributeAttribute()] [System.ComponentModel.DefaultValueAttribute(false)] out bool MoreElements) {
            // Thirteen entries in the declared order; the ref ContinuationPoint is sixth, while
            // the three out parameters take no slot.
            object[] results = this.Invoke("Browse", new object[] {
                        PropertyNames,
                        LocaleID,
                        ClientRequestHandle,
                        ItemPath,
                        ItemName,
                        ContinuationPoint,
                        MaxElementsReturned,
                        BrowseFilter,
                        ElementNameFilter,
                        VendorFilter,
                        ReturnAllProperties,
                        ReturnPropertyValues,
                        ReturnErrorText});
            // A ref parameter counts as a reply value too, so it comes first in results after the
            // ReplyBase, ahead of Elements, Errors and MoreElements.
            ContinuationPoint = ((string)(results[1]));
            Elements = ((BrowseElement[])(results[2]));
            Errors = ((OPCError[])(results[3]));
            // An absent MoreElements attribute reads as its DefaultValue, false.
            MoreElements = ((bool)(results[4]));
            return ((ReplyBase)(results[0]));
        }
        
        /// <summary>
        /// ContinuationPoint is taken by value here; the updated value is only given back by
        /// EndBrowse.
        /// </summary>
        public System.IAsyncResult BeginBrowse(System.Xml.XmlQualifiedName[] PropertyNames, string LocaleID, string ClientRequestHandle, string ItemPath, string ItemName, string ContinuationPoint, int MaxElementsReturned, browseFilter BrowseFilter, string ElementNameFilter, string VendorFilter, bool ReturnAllProperties, bool ReturnPropertyValues, bool ReturnErrorText, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("Browse", new object[] {
                        PropertyNames,
                        LocaleID,
                        ClientRequestHandle,
                        ItemPath,
                        ItemName,
                        ContinuationPoint,
                        MaxElementsReturned,
                        BrowseFilter,
                        ElementNameFilter,
                        VendorFilter,
                        ReturnAllProperties,
                        ReturnPropertyValues,
                        ReturnErrorText}, callback, asyncState);
        }
        
        /// <summary>
        /// Writes the server's ContinuationPoint into the caller's variable. The remaining slots
        /// follow the layout of the blocking Browse.
        /// </summary>
        public ReplyBase EndBrowse(System.IAsyncResult asyncResult, ref string ContinuationPoint, out BrowseElement[] Elements, out OPCError[] Errors, out bool MoreElements) {
            object[] results = this.EndInvoke(asyncResult);
            ContinuationPoint = ((string)(results[1]));
            Elements = ((BrowseElement[])(results[2]));
            Errors = ((OPCError[])(results[3]));
            MoreElements = ((bool)(results[4]));
            return ((ReplyBase)(results[0]));
        }
        
        /// <summary>
        /// ItemIDs and PropertyNames are each sent as a run of repeated elements, with no wrapper
        /// around them. The three boolean flags are omitted from the request when false.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://opcfoundation.org/webservices/XMLDA/1.0/GetProperties", RequestNamespace="http://opcfoundation.org/webservices/XMLDA/1.0/", ResponseNamespace="http://opcfoundation.org/webservices/XMLDA/1.0/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public ReplyBase GetProperties([System.Xml.Serialization.XmlElementAttribute("ItemIDs")] ItemIdentifier[] ItemIDs, [System.Xml.Serialization.XmlElementAttribute("PropertyNames")] System.Xml.XmlQualifiedName[] PropertyNames, [System.Xml.Serialization.XmlAttributeAttribute()] string LocaleID, [System.Xml.Serialization.XmlAttributeAttribute()] string ClientRequestHandle, [System.Xml.Serialization.XmlAttributeAttribute()] string ItemPath, [System.Xml.Serialization.XmlAttributeAttribute()] [System.ComponentModel.DefaultValueAttribute(false)] bool ReturnAllProperties, [System.Xml.Serialization.XmlAttributeAttribute()] [System.ComponentModel.DefaultValueAttribute(false)] bool ReturnPropertyValues, [System.Xml.Serialization.XmlAttributeAttribute()] [System.ComponentModel.DefaultValueAttribute(false)] bool ReturnErrorText, [System.Xml.Serialization.XmlElementAttribute("PropertyLists")] out PropertyReplyList[] PropertyLists, [System.Xml.Serialization.XmlElementAttribute("Errors")] out OPCError[] Errors) {
            // Eight entries in declared order; PropertyLists and Errors come only from the reply.
            object[] results = this.Invoke("GetProperties", new object[] {
                        ItemIDs,
                        PropertyNames,
                        LocaleID,
                        ClientRequestHandle,
                        ItemPath,
                        ReturnAllProperties,
                        ReturnPropertyValues,
                        ReturnErrorText});
            // Each PropertyReplyList entry comes from one repeated PropertyLists element in the
            // reply.
            PropertyLists = ((PropertyReplyList[])(results[1]));
            Errors = ((OPCError[])(results[2]));
            return ((ReplyBase)(results[0]));
        }
        
        /// <summary>
        /// Same eight-entry order as GetProperties, so the serializer names each value correctly.
        /// </summary>
        public System.IAsyncResult BeginGetProperties(ItemIdentifier[] ItemIDs, System.Xml.XmlQualifiedName[] PropertyNames, string LocaleID, string ClientRequestHandle, string ItemPath, bool ReturnAllProperties, bool ReturnPropertyValues, bool ReturnErrorText, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetProperties", new object[] {
                        ItemIDs,
                        PropertyNames,
                        LocaleID,
                        ClientRequestHandle,
                        ItemPath,
                        ReturnAllProperties,
                        ReturnPropertyValues,
                        ReturnErrorText}, callback, asyncState);
        }
        
        /// <summary>
        /// Reads the two reply arrays from the same positions as GetProperties.
        /// </summary>
        public ReplyBase EndGetProperties(System.IAsyncResult asyncResult, out PropertyReplyList[] PropertyLists, out OPCError[] Errors) {
            object[] results = this.EndInvoke(asyncResult);
            PropertyLists = ((PropertyReplyList[])(results[1]));
            Errors = ((OPCError[])(results[2]));
            return ((ReplyBase)(results[0]));
        }
    }
    
    /// <summary>
    /// The three fields are written as attributes, not child elements, of whichever element holds
    /// an OPCQuality.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class OPCQuality {
        
        /// <summary>
        /// Equal to its DefaultValue, good, so the attribute is omitted when writing, and an
        /// element without it reads back as good because the constructor sets that value first.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        [System.ComponentModel.DefaultValueAttribute(qualityBits.good)]
        public qualityBits QualityField;
        
        /// <summary>
        /// The attribute is left out whenever the value is none, the DefaultValue.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        [System.ComponentModel.DefaultValueAttribute(limitBits.none)]
        public limitBits LimitField;
        
        /// <summary>
        /// Holds 0 to 255. At 0 it is left out of the XML, and 0 is what the constructor supplies
        /// when the attribute is absent.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        [System.ComponentModel.DefaultValueAttribute(typeof(byte), "0")]
        public byte VendorField;
        
        /// <summary>
        /// Sets each field to the same value its DefaultValue names. So an attribute the serializer
        /// skipped on writing comes back with the same value on reading.
        /// </summary>
        public OPCQuality() {
            this.QualityField = qualityBits.good;
            this.LimitField = limitBits.none;
            this.VendorField = ((byte)(0));
        }
    }
    
    /// <summary>
    /// Each public field is an attribute of the item element. A null string or a null ReqType is
    /// not written at all. Deadband, RequestedSamplingRate and EnableBuffering are written only
    /// when their matching Specified flag is true. On a new item all three flags are false, so none
    /// of the three values is sent.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://opcfoundation.org/webservices/XMLDA/1.0/")]
    public class SubscribeRequestItem {
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemPath;
        
        /// <summary>
        /// As an attribute, the qualified name is written as a prefixed name, and its namespace has
        /// to be declared on the element for the server to resolve it.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public System.Xml.XmlQualifiedName ReqType;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ItemName;
        
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ClientItemHandle;
        
        /// <summary>
        /// Setting Deadband alone does nothing on the wire. With Deadband = 5 and DeadbandSpecified
        /// false, no Deadband attribute is sent; DeadbandSpecified must be set to true as well.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public float Deadband;
        
        /// <summary>
        /// XmlIgnore keeps this flag out of the XML; the serializer reads it to decide whether to
        /// write Deadband.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool DeadbandSpecified;
        
        /// <summary>
        /// Sent only when RequestedSamplingRateSpecified is true, so a rate of 0 can be sent on
        /// purpose, separate from not asking for a rate.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int RequestedSamplingRate;
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool RequestedSamplingRateSpecified;
        
        /// <summary>
        /// Left out unless EnableBufferingSpecified is true, so false can be sent on purpose,
        /// separate from leaving it unset.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool EnableBuffering;
        
        /// <summary>
        /// On reading, the serializer sets this to true when an EnableBuffering attribute was
        /// present.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool EnableBufferingSpecified;
    }
}

#pragma warning restore 1591
