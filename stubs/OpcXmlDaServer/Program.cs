// STAND-IN: this is not a real OPC XML-DA server. It is a small stand-in, written from the
// clients' side, that answers the SOAP 1.1 calls the five clients make (GetStatus, Read, Write,
// Browse, GetProperties, Subscribe, SubscriptionPolledRefresh, SubscriptionCancel) over a
// simulated address space whose values come from the clock and from writes.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Xml;
using System.Xml.Linq;

namespace OpcXmlDaServer
{
    /// <summary>One item of the simulated address space.</summary>
    class Tag
    {
        public string Id, Type, Description;
        public bool Writable;
        public object Value;
        public DateTime Time = DateTime.Now;
    }

    /// <summary>One item of a subscription, with the changes sampled since the last poll.</summary>
    class SubscribedItem
    {
        public Tag Tag;
        public string ItemName, ItemPath, ClientItemHandle;
        public int SamplingRate;
        public float Deadband;
        public bool Buffering;
        public DateTime NextSample;
        public object Last;
        public DateTime LastTime;
        public readonly List<KeyValuePair<object, DateTime>> Queue = new List<KeyValuePair<object, DateTime>>();
    }

    class Subscription
    {
        public List<SubscribedItem> Items = new List<SubscribedItem>();
        public bool Overflow;
    }

    class Program
    {
        const string XmlDa = "http://opcfoundation.org/webservices/XMLDA/1.0/";
        const string Tempuri = "http://tempuri.org/";
        const string OpcDa = "http://opcfoundation.org/webservices/OPCDA/";
        const string Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        const string Xsi = "http://www.w3.org/2001/XMLSchema-instance";
        const string Xsd = "http://www.w3.org/2001/XMLSchema";
        const int BufferLimit = 100;
        static readonly string[] Locales = { "en-US", "de-DE" };
        static readonly string[] Branches = { "SimulatedData", "Channel_1", "Channel_1.Device_1" };
        static readonly string[] PropertyNames = { "dataType", "value", "quality", "timestamp", "accessRights", "description" };
        static readonly DateTime Start = DateTime.Now;
        static readonly Random Rng = new Random();
        static readonly object Sync = new object();
        static readonly Dictionary<string, Tag> Tags = new Dictionary<string, Tag>();
        static readonly Dictionary<string, Subscription> Subscriptions = new Dictionary<string, Subscription>();
        static int nextHandle;

        static void Main(string[] args)
        {
            string url = args.Length > 0 ? args[0] : "http://localhost:8087/OpcDaGateway.asmx";
            // The address space is fixed at the six tags added here, under the three names in
            // Branches, and nothing adds or removes a tag at run time. The three SimulatedData
            // tags compute their value from the clock in Sample, and the Channel_1 tags hold
            // whatever was last written.
            AddTag("SimulatedData.Ramp", "double", false, null, "Ramp 0 to 100, one a second");
            AddTag("SimulatedData.Random", "double", false, null, "Random value 0 to 100");
            AddTag("SimulatedData.Sine", "double", false, null, "Sine with a period of 60 s");
            AddTag("Channel_1.Device_1.Bool_1", "boolean", true, false, "Boolean tag");
            AddTag("Channel_1.Device_1.Tag_1", "int", true, 0, "Integer tag");
            AddTag("Channel_1.Device_1.Array_1", "ArrayOfInt", true, new[] { 1, 2, 3 }, "Integer array tag");

            Uri uri = new Uri(url);
            HttpListener listener = new HttpListener();
            listener.Prefixes.Add(uri.GetLeftPart(UriPartial.Authority) + "/");
            listener.Start();
            new Thread(Sampler) { IsBackground = true }.Start();
            Console.WriteLine("OPC XML-DA stand-in server listening at " + url);
            while (true)
            {
                HttpListenerContext ctx = listener.GetContext();
                ThreadPool.QueueUserWorkItem(_ => Handle(ctx, uri.AbsolutePath));
            }
        }

        static void AddTag(string id, string type, bool writable, object value, string description)
        {
            Tags[id] = new Tag { Id = id, Type = type, Writable = writable, Value = value, Description = description };
        }

        static void Handle(HttpListenerContext ctx, string path)
        {
            DateTime rcv = DateTime.Now;
            int status = 200;
            XElement body;
            try
            {
                if (ctx.Request.HttpMethod != "POST" || ctx.Request.Url.AbsolutePath != path)
                {
                    ctx.Response.StatusCode = 404;
                    ctx.Response.Close();
                    return;
                }
                XDocument doc = XDocument.Load(ctx.Request.InputStream);
                XElement req = doc.Root.Element(XName.Get("Body", Soap)).Elements().First();
                body = Dispatch(req, rcv);
            }
            catch (SoapFault f)
            {
                status = 500;
                body = Fault("q:" + f.Code, f.Message);
            }
            catch (Exception ex)
            {
                status = 500;
                body = Fault("soap:Client", "The request could not be processed: " + ex.Message);
            }
            XNamespace qns = body.Name.Namespace == Tempuri ? OpcDa : (body.Name.Namespace == Soap ? XmlDa : body.Name.NamespaceName);
            XElement env = new XElement(XName.Get("Envelope", Soap),
                new XAttribute(XNamespace.Xmlns + "soap", Soap),
                new XAttribute(XNamespace.Xmlns + "xsi", Xsi),
                new XAttribute(XNamespace.Xmlns + "xsd", Xsd),
                new XAttribute(XNamespace.Xmlns + "q", qns),
                new XElement(XName.Get("Body", Soap), body));
            byte[] bytes = new UTF8Encoding(false).GetBytes("<?xml version=\"1.0\" encoding=\"utf-8\"?>" + env.ToString(SaveOptions.DisableFormatting));
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = "text/xml; charset=utf-8";
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        class SoapFault : Exception
        {
            public string Code;
            public SoapFault(string code, string text) : base(text) { Code = code; }
        }

        static XElement Fault(string code, string text)
        {
            return new XElement(XName.Get("Fault", Soap),
                new XElement("faultcode", code), new XElement("faultstring", text), new XElement("detail"));
        }

        /// <summary>The request's namespace, and the namespace of the types' members under it.</summary>
        class Call
        {
            public XElement Req;
            public XNamespace Op, T;
            public DateTime Rcv;
            public bool ErrorText = true, ItemTime, ItemName;
            public string Locale, Handle;
            public readonly List<string> ErrorIds = new List<string>();

            public string Param(string name)
            {
                XAttribute a = Req.Attribute(name);
                if (a != null) return a.Value;
                XElement e = Req.Element(Op + name);
                return e == null ? null : e.Value;
            }

            public bool Flag(string name)
            {
                string v = Param(name);
                return v != null && XmlConvert.ToBoolean(v);
            }
        }

        static XElement Dispatch(XElement req, DateTime rcv)
        {
            Call c = new Call { Req = req, Op = req.Name.Namespace, Rcv = rcv };
            c.T = c.Op == Tempuri ? OpcDa : c.Op;
            XElement options = req.Element(c.Op + "Options");
            if (options != null)
            {
                c.ErrorText = Bool(options, "ReturnErrorText", true);
                c.ItemTime = Bool(options, "ReturnItemTime", false);
                c.ItemName = Bool(options, "ReturnItemName", false);
                c.Locale = (string)options.Attribute("LocaleID");
                c.Handle = (string)options.Attribute("ClientRequestHandle");
            }
            else
            {
                c.ErrorText = c.Param("ReturnErrorText") == null || c.Flag("ReturnErrorText");
                c.Locale = c.Param("LocaleID");
                c.Handle = c.Param("ClientRequestHandle");
            }
            List<object> outs = new List<object>();
            string op = req.Name.LocalName;
            lock (Sync)
            {
                switch (op)
                {
                    case "GetStatus": outs.Add(GetStatus(c)); break;
                    case "Read": outs.AddRange(Read(c)); break;
                    case "Write": outs.AddRange(Write(c)); break;
                    case "Browse": outs.AddRange(Browse(c)); break;
                    case "GetProperties": outs.AddRange(GetProperties(c)); break;
                    case "Subscribe": outs.AddRange(Subscribe(c)); break;
                    case "SubscriptionPolledRefresh": outs.AddRange(PolledRefresh(c)); break;
                    case "SubscriptionCancel": return Cancel(c);
                    default: throw new SoapFault("E_FAIL", "Unknown operation " + op);
                }
            }
            foreach (string id in c.ErrorIds.Distinct())
                outs.Add(new XElement(c.Op + "Errors", new XAttribute("ID", "q:" + id),
                    c.ErrorText ? new XElement(c.T + "Text", ErrorText(id)) : null));
            // ServerState is always running. RevisedLocaleID falls back to en-US for any locale
            // other than the two in Locales. Error texts from ErrorText stay in English whatever
            // locale is revised to.
            outs.Insert(0, new XElement(c.Op + (op + "Result"),
                new XAttribute("RcvTime", Time(c.Rcv)),
                new XAttribute("ReplyTime", Time(DateTime.Now)),
                c.Handle == null ? null : new XAttribute("ClientRequestHandle", c.Handle),
                new XAttribute("RevisedLocaleID", Locales.FirstOrDefault(l => string.Equals(l, c.Locale, StringComparison.OrdinalIgnoreCase)) ?? "en-US"),
                new XAttribute("ServerState", "running")));
            return new XElement(c.Op + (op + "Response"), outs);
        }

        static bool Bool(XElement e, string name, bool dflt)
        {
            XAttribute a = e.Attribute(name);
            return a == null ? dflt : XmlConvert.ToBoolean(a.Value);
        }

        static string Time(DateTime t)
        {
            return XmlConvert.ToString(t, XmlDateTimeSerializationMode.RoundtripKind);
        }

        static string ErrorText(string id)
        {
            switch (id)
            {
                case "E_UNKNOWNITEMNAME": return "The item name is not known in the server's address space.";
                case "E_READONLY": return "The item is read-only and cannot be written.";
                case "E_BADTYPE": return "The value cannot be converted to the item's data type.";
                case "E_INVALIDPID": return "The property is not valid for the item.";
                default: return "The subscription handle is not known.";
            }
        }

        static XElement GetStatus(Call c)
        {
            // StartTime is the moment this process started, and ProductVersion is a fixed string
            // rather than a version read from anywhere.
            return new XElement(c.Op + "Status",
                new XAttribute("StartTime", Time(Start)),
                new XAttribute("ProductVersion", "1.0.0"),
                new XElement(c.T + "StatusInfo", "Running: stand-in with a simulated address space"),
                new XElement(c.T + "VendorInfo", "OPC XML-DA stand-in server (not a real server)"),
                Locales.Select(l => new XElement(c.T + "SupportedLocaleIDs", l)),
                new XElement(c.T + "SupportedInterfaceVersions", "XML_DA_Version_1_0"));
        }

        /// <summary>The value of a tag now: simulated ones from the clock, the others as written.</summary>
        static object Sample(Tag tag)
        {
            double t = (DateTime.Now - Start).TotalSeconds;
            switch (tag.Id)
            {
                case "SimulatedData.Ramp": return Math.Round(t % 100, 2);
                case "SimulatedData.Random": return Math.Round(Rng.NextDouble() * 100, 2);
                case "SimulatedData.Sine": return Math.Round(Math.Sin(2 * Math.PI * t / 60), 4);
                default: return tag.Value;
            }
        }

        static DateTime SampleTime(Tag tag)
        {
            return tag.Writable ? tag.Time : DateTime.Now;
        }

        static string XsdType(object v)
        {
            if (v is double) return "xsd:double";
            if (v is bool) return "xsd:boolean";
            if (v is int) return "xsd:int";
            if (v is int[]) return "q:ArrayOfInt";
            if (v is XmlQualifiedName) return "xsd:QName";
            if (v is DateTime) return "xsd:dateTime";
            return "xsd:string";
        }

        static XElement ValueElement(XNamespace t, object v)
        {
            XElement e = new XElement(t + "Value", new XAttribute(XName.Get("type", Xsi), XsdType(v)));
            if (v is int[])
                e.Add(((int[])v).Select(i => new XElement(t + "int", i)));
            else if (v is XmlQualifiedName)
                e.Add(new XAttribute(XNamespace.Xmlns + "v", ((XmlQualifiedName)v).Namespace), "v:" + ((XmlQualifiedName)v).Name);
            else if (v is DateTime)
                e.Add(Time((DateTime)v));
            else if (v is bool)
                e.Add(XmlConvert.ToString((bool)v));
            else if (v is double)
                e.Add(XmlConvert.ToString((double)v));
            else
                e.Add(v.ToString());
            return e;
        }

        /// <summary>
        /// One item value. The XML-DA form has ResultID and a Quality element; the tempuri form of
        /// the Visual Basic client has ErrorID and a Quality attribute.
        /// </summary>
        static XElement ItemValue(Call c, XName name, string itemName, string itemPath, string clientHandle, object value, DateTime time, string error)
        {
            bool legacy = c.Op == Tempuri;
            XElement e = new XElement(name);
            if (c.ItemName) e.Add(new XAttribute("ItemName", itemName ?? ""));
            if (!string.IsNullOrEmpty(itemPath)) e.Add(new XAttribute("ItemPath", itemPath));
            if (clientHandle != null) e.Add(new XAttribute("ClientItemHandle", clientHandle));
            if (error != null)
            {
                c.ErrorIds.Add(error);
                e.Add(new XAttribute(legacy ? "ErrorID" : "ResultID", "q:" + error));
                return e;
            }
            if (value == null) return e;
            if (c.ItemTime) e.Add(new XAttribute("Timestamp", Time(time)));
            e.Add(ValueElement(c.T, value));
            // Every value is reported with quality good, in both reply forms, whereas an OPC
            // XML-DA server reports the item's actual quality, which can also be bad or uncertain.
            if (legacy) e.Add(new XAttribute("Quality", "good"));
            else e.Add(new XElement(c.T + "Quality", new XAttribute("QualityField", "good")));
            return e;
        }

        static Tag Find(XElement item)
        {
            Tag tag;
            Tags.TryGetValue((string)item.Attribute("ItemName") ?? "", out tag);
            return tag;
        }

        static IEnumerable<XElement> Read(Call c)
        {
            string listName = c.Op == Tempuri ? "ItemValues" : "RItemList";
            foreach (XElement list in c.Req.Elements(c.Op + "ItemList"))
                yield return new XElement(c.Op + listName, list.Elements(c.T + "Items").Select(item =>
                {
                    Tag tag = Find(item);
                    return ItemValue(c, c.T + "Items", (string)item.Attribute("ItemName"), (string)item.Attribute("ItemPath"),
                        (string)item.Attribute("ClientItemHandle"), tag == null ? null : Sample(tag),
                        tag == null ? DateTime.Now : SampleTime(tag), tag == null ? "E_UNKNOWNITEMNAME" : null);
                }).ToList());
        }

        /// <summary>Converts a sent value to the tag's type; null when it does not convert.</summary>
        static object Convert(XElement value, string type)
        {
            try
            {
                List<string> parts = value.HasElements
                    ? value.Elements().Select(e => e.Value).ToList()
                    : value.Value.Split(new[] { ',', ';', ' ' }, StringSplitOptions.RemoveEmptyEntries).ToList();
                string text = value.Value.Trim();
                switch (type)
                {
                    case "double": return double.Parse(text, CultureInfo.InvariantCulture);
                    case "int": return int.Parse(text, CultureInfo.InvariantCulture);
                    case "boolean":
                        if (text == "1" || text == "0") return text == "1";
                        return bool.Parse(text);
                    default: return parts.Select(p => int.Parse(p, CultureInfo.InvariantCulture)).ToArray();
                }
            }
            catch (FormatException) { return null; }
            catch (OverflowException) { return null; }
        }

        static IEnumerable<XElement> Write(Call c)
        {
            bool valuesOnReply = c.Flag("ReturnValuesOnReply");
            XElement list = c.Req.Element(c.Op + "ItemList");
            List<XElement> items = new List<XElement>();
            foreach (XElement item in list == null ? Enumerable.Empty<XElement>() : list.Elements(c.T + "Items"))
            {
                Tag tag = Find(item);
                string error = null;
                XElement value = item.Element(c.T + "Value");
                object converted = null;
                if (tag == null) error = "E_UNKNOWNITEMNAME";
                else if (!tag.Writable) error = "E_READONLY";
                else if (value == null || (converted = Convert(value, tag.Type)) == null) error = "E_BADTYPE";
                else
                {
                    tag.Value = converted;
                    tag.Time = DateTime.Now;
                }
                items.Add(ItemValue(c, c.T + "Items", (string)item.Attribute("ItemName"), (string)item.Attribute("ItemPath"),
                    (string)item.Attribute("ClientItemHandle"), valuesOnReply ? converted : null, DateTime.Now, error));
            }
            yield return new XElement(c.Op + "RItemList", items);
        }

        static IEnumerable<string> Children(string branch)
        {
            string prefix = branch == "" ? "" : branch + ".";
            return Branches.Concat(Tags.Keys)
                .Where(id => id.StartsWith(prefix) && id.Length > prefix.Length && id.IndexOf('.', prefix.Length) < 0);
        }

        static XElement Property(Call c, XName name, Tag tag, string pid, bool withValue)
        {
            XElement p = new XElement(name, new XAttribute("Name", "q:" + pid));
            if (!PropertyNames.Contains(pid))
            {
                c.ErrorIds.Add("E_INVALIDPID");
                p.Add(new XAttribute("ResultID", "q:E_INVALIDPID"));
                return p;
            }
            string[] descriptions = { "Item Canonical DataType", "Item Value", "Item Quality", "Item Timestamp", "Item Access Rights", "Item Description" };
            p.Add(new XAttribute("Description", descriptions[Array.IndexOf(PropertyNames, pid)]));
            if (!withValue) return p;
            object v;
            switch (pid)
            {
                case "dataType": v = new XmlQualifiedName(tag.Type, tag.Type == "ArrayOfInt" ? XmlDa : Xsd); break;
                case "value": v = Sample(tag); break;
                // The quality property is likewise always good, and accessRights only
                // distinguishes readable from readWritable using the tag's Writable flag.
                case "quality": v = "good"; break;
                case "timestamp": v = SampleTime(tag); break;
                case "accessRights": v = tag.Writable ? "readWritable" : "readable"; break;
                default: v = tag.Description; break;
            }
            p.Add(ValueElement(c.T, v));
            return p;
        }

        static IEnumerable<XElement> Properties(Call c, XName name, Tag tag, IEnumerable<string> wanted, bool withValues)
        {
            return wanted.Select(pid => Property(c, name, tag, pid, withValues)).ToList();
        }

        /// <summary>The property names a request asks for: all of them, or those it names.</summary>
        static List<string> Wanted(Call c)
        {
            if (c.Flag("ReturnAllProperties")) return PropertyNames.ToList();
            return c.Req.Elements(c.Op + "PropertyNames").Select(e => e.Value.Substring(e.Value.IndexOf(':') + 1)).ToList();
        }

        static IEnumerable<object> Browse(Call c)
        {
            string branch = c.Param("ItemName") ?? "";
            string filter = c.Param("BrowseFilter") ?? "all";
            string nameFilter = c.Param("ElementNameFilter");
            int max = int.Parse(c.Param("MaxElementsReturned") ?? "0");
            int start = int.Parse(c.Param("ContinuationPoint") ?? "0");
            List<string> wanted = Wanted(c);
            bool values = c.Flag("ReturnPropertyValues");
            List<object> result = new List<object>();
            if (branch != "" && !Branches.Contains(branch) && !Tags.ContainsKey(branch))
            {
                c.ErrorIds.Add("E_UNKNOWNITEMNAME");
                return result;
            }
            Regex pattern = string.IsNullOrEmpty(nameFilter) ? null
                : new Regex("^" + Regex.Escape(nameFilter).Replace("\\*", ".*").Replace("\\?", ".") + "$");
            List<string> ids = Children(branch).Where(id =>
            {
                bool isItem = Tags.ContainsKey(id);
                string name = id.Substring(id.LastIndexOf('.') + 1);
                return (filter == "all" || (filter == "item") == isItem) && (pattern == null || pattern.IsMatch(name));
            }).ToList();
            int count = max > 0 ? Math.Min(max, ids.Count - start) : ids.Count - start;
            foreach (string id in ids.Skip(start).Take(count))
            {
                Tag tag;
                Tags.TryGetValue(id, out tag);
                result.Add(new XElement(c.Op + "Elements",
                    new XAttribute("Name", id.Substring(id.LastIndexOf('.') + 1)),
                    new XAttribute("ItemPath", ""),
                    new XAttribute("ItemName", id),
                    new XAttribute("IsItem", XmlConvert.ToString(tag != null)),
                    new XAttribute("HasChildren", XmlConvert.ToString(tag == null)),
                    tag == null ? null : Properties(c, c.T + "Properties", tag, wanted, values)));
            }
            if (start + count < ids.Count)
            {
                result.Add(new XAttribute("ContinuationPoint", start + count));
                result.Add(new XAttribute("MoreElements", "true"));
            }
            return result;
        }

        static IEnumerable<XElement> GetProperties(Call c)
        {
            List<string> wanted = Wanted(c);
            bool values = c.Flag("ReturnPropertyValues");
            foreach (XElement id in c.Req.Elements(c.Op + "ItemIDs").ToList())
            {
                Tag tag = Find(id);
                XElement list = new XElement(c.Op + "PropertyLists", new XAttribute("ItemName", (string)id.Attribute("ItemName") ?? ""));
                if (tag == null)
                {
                    c.ErrorIds.Add("E_UNKNOWNITEMNAME");
                    list.Add(new XAttribute("ResultID", "q:E_UNKNOWNITEMNAME"));
                }
                else
                    list.Add(Properties(c, c.T + "Properties", tag, wanted, values));
                yield return list;
            }
        }

        static string Attr(XElement item, XElement list, string name)
        {
            return (string)item.Attribute(name) ?? (string)list.Attribute(name);
        }

        static IEnumerable<object> Subscribe(Call c)
        {
            bool valuesOnReply = c.Flag("ReturnValuesOnReply");
            XElement list = c.Req.Element(c.Op + "ItemList") ?? new XElement("none");
            string handle = (++nextHandle).ToString();
            Subscription sub = new Subscription();
            List<XElement> replies = new List<XElement>();
            foreach (XElement item in list.Elements(c.T + "Items"))
            {
                Tag tag = Find(item);
                string rate = Attr(item, list, "RequestedSamplingRate");
                string deadband = Attr(item, list, "Deadband");
                string buffering = Attr(item, list, "EnableBuffering");
                SubscribedItem si = new SubscribedItem
                {
                    Tag = tag,
                    ItemName = (string)item.Attribute("ItemName"),
                    ItemPath = (string)item.Attribute("ItemPath"),
                    ClientItemHandle = (string)item.Attribute("ClientItemHandle"),
                    SamplingRate = rate == null ? 1000 : Math.Max(100, int.Parse(rate)),
                    Deadband = deadband == null ? 0 : XmlConvert.ToSingle(deadband),
                    Buffering = buffering != null && XmlConvert.ToBoolean(buffering),
                };
                if (tag != null)
                {
                    si.Last = Sample(tag);
                    si.LastTime = SampleTime(tag);
                    si.NextSample = DateTime.Now.AddMilliseconds(si.SamplingRate);
                    if (!valuesOnReply) si.Queue.Add(new KeyValuePair<object, DateTime>(si.Last, si.LastTime));
                    sub.Items.Add(si);
                }
                replies.Add(new XElement(c.T + "Items", ItemValue(c, c.T + "ItemValue", si.ItemName, si.ItemPath, si.ClientItemHandle,
                    valuesOnReply ? si.Last : null, si.LastTime, tag == null ? "E_UNKNOWNITEMNAME" : null)));
            }
            // A subscription stays in Subscriptions until SubscriptionCancel removes it. Nothing
            // here reads a ping rate or drops a subscription that is not polled, whereas an OPC
            // XML-DA server may cancel a subscription that the client stops polling.
            Subscriptions[handle] = sub;
            string listRate = (string)list.Attribute("RequestedSamplingRate");
            yield return new XElement(c.Op + "RItemList",
                listRate == null ? null : new XAttribute("RevisedSamplingRate", Math.Max(100, int.Parse(listRate))), replies);
            yield return new XAttribute("ServerSubHandle", handle);
        }

        /// <summary>True when a new sample counts as a change: another value, past the deadband.</summary>
        static bool Changed(SubscribedItem si, object v)
        {
            if (v is int[] && si.Last is int[]) return !((int[])v).SequenceEqual((int[])si.Last);
            if (Equals(v, si.Last)) return false;
            // The deadband is applied as an absolute difference between two numeric samples. For
            // example, with Deadband 5, a change from 10 to 14 is not a change but 10 to 16 is. In
            // OPC XML-DA the deadband is a percentage of an analog item's engineering-unit range.
            if (si.Deadband > 0 && (v is double || v is int) && (si.Last is double || si.Last is int))
                return Math.Abs(System.Convert.ToDouble(v) - System.Convert.ToDouble(si.Last)) > si.Deadband;
            return true;
        }

        /// <summary>Samples every subscribed item at its rate and keeps the changes for the next poll.</summary>
        static void Sampler()
        {
            while (true)
            {
                Thread.Sleep(50);
                lock (Sync)
                {
                    bool any = false;
                    foreach (Subscription sub in Subscriptions.Values)
                        foreach (SubscribedItem si in sub.Items)
                        {
                            if (DateTime.Now < si.NextSample) continue;
                            si.NextSample = DateTime.Now.AddMilliseconds(si.SamplingRate);
                            object v = Sample(si.Tag);
                            if (!Changed(si, v)) continue;
                            si.Last = v;
                            si.LastTime = SampleTime(si.Tag);
                            if (!si.Buffering) si.Queue.Clear();
                            si.Queue.Add(new KeyValuePair<object, DateTime>(v, si.LastTime));
                            // Each item buffers at most BufferLimit samples. When a new sample
                            // would exceed that, the oldest is dropped and the subscription is
                            // flagged, which the next poll reports as DataBufferOverflow.
                            if (si.Queue.Count > BufferLimit)
                            {
                                si.Queue.RemoveAt(0);
                                sub.Overflow = true;
                            }
                            any = true;
                        }
                    if (any) Monitor.PulseAll(Sync);
                }
            }
        }

        static IEnumerable<object> PolledRefresh(Call c)
        {
            List<string> handles = c.Req.Elements(c.Op + "ServerSubHandles").Select(e => e.Value).ToList();
            string hold = c.Param("HoldTime");
            if (hold != null)
                WaitUntil(XmlConvert.ToDateTime(hold, XmlDateTimeSerializationMode.Local), () => false);
            bool all = c.Flag("ReturnAllItems");
            DateTime deadline = DateTime.Now.AddMilliseconds(int.Parse(c.Param("WaitTime") ?? "0"));
            Func<bool> pending = () => all || handles.Any(h => Subscriptions.ContainsKey(h)
                && Subscriptions[h].Items.Any(si => si.Queue.Count > 0));
            WaitUntil(deadline, pending);
            bool overflow = false;
            List<object> result = new List<object>();
            foreach (string h in handles.Where(h => !Subscriptions.ContainsKey(h)))
                result.Add(new XElement(c.Op + "InvalidServerSubHandles", h));
            foreach (string h in handles.Where(h => Subscriptions.ContainsKey(h)))
            {
                Subscription sub = Subscriptions[h];
                List<XElement> items = new List<XElement>();
                foreach (SubscribedItem si in sub.Items)
                {
                    if (all && si.Queue.Count == 0) si.Queue.Add(new KeyValuePair<object, DateTime>(si.Last, si.LastTime));
                    items.AddRange(si.Queue.Select(q => ItemValue(c, c.T + "Items", si.ItemName, si.ItemPath, si.ClientItemHandle, q.Key, q.Value, null)));
                    si.Queue.Clear();
                }
                overflow |= sub.Overflow;
                sub.Overflow = false;
                if (items.Count > 0)
                    result.Add(new XElement(c.Op + "RItemList", new XAttribute("SubscriptionHandle", h), items));
            }
            if (overflow) result.Add(new XAttribute("DataBufferOverflow", "true"));
            return result;
        }

        /// <summary>Waits, with the lock released, until the time comes or done holds.</summary>
        static void WaitUntil(DateTime until, Func<bool> done)
        {
            TimeSpan left;
            while (!done() && (left = until - DateTime.Now) > TimeSpan.Zero)
                Monitor.Wait(Sync, left);
        }

        static XElement Cancel(Call c)
        {
            string handle = c.Param("ServerSubHandle") ?? "";
            // An unknown handle gives a SOAP fault with code E_NOSUBSCRIPTION instead of a normal
            // response.
            if (!Subscriptions.Remove(handle))
                throw new SoapFault("E_NOSUBSCRIPTION", "The subscription handle '" + handle + "' is not known.");
            return new XElement(c.Op + "SubscriptionCancelResponse",
                c.Handle == null ? null : new XAttribute("ClientRequestHandle", c.Handle));
        }
    }
}
