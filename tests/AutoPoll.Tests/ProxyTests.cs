/*
 * Calls the XML-DA Service proxy directly against a StandIn server shared through StandInFixture,
 * covering Read, Write, Browse, GetProperties and the subscription calls. Each test builds its
 * request lists by hand and checks the typed values, the per-item ResultIDs and the separate
 * errors array, which holds as many entries as the request had failures. The shared options carry
 * a client request handle and a locale that the reply header echoes back. The subscription test is
 * timed with sleeps and must keep its order: subscribe, wait, poll for changes, poll for all
 * items, cancel, then poll the dead handle.
 */
using System;
using System.Linq;
using System.Threading;
using System.Web.Services.Protocols;
using System.Xml;
using AutoPoll.xmldasrv;
using TestSupport;
using Xunit;

namespace AutoPoll.Tests
{
    /// <summary>The proxy's calls that 004 and 005 rest on, against the stand-in server.</summary>
    public class ProxyTests : IClassFixture<StandInFixture>
    {
        /// <summary>
        /// Property names for GetProperties are qualified with this namespace; an unknown name in
        /// the same namespace still gets E_INVALIDPID.
        /// </summary>
        const string Ns = "http://opcfoundation.org/webservices/XMLDA/1.0/";
        readonly Service service;
        /// <summary>
        /// Shared by every call; "h7" and "de-DE" come back in the reply header, as the first test
        /// checks.
        /// </summary>
        readonly RequestOptions options = new RequestOptions { ReturnItemName = true, ReturnItemTime = true, ClientRequestHandle = "h7", LocaleID = "de-DE" };

        public ProxyTests(StandInFixture fixture)
        {
            service = new Service { Url = fixture.Server.Url };
        }

        /// <summary>
        /// Sends one request item per name, ignores the errors array and returns the reply items in
        /// request order.
        /// </summary>
        ItemValue[] Read(params string[] names)
        {
            ReplyItemList list;
            OPCError[] errors;
            service.Read(options, new ReadRequestItemList { Items = names.Select(n => new ReadRequestItem { ItemName = n }).ToArray() }, out list, out errors);
            return list.Items;
        }

        [Fact]
        public void ReadReturnsTypedValuesInOrderAndNamesUnknownItems()
        {
            ReplyItemList list;
            OPCError[] errors;
            // Each item's ClientItemHandle is its name's length, so "SimulatedData.Ramp", 18
            // characters, comes back with "18".
            ReplyBase reply = service.Read(options, new ReadRequestItemList
            {
                Items = new[] { "SimulatedData.Ramp", "Channel_1.Device_1.Bool_1", "Channel_1.Device_1.Array_1", "No.Such" }
                    .Select(n => new ReadRequestItem { ItemName = n, ClientItemHandle = n.Length.ToString() }).ToArray()
            }, out list, out errors);
            Assert.Equal("h7", reply.ClientRequestHandle);
            Assert.Equal("de-DE", reply.RevisedLocaleID);
            Assert.IsType<double>(list.Items[0].Value);
            Assert.IsType<bool>(list.Items[1].Value);
            Assert.IsType<int[]>(list.Items[2].Value);
            Assert.Equal(qualityBits.good, list.Items[0].Quality.QualityField);
            Assert.True(list.Items[0].TimestampSpecified);
            Assert.Equal("18", list.Items[0].ClientItemHandle);
            // An unknown item gets a null value and a named ResultID, plus its own entry with text
            // in errors.
            Assert.Null(list.Items[3].Value);
            Assert.Equal("E_UNKNOWNITEMNAME", list.Items[3].ResultID.Name);
            Assert.Equal("E_UNKNOWNITEMNAME", errors.Single().ID.Name);
            Assert.NotEmpty(errors[0].Text);
        }

        [Fact]
        public void WriteConvertsStringsToTheItemTypeAndRefusesReadOnlyAndBadValues()
        {
            ReplyItemList list;
            OPCError[] errors;
            string[] names = { "Channel_1.Device_1.Tag_1", "Channel_1.Device_1.Array_1", "SimulatedData.Sine", "Channel_1.Device_1.Bool_1", "No.Such" };
            // Every value goes out as a string tagged VT_STR: "77" becomes int 77, "4,5" becomes
            // int[] {4, 5}, the sine refuses any write as read-only, "maybe" cannot become a bool,
            // and No.Such is unknown.
            string[] values = { "77", "4,5", "1", "maybe", "1" };
            service.Write(options, new WriteRequestItemList
            {
                Items = names.Select((n, i) => new ItemValue { ItemName = n, Value = values[i], ValueTypeQualifier = new XmlQualifiedName("VT_STR") }).ToArray()
            }, true, out list, out errors);
            // Successful items carry no ResultID, so the ?. operator yields null for them.
            Assert.Equal(new object[] { null, null, "E_READONLY", "E_BADTYPE", "E_UNKNOWNITEMNAME" }, list.Items.Select(v => (object)v.ResultID?.Name));
            // The reply carries the converted int, not the string that was sent.
            Assert.Equal(77, list.Items[0].Value);
            Assert.Equal(3, errors.Length);
            // Reading back proves the two successful writes were kept by the server.
            ItemValue[] read = Read(names[0], names[1]);
            Assert.Equal(77, read[0].Value);
            Assert.Equal(new[] { 4, 5 }, read[1].Value);
        }

        [Fact]
        public void BrowseFiltersByKindAndNameAndReportsUnknownBranches()
        {
            BrowseElement[] elements;
            OPCError[] errors;
            bool more;
            string cp = null;
            // At the root with the filter set to all, only the two branches come back, both
            // non-items with children.
            service.Browse(null, "en-US", "", null, "", ref cp, 100, browseFilter.all, "", "", false, false, true, out elements, out errors, out more);
            Assert.Equal(new[] { "SimulatedData", "Channel_1" }, elements.Select(e => e.ItemName));
            Assert.All(elements, e => Assert.True(!e.IsItem && e.HasChildren));

            // The name filter "R*" keeps Ramp and Random and drops Sine; with the two flags after
            // the filters set, each element brings six properties, the value one typed as double.
            service.Browse(null, "en-US", "", null, "SimulatedData", ref cp, 100, browseFilter.item, "R*", "", true, true, true, out elements, out errors, out more);
            Assert.Equal(new[] { "Ramp", "Random" }, elements.Select(e => e.Name));
            Assert.Equal("", elements[0].ItemPath);
            Assert.Equal(6, elements[0].Properties.Length);
            Assert.IsType<double>(elements[0].Properties.Single(p => p.Name.Name == "value").Value);

            // Channel_1 holds only a branch, so an items-only filter returns nothing.
            service.Browse(null, "en-US", "", null, "Channel_1", ref cp, 100, browseFilter.item, "", "", false, false, true, out elements, out errors, out more);
            Assert.Empty(elements);
            // "?ag_1" needs exactly one character before "ag_1", so only Tag_1 matches; one result
            // stays under the limit of 2, so more is false.
            service.Browse(null, "en-US", "", null, "Channel_1.Device_1", ref cp, 2, browseFilter.all, "?ag_1", "", false, false, true, out elements, out errors, out more);
            Assert.Equal("Channel_1.Device_1.Tag_1", elements.Single().ItemName);
            Assert.False(more);
            // A branch that does not exist comes back through errors, not as an empty list.
            service.Browse(null, "en-US", "", null, "Nowhere", ref cp, 100, browseFilter.all, "", "", false, false, true, out elements, out errors, out more);
            Assert.Equal("E_UNKNOWNITEMNAME", errors.Single().ID.Name);
        }

        [Fact]
        public void GetPropertiesGivesNamedOrAllPropertiesAndErrors()
        {
            PropertyReplyList[] lists;
            OPCError[] errors;
            ItemIdentifier[] ids = { new ItemIdentifier { ItemName = "Channel_1.Device_1.Tag_1" }, new ItemIdentifier { ItemName = "No.Such" } };
            // Two items times two properties: the known item gets accessRights' value and
            // E_INVALIDPID for "nonsense", the unknown item a list-level ResultID; two failures,
            // two error entries.
            service.GetProperties(ids, new[] { new XmlQualifiedName("accessRights", Ns), new XmlQualifiedName("nonsense", Ns) }, "en-US", "", null, false, true, true, out lists, out errors);
            Assert.Equal("readWritable", lists[0].Properties[0].Value);
            Assert.Equal("E_INVALIDPID", lists[0].Properties[1].ResultID.Name);
            Assert.Equal("E_UNKNOWNITEMNAME", lists[1].ResultID.Name);
            Assert.Equal(2, errors.Length);

            // With no names given and all properties asked for, the six properties arrive in a
            // fixed order, and without values because the value flag is false.
            service.GetProperties(ids.Take(1).ToArray(), null, "en-US", "", null, true, false, true, out lists, out errors);
            Assert.Equal(new[] { "dataType", "value", "quality", "timestamp", "accessRights", "description" }, lists[0].Properties.Select(p => p.Name.Name));
            Assert.All(lists[0].Properties, p => Assert.Null(p.Value));
        }

        [Fact]
        public void SubscriptionPollsChangesPastTheDeadbandAndCancels()
        {
            SubscribeReplyItemList reply;
            OPCError[] errors;
            string handle;
            // Sampled every 200 ms with buffering; the sine's deadband of 50 holds back its
            // changes, and No.Such fails in the reply.
            service.Subscribe(options, new SubscribeRequestItemList
            {
                RequestedSamplingRate = 200, RequestedSamplingRateSpecified = true, EnableBuffering = true, EnableBufferingSpecified = true,
                Items = new[]
                {
                    new SubscribeRequestItem { ItemName = "SimulatedData.Ramp" },
                    new SubscribeRequestItem { ItemName = "SimulatedData.Sine", Deadband = 50, DeadbandSpecified = true },
                    new SubscribeRequestItem { ItemName = "No.Such" },
                }
            }, true, 0, out reply, out errors, out handle);
            Assert.IsType<double>(reply.Items[0].ItemValue.Value);
            Assert.Equal("E_UNKNOWNITEMNAME", reply.Items[2].ItemValue.ResultID.Name);

            // 1.1 s at 200 ms sampling leaves about five buffered ramp samples, enough for the
            // check of at least four.
            Thread.Sleep(1100);
            string[] invalid;
            SubscribePolledRefreshReplyItemList[] lists;
            bool overflow;
            // Polls a real handle and "nope"; the unknown handle comes back in invalid, and only
            // changed items are returned, so the sine, held back by its deadband, is absent.
            service.SubscriptionPolledRefresh(options, new[] { handle, "nope" }, DateTime.Now.AddSeconds(0.3), true, 1000, false, out invalid, out lists, out errors, out overflow);
            Assert.Equal(new[] { "nope" }, invalid);
            Assert.Equal(handle, lists.Single().SubscriptionHandle);
            Assert.True(lists[0].Items.Length >= 4);
            Assert.All(lists[0].Items, v => Assert.Equal("SimulatedData.Ramp", v.ItemName));

            // Asking for all items returns the sine too, though it has not changed past its
            // deadband.
            service.SubscriptionPolledRefresh(options, new[] { handle }, DateTime.MinValue, false, 0, true, out invalid, out lists, out errors, out overflow);
            Assert.Equal(new[] { "SimulatedData.Ramp", "SimulatedData.Sine" }, lists.Single().Items.Select(v => v.ItemName).Distinct());

            string client = "c9";
            // The client handle goes by ref and comes back unchanged.
            service.SubscriptionCancel(handle, ref client);
            Assert.Equal("c9", client);
            // Cancelling the same handle twice raises a SOAP fault whose code is E_NOSUBSCRIPTION.
            SoapException fault = Assert.ThrowsAny<SoapException>(() => service.SubscriptionCancel(handle, ref client));
            Assert.Equal("E_NOSUBSCRIPTION", fault.Code.Name);
            // After the cancel, polling reports the handle as invalid.
            service.SubscriptionPolledRefresh(options, new[] { handle }, DateTime.MinValue, false, 0, false, out invalid, out lists, out errors, out overflow);
            Assert.Equal(new[] { handle }, invalid);
        }
    }
}
