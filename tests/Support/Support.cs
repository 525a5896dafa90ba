// Test support: starts the stand-in server and the page host on free ports of this machine, and
// drives a page through GET and postbacks.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace TestSupport
{
    public sealed class StandIn : IDisposable
    {
        public readonly string Url;
        readonly Process process;

        public StandIn(string url = null)
        {
            // Without a URL, the server gets a loopback port that FreePort just found free, on the
            // path the pages call.
            Url = url ?? "http://localhost:" + FreePort() + "/OpcDaGateway.asmx";
            process = Start("mono", Path.Combine(Root, "stubs/OpcXmlDaServer/bin/Debug/net48/OpcXmlDaServer.exe") + " " + Url);
            // The constructor blocks until the server writes its first line to standard output,
            // and returns only if that line contains "listening".
            if (!process.StandardOutput.ReadLine().Contains("listening"))
                throw new InvalidOperationException("the stand-in server did not start");
        }

        public void Dispose()
        {
            process.Kill();
            process.WaitForExit();
        }

        /// <summary>
        /// Walks up from the test binaries' folder to the first folder holding OpcXmlClients.slnx;
        /// the server executable, page folders and serve script are all found relative to it.
        /// </summary>
        public static string Root
        {
            get
            {
                string dir = AppContext.BaseDirectory;
                while (!File.Exists(Path.Combine(dir, "OpcXmlClients.slnx")))
                    dir = Path.GetDirectoryName(dir);
                return dir;
            }
        }

        /// <summary>A server URL that no one answers, which the page copies may call.</summary>
        public static readonly string Unreachable = "http://localhost:" + FreePort() + "/OpcDaGateway.asmx";

        /// <summary>
        /// Binding port 0 makes the system choose an unused loopback port; the listener is stopped
        /// at once so the caller can bind that port itself.
        /// </summary>
        public static int FreePort()
        {
            TcpListener l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        /// <summary>
        /// Output and error are redirected, which needs UseShellExecute off; StandIn reads the
        /// first output line from this.
        /// </summary>
        public static Process Start(string file, string args)
        {
            ProcessStartInfo psi = new ProcessStartInfo(file, args)
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
            };
            return Process.Start(psi);
        }
    }

    /// <summary>One stand-in server for all the tests of a class.</summary>
    public sealed class StandInFixture : IDisposable
    {
        /// <summary>
        /// Each fixture starts its own server when it is constructed and kills it on Dispose.
        /// </summary>
        public readonly StandIn Server = new StandIn();
        public void Dispose() { Server.Dispose(); }
    }

    /// <summary>
    /// A copy of a page folder, its ServerId pointed at the given server, which its Web.config
    /// allows beside StandIn.Unreachable, served by
    /// tools/serve-page.sh, with one browser session.
    /// </summary>
    public sealed class PageHost : IDisposable
    {
        public readonly string Url;
        readonly Process process;
        /// <summary>
        /// Every request shares this container, so the session cookie from one response goes with
        /// the next; NewSession swaps in an empty one.
        /// </summary>
        CookieContainer cookies = new CookieContainer();
        /// <summary>
        /// Holds the last response body; Refresh, Field and Label all parse it, so Get must run
        /// first.
        /// </summary>
        public string Html;

        public PageHost(string folder, string serverUrl)
        {
            // A new folder per host, named by a GUID, keeps parallel hosts and their edited files
            // apart.
            string source = Path.Combine(StandIn.Root, folder), copy = Path.Combine(Path.GetTempPath(), "page-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Path.Combine(copy, "bin"));
            // Only top-level files and those in bin are copied; cutting the source prefix keeps
            // the relative path, so source/bin/a.dll lands at copy/bin/a.dll.
            foreach (string f in Directory.GetFiles(source).Concat(Directory.GetFiles(Path.Combine(source, "bin"))))
                File.Copy(f, copy + f.Substring(source.Length));
            string aspx = Path.Combine(copy, "WebForm1.aspx"), config = Path.Combine(copy, "Web.config");
            File.WriteAllText(aspx, File.ReadAllText(aspx).Replace("http://localhost:8087/OpcDaGateway.asmx", serverUrl));
            // Web.config gets both URLs separated by a space, so the page accepts the given server
            // and Unreachable.
            File.WriteAllText(config, File.ReadAllText(config).Replace("http://localhost:8087/OpcDaGateway.asmx", serverUrl + " " + StandIn.Unreachable));
            int port = StandIn.FreePort();
            Url = "http://127.0.0.1:" + port + "/WebForm1.aspx";
            process = StandIn.Start("bash", Path.Combine(StandIn.Root, "tools/serve-page.sh") + " " + copy + " " + port);
            // Tries to connect up to 100 times, 200 ms apart, about 20 seconds, and returns on the
            // first connection.
            for (int i = 0; i < 100; i++)
            {
                try { new TcpClient("127.0.0.1", port).Close(); return; }
                catch (SocketException) { Thread.Sleep(200); }
            }
            throw new InvalidOperationException("the page host did not start");
        }

        public void Dispose()
        {
            // Sends SIGTERM to the bash process by id through the kill command, then waits up to
            // 10 seconds for it to end.
            Process.Start("kill", "-TERM " + process.Id).WaitForExit();
            process.WaitForExit(10000);
        }

        /// <summary>Forgets the session, as a new browser would.</summary>
        public void NewSession()
        {
            cookies = new CookieContainer();
        }

        public string Get()
        {
            return Html = Send(WebRequest.CreateHttp(Url));
        }

        /// <summary>Posts the page back with its hidden fields, the given text box values and a Refresh click.</summary>
        public string Refresh(params string[] fields)
        {
            Dictionary<string, string> form = new Dictionary<string, string>();
            // Matches only hidden inputs whose attributes come in the order type, name, id, value.
            foreach (Match m in Regex.Matches(Html, "<input type=\"hidden\" name=\"([^\"]+)\" id=\"[^\"]+\" value=\"([^\"]*)\""))
                form[m.Groups[1].Value] = WebUtility.HtmlDecode(m.Groups[2].Value);
            form["ServerId"] = Field("ServerId");
            form["btnRefresh"] = "Refresh";
            // Arguments are name/value pairs that override hidden fields; ("txtA","1","txtB","2")
            // sets two fields, and a lone trailing name is ignored.
            for (int i = 0; i + 1 < fields.Length; i += 2)
                form[fields[i]] = fields[i + 1];
            // Only values are escaped; names go into the body as they stand.
            byte[] body = Encoding.UTF8.GetBytes(string.Join("&", form.Select(kv => kv.Key + "=" + Uri.EscapeDataString(kv.Value))));
            HttpWebRequest req = WebRequest.CreateHttp(Url);
            req.Method = "POST";
            req.ContentType = "application/x-www-form-urlencoded";
            using (Stream s = req.GetRequestStream()) s.Write(body, 0, body.Length);
            return Html = Send(req);
        }

        public string Field(string id)
        {
            // Expects value before name; with no match the empty group yields "".
            return WebUtility.HtmlDecode(Regex.Match(Html, "value=\"([^\"]*)\" name=\"" + id + "\"").Groups[1].Value);
        }

        public string Label(string id)
        {
            // Returns the span's inner HTML up to the first closing tag, not HTML-decoded.
            return Regex.Match(Html, "<span id=\"" + id + "\"[^>]*>(.*?)</span>").Groups[1].Value;
        }

        string Send(HttpWebRequest req)
        {
            req.CookieContainer = cookies;
            HttpWebResponse resp;
            try { resp = (HttpWebResponse)req.GetResponse(); }
            catch (WebException ex) when (ex.Response != null) { resp = (HttpWebResponse)ex.Response; }
            using (resp)
            using (StreamReader r = new StreamReader(resp.GetResponseStream()))
                return r.ReadToEnd();
        }
    }
}
