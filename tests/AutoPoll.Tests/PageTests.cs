/*
 * Drives the AutoPoll page through a PageHost against a StandIn server, and checks its labels and
 * markup after a first load and after later refreshes. One PageHostFixture is shared by every test
 * in the class, so the page host and the server outlive single tests, while the test constructor
 * starts a new session before each test. Restart swaps in a fresh server on the same URL, so a
 * test can show the page recovering from a subscription handle the server no longer knows. Sleeps
 * between requests give the server time to buffer value changes.
 */
using System;
using System.Threading;
using TestSupport;
using Xunit;

namespace AutoPoll.Tests
{
    public sealed class PageHostFixture : IDisposable
    {
        /// <summary>
        /// A mutable field because Restart replaces it, so callers read fixture.Server afresh each
        /// time instead of keeping the instance.
        /// </summary>
        public StandIn Server = new StandIn();
        public readonly PageHost Page;
        /// <summary>
        /// The page is built once with the server's URL; Restart keeps that URL, so the page never
        /// has to be rebuilt.
        /// </summary>
        public PageHostFixture() { Page = new PageHost("002_AutoPoll/src", Server.Url); }

        /// <summary>Stops the stand-in and starts a new one at the same URL, which knows no subscription.</summary>
        public void Restart()
        {
            Server.Dispose();
            // Server.Url is read from the old, already disposed instance before the field is
            // reassigned, so the new server takes the same address.
            Server = new StandIn(Server.Url);
        }

        public void Dispose() { Page.Dispose(); Server.Dispose(); }
    }

    /// <summary>The page in its host, against the stand-in server.</summary>
    public class PageTests : IClassFixture<PageHostFixture>
    {
        readonly PageHost page;
        readonly PageHostFixture fixture;

        public PageTests(PageHostFixture fixture)
        {
            this.fixture = fixture;
            page = fixture.Page;
            // xUnit builds a new test class instance per test, so each test gets its own session
            // on the shared page host.
            page.NewSession();
        }

        void AssertValues(string n)
        {
            // A value label holds one number or several joined by "<br>", e.g. "0.5<br>-1.25"
            // matches; the minus allows negative values.
            Assert.Matches(@"^-?[0-9.]+(<br>-?[0-9.]+)*$", page.Label("Item" + n + "Value"));
            // StartsWith because the quality label can also hold several entries joined by "<br>".
            Assert.StartsWith("good", page.Label("Item" + n + "Quality"));
            Assert.NotEqual("", page.Label("Item" + n + "Timestamp"));
        }

        [Fact]
        public void FirstLoadSubscribesAndShowsValues_RefreshShowsTheBufferedChanges()
        {
            page.Get();
            Assert.Equal("SimulatedData.Ramp", page.Label("Item1Name"));
            Assert.Equal("SimulatedData.Random", page.Label("Item2Name"));
            Assert.Equal("SimulatedData.Sine", page.Label("Item3Name"));
            Assert.Equal("", page.Label("ErrText"));
            for (int n = 1; n <= 3; n++) AssertValues(n.ToString());
            string first = page.Label("Item1Value");

            // Waiting 2.6 s lets the subscription collect several ramp changes, which the refresh
            // then shows together.
            Thread.Sleep(2600);
            page.Refresh();
            Assert.Equal("", page.Label("ErrText"));
            string[] ramp = page.Label("Item1Value").Split(new[] { "<br>" }, StringSplitOptions.None);
            Assert.True(ramp.Length >= 2, page.Label("Item1Value"));
            // The newest buffered value must differ from the first load's value, which shows the
            // ramp has moved on.
            Assert.NotEqual(first, ramp[ramp.Length - 1]);
            // Quality entries pair one to one with value entries.
            Assert.Equal(ramp.Length, page.Label("Item1Quality").Split(new[] { "<br>" }, StringSplitOptions.None).Length);
            AssertValues("1");
        }

        [Fact]
        public void RefreshSubscribesAgainWhenTheServerNoLongerKnowsTheHandle()
        {
            page.Get();
            AssertValues("1");
            fixture.Restart();
            page.Refresh();
            Assert.Equal("", page.Label("ErrText"));
            // After the restart the first refresh shows no error and no values: the page
            // subscribes again instead of failing.
            Assert.Equal("", page.Label("Item1Value"));
            Thread.Sleep(1200);
            page.Refresh();
            Assert.Equal("", page.Label("ErrText"));
            AssertValues("1");
        }

        [Fact]
        public void AServerThatDoesNotAnswerPutsTheErrorInErrText()
        {
            page.Get();
            // The extra arguments are field name and value pairs posted with the refresh.
            page.Refresh("ServerId", StandIn.Unreachable);
            Assert.NotEqual("", page.Label("ErrText"));
            Assert.Equal("", page.Label("Item1Value"));

            // Same host, different path: the URL falls outside the allowed list, and the page
            // answers with its fixed refusal text.
            page.Refresh("ServerId", fixture.Server.Url.Replace("/OpcDaGateway.asmx", "/Other.asmx"));
            Assert.Equal("The server is not one of the servers this page may call.", page.Label("ErrText"));
        }

        [Fact]
        public void AutoPollKeepsTheBoxAndRateAndSchedulesThePostBack()
        {
            page.Get();
            Assert.DoesNotContain("checked=\"checked\"", page.Html);
            page.Refresh("chkAutoPoll", "on", "tbPollRate", "1500");
            Assert.Contains("id=\"chkAutoPoll\" type=\"checkbox\" name=\"chkAutoPoll\" checked=\"checked\"", page.Html);
            Assert.Equal("1500", page.Field("tbPollRate"));
            // Checks that the emitted script clicks btnRefresh after the given rate.
            Assert.Contains("getElementById(\"btnRefresh\").click(); }, rate)", page.Html);
        }
    }
}
