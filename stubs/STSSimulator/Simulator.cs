// Stand-in for the plugin interface of the signal-box simulator StellwerkSim (a host program that
// can't run here). It listens on TCP 3691, greets each plugin with status 300 and answers each
// request line (one XML element) from scenario.xml: single answers on one line, lists over several
// lines with the closing root element on a line of its own. For each <ereignis zid art/> it sends
// one matching <ereignis .../> line a little later, and no reply. Attributes go out in single
// quotes, as the simulator writes them.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Security;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using System.Xml.Linq;

namespace STSSimulator
{
    public class Simulator
    {
        private readonly XElement scenario;
        private readonly DateTime started = DateTime.UtcNow;
        private TcpListener listener;

        public Simulator(string scenarioPath)
        {
            scenario = XElement.Load(scenarioPath);
        }

        public static void Main(string[] args)
        {
            var simulator = new Simulator(args.Length > 0 ? args[0] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "scenario.xml"));
            simulator.Start();
            Console.WriteLine("STS simulator stand-in on 127.0.0.1:3691; Ctrl+C ends it.");
            Thread.Sleep(Timeout.Infinite);
        }

        public void Start()
        {
            listener = new TcpListener(IPAddress.Loopback, 3691);
            listener.Start();
            new Thread(Accept) { IsBackground = true, Name = "STS accept" }.Start();
        }

        public void Stop() => listener.Stop();

        private void Accept()
        {
            try
            {
                while (true)
                {
                    var client = listener.AcceptTcpClient();
                    new Thread(() => Serve(client)) { IsBackground = true, Name = "STS plugin" }.Start();
                }
            }
            catch (SocketException) { }
            catch (ObjectDisposedException) { }
        }

        private void Serve(TcpClient client)
        {
            using (client)
            {
                var stream = client.GetStream();
                var reader = new StreamReader(stream, new UTF8Encoding(false));
                var writer = new StreamWriter(stream, new UTF8Encoding(false)) { AutoFlush = true, NewLine = "\n" };
                var writeLock = new object();
                void Send(string text) { lock (writeLock) writer.Write(text); }
                try
                {
                    Send("<status code='300'>Willkommen beim Stellwerksimulator</status>\n");
                    string line;
                    while ((line = reader.ReadLine()) != null)
                    {
                        if (line.Trim().Length == 0) continue;
                        XElement request;
                        try { request = XElement.Parse(line); }
                        catch (Exception) { Send("<status code='400'>Unbekannte Anfrage</status>\n"); continue; }
                        if (request.Name == "ereignis")
                        {
                            var answer = Ereignis(request);
                            Task.Delay(200).ContinueWith(_ => { try { Send(answer); } catch (Exception) { } });
                        }
                        else
                            Send(Answer(request));
                    }
                }
                catch (IOException) { }
            }
        }

        private static int Zid(XElement request) => (int?)request.Attribute("zid") ?? 0;

        private XElement Train(int zid) => scenario.Elements("zug").FirstOrDefault(z => (int)z.Attribute("zid") == zid);

        private string Answer(XElement request)
        {
            switch (request.Name.LocalName)
            {
                case "register":
                    return "<status code='220'>Plugin " + SecurityElement.Escape((string)request.Attribute("name")) + " angemeldet</status>\n";
                case "simzeit":
                    var zeit = TimeSpan.Parse((string)scenario.Attribute("start")) + (DateTime.UtcNow - started);
                    return $"<simzeit sender='{SecurityElement.Escape((string)request.Attribute("sender"))}' zeit='{(long)zeit.TotalMilliseconds}' />\n";
                case "hitze":
                    return $"<hitze hitze='{(long)(DateTime.UtcNow - started).TotalSeconds}' />\n";
                case "debug":
                    return "<status code='200'>Debug " + ((bool?)request.Attribute("mode") == true ? "an" : "aus") + "</status>\n";
                case "anlageninfo":
                case "stitz":
                    return Line(scenario.Element(request.Name));
                case "bahnsteigliste":
                    return List("bahnsteigliste", scenario.Elements("bahnsteig").Select(b => b.HasElements
                        ? Open(b) + string.Concat(b.Elements("n").Select(Line)) + "</bahnsteig>\n"
                        : Line(b)));
                case "zugliste":
                    return List("zugliste", scenario.Elements("zug").Select(z => Line(new XElement("zug", z.Attribute("zid"), z.Attribute("name")))));
                case "wege":
                    return List("wege", scenario.Elements("shape").Concat(scenario.Elements("connection")).Select(Line));
                case "zugdetails":
                    var train = Train(Zid(request));
                    return train == null ? "<status code='402'>Zug unbekannt</status>\n" : Line(new XElement("zugdetails", train.Attributes()));
                case "zugfahrplan":
                    var stops = Train(Zid(request))?.Elements("gleis") ?? Enumerable.Empty<XElement>();
                    return $"<zugfahrplan zid='{Zid(request)}'>\n" + string.Concat(stops.Select(Line)) + "</zugfahrplan>\n";
                default:
                    return "<status code='400'>Unbekannte Anfrage</status>\n";
            }
        }

        private string Ereignis(XElement request)
        {
            var train = Zid(request) == 0 ? scenario.Elements("zug").First() : Train(Zid(request));
            var art = (string)request.Attribute("art");
            var ereignis = new XElement("ereignis", new XAttribute("art", string.IsNullOrEmpty(art) ? "einfahrt" : art));
            if (train != null) ereignis.Add(train.Attributes());
            else ereignis.Add(new XAttribute("zid", Zid(request)));
            return Line(ereignis);
        }

        private static string Attributes(XElement element) =>
            string.Concat(element.Attributes().Select(a => $" {a.Name}='{SecurityElement.Escape(a.Value)}'"));

        private static string Open(XElement element) => $"<{element.Name}{Attributes(element)}>\n";

        private static string Line(XElement element) => $"<{element.Name}{Attributes(element)} />\n";

        private static string List(string root, System.Collections.Generic.IEnumerable<string> lines) =>
            $"<{root}>\n" + string.Concat(lines) + $"</{root}>\n";
    }
}
