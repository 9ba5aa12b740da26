/*
 * Tests STSPluginConnection against the simulator class run in-process. The class fixture starts
 * one simulator on loopback port 3691 before the tests of STSPluginConnectionTests and stops it
 * afterwards. Each test opens its own connection through Connected, which expects the 300
 * greeting. Most checks compare parsed answers with values the simulator copies from scenario.xml.
 * ServerClosingTests instead opens its own listener on the same port, which greets, reads one line
 * and then closes.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading;
using STSPluginLib;
using STSPluginLib.XML;
using Xunit;

namespace STSPluginLib.Tests
{
    /// <summary>Starts the simulator stand-in on 3691 for the tests of this class.</summary>
    public sealed class SimulatorFixture : IDisposable
    {
        /// <summary>
        /// scenario.xml is looked up beside the test assembly, so it must be copied to the output
        /// folder; the Simulator constructor loads it at once, so a missing file makes the fixture
        /// fail.
        /// </summary>
        private readonly STSSimulator.Simulator simulator =
            new STSSimulator.Simulator(Path.Combine(Path.GetDirectoryName(typeof(SimulatorFixture).Assembly.Location), "scenario.xml"));

        /// <summary>
        /// Start binds the port before it returns, so connections made before the accept thread
        /// runs wait in the listener's backlog.
        /// </summary>
        public SimulatorFixture() => simulator.Start();

        /// <summary>
        /// Stopping the listener makes the blocked accept call throw, which ends the accept thread;
        /// connections already being served are not closed here.
        /// </summary>
        public void Dispose() => simulator.Stop();
    }

    /// <summary>
    /// xUnit creates one fixture for all tests in this class, so they share one simulator whose
    /// clock keeps running between tests.
    /// </summary>
    public class STSPluginConnectionTests : IClassFixture<SimulatorFixture>
    {
        private static STSPluginConnection Connected()
        {
            var sts = new STSPluginConnection("127.0.0.1");
            // 300 is the status code the simulator greets with, so any other code means the
            // connection did not come up.
            Assert.Equal(300, sts.Connect().Code);
            return sts;
        }

        [Fact]
        public void ConnectRegisterDisconnect()
        {
            var sts = Connected();
            Assert.True(sts.Connected);
            // The simulator answers register with status 220.
            Assert.True(sts.Register("Test", "ELROREX", "1.0", 1, "Test").Ok);
            sts.Disconnect();
            Assert.False(sts.Connected);
            Assert.Throws<InvalidOperationException>(() => sts.Zugliste());
        }

        [Fact]
        public void SingleLineAnswers()
        {
            using (var sts = Connected())
            {
                var anlage = sts.Anlageninfo();
                Assert.Equal("Musterstadt", anlage.Name);
                Assert.Equal(7, anlage.AID);
                var zeit = sts.Simzeit("test");
                Assert.Equal("test", zeit.Sender);
                // The simulator reports its scenario start time plus the time since it started, in
                // milliseconds since midnight; the range 28,800,000 to 32,400,000 ms (8:00 to
                // 9:00) holds only if the scenario starts within that hour and the run is short.
                Assert.InRange(zeit.Zeit, 8 * 3600 * 1000L, 9 * 3600 * 1000L);
                var details = sts.Zugdetails(101);
                Assert.Equal("RE 4711", details.Name);
                Assert.Equal(3, details.Verspätung);
                Assert.True(details.Sichtbar);
                // In the simulator, hitze is the whole seconds since it started, so it is never
                // negative.
                Assert.True(sts.Hitze().Hitze >= 0);
                Assert.Equal("Musterstadt Nord", sts.Stitz().Region);
                Assert.True(sts.Debug(true).Ok);
                // An unknown train is answered with a status, which doesn't parse as details.
                Assert.Null(sts.Zugdetails(999));
            }
        }

        [Fact]
        public void ListAnswers()
        {
            using (var sts = Connected())
            {
                // The simulator lists zid and name of the zug elements in file order, so 101, 102
                // follows scenario.xml.
                Assert.Equal(new[] { 101, 102 }, sts.Zugliste().Züge.Select(z => z.ZID));
                var fahrplan = sts.Zugfahrplan(101).Fahrplan;
                Assert.Equal(2, fahrplan.Count);
                // The second stop has no departure time that parses, so AbUhrzeit is null.
                Assert.Equal(new TimeSpan(8, 5, 0), fahrplan[0].AnUhrzeit);
                Assert.Null(fahrplan[1].AbUhrzeit);
            }
        }

        [Fact]
        public void PlatformListWithNeighbours()
        {
            using (var sts = Connected())
            {
                var bahnsteige = sts.Bahnsteigliste().Bahnsteige;
                // Platforms with neighbours arrive as an open bahnsteig element with n children,
                // and the others as one self-closing line; platform 1 has the single neighbour 2,
                // and platform 3 has none.
                Assert.Equal(new[] { "1", "2", "3" }, bahnsteige.Select(b => b.Name));
                Assert.Equal("2", bahnsteige[0].Nachbarn.Single().Name);
                Assert.Empty(bahnsteige[2].Nachbarn);
            }
        }

        [Fact]
        public void WegeReadsShapeTypesByNumber()
        {
            using (var sts = Connected())
            {
                var wege = sts.Wege();
                Assert.NotNull(wege);
                // The shape types are read from their numbers, and the order follows the shape
                // elements in scenario.xml, because the simulator sends every shape before any
                // connection.
                Assert.Equal(new[] { STSShapeType.Einfahrt, STSShapeType.Signal, STSShapeType.WeicheUnten, STSShapeType.Bahnsteig, STSShapeType.Ausfahrt },
                    wege.Shapes.Select(s => s.Type).ToArray());
                Assert.Equal(3, wege.Connections.Count);
                Assert.Equal("W1", wege.Connections[1].Name2);
            }
        }

        [Fact]
        public void EreignisIsRaisedAsEvent()
        {
            using (var sts = Connected())
            using (var raised = new ManualResetEventSlim())
            {
                STSEreignisResponse ereignis = null;
                // The handler is attached before the request because the simulator pushes the
                // ereignis line about 200 ms later.
                sts.EreignisTriggered += e => { ereignis = e; raised.Set(); };
                // The simulator sends no direct reply to an ereignis request, so the call returns
                // null.
                Assert.Null(sts.Ereignis(102, STSEreignisArt.ABFAHRT));
                // After 5 s without the event, Wait returns false and the test fails instead of
                // hanging.
                Assert.True(raised.Wait(5000));
                Assert.Equal(102, ereignis.ZID);
                // Art is echoed from the request, so ABFAHRT goes out as "abfahrt"; ZID and
                // AmGleis come from the attributes of zug 102 that the simulator copies.
                Assert.Equal("abfahrt", ereignis.Art);
                Assert.True(ereignis.AmGleis);
                // The connection still answers after the pushed line.
                Assert.Equal(2, sts.Zugliste().Züge.Count);
            }
        }

        [Fact]
        public void TimeStrings()
        {
            // "08:05" parses to 8:05, but "8:10" without its leading zero gives null; setting 9:07
            // writes "09:07", and setting null writes an empty string.
            var stop = new STSZugfahrplan { An = "08:05", Ab = "8:10" };
            Assert.Equal(new TimeSpan(8, 5, 0), stop.AnUhrzeit);
            Assert.Null(stop.AbUhrzeit);
            stop.AbUhrzeit = new TimeSpan(9, 7, 0);
            Assert.Equal("09:07", stop.Ab);
            stop.AnUhrzeit = null;
            Assert.Equal("", stop.An);
        }

        [Fact]
        public void AnswerThatDoesNotParseGivesNull()
        {
            // A status root or an empty string does not deserialize as a train list, and the call
            // gives null rather than throwing.
            Assert.Null(XMLUtils.FromXML<STSZuglisteResponse>("<status code='400'>x</status>"));
            Assert.Null(XMLUtils.FromXML<STSZuglisteResponse>(""));
        }
    }

    /// <summary>A simulator on 3691 that greets, reads one request and closes the connection.</summary>
    public class ServerClosingTests
    {
        [Fact]
        public void ServerClosingEndsTheConnection()
        {
            var listener = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 3691);
            listener.Start();
            var server = System.Threading.Tasks.Task.Run(() =>
            {
                using (var client = listener.AcceptTcpClient())
                using (var reader = new StreamReader(client.GetStream()))
                using (var writer = new StreamWriter(client.GetStream()) { AutoFlush = true })
                {
                    // This greets exactly as the simulator does, so Connect sees code 300.
                    writer.WriteLine("<status code='300'>Willkommen</status>");
                    // The server reads the one request and, with the using blocks ending, closes
                    // the socket, so the client reaches end of stream without an answer.
                    reader.ReadLine();
                }
            });
            try
            {
                using (var sts = new STSPluginConnection("127.0.0.1"))
                {
                    Assert.Equal(300, sts.Connect().Code);
                    // answer starts non-null, so the null check below proves that Simzeit itself
                    // returned null.
                    STSSimzeitResponse answer = new STSSimzeitResponse();
                    // The request runs on its own background thread, so a hang shows up as a
                    // failed 10 s Join and not as a stuck test run.
                    var request = new Thread(() => answer = sts.Simzeit("Test")) { IsBackground = true };
                    request.Start();
                    Assert.True(request.Join(10000));
                    Assert.Null(answer);
                    // Once the server has closed, Connected is false and further requests throw,
                    // just as after Disconnect.
                    Assert.False(sts.Connected);
                    Assert.Throws<InvalidOperationException>(() => sts.Zugliste());
                }
            }
            finally
            {
                // Stopping in finally frees port 3691 even when an assertion fails; the server
                // task is never awaited.
                listener.Stop();
            }
        }
    }
}
