using STSPluginLib.XML;
using System;
using System.IO;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Threading.Tasks;

namespace STSPluginLib
{
    /// <summary>
    /// One connection per instance: the read thread is created once and can only be started once,
    /// so reconnecting needs a new instance.
    /// </summary>
    public class STSPluginConnection : IDisposable
    {
        /// <summary>
        /// Serializes whole request/response exchanges so two callers never share the read buffer
        /// or the list flag.
        /// </summary>
        private readonly object ClientLock = new object();

        public delegate void EreignisTriggeredEventHandler(STSEreignisResponse response);

        /// <summary>
        /// Raised on a thread-pool task, not the caller's thread; handlers must marshal to a UI
        /// thread themselves.
        /// </summary>
        public event EreignisTriggeredEventHandler EreignisTriggered;

        public Action<string> DebugAction { get; set; }

        public bool Connected { get; private set; }

        private string Host { get; }

        private TcpClient Client { get; set; }

        private NetworkStream ClientStream { get; set; }

        private Thread ReadThread { get; }

        /// <summary>
        /// These three fields are written by the read thread and polled by callers without a lock;
        /// the read thread appends text and only sets the finished flag afterwards.
        /// </summary>
        private string ReadText { get; set; }
        private bool ReadFinished { get; set; }
        /// <summary>
        /// Set before each request so the read thread knows whether a single line already completes
        /// the answer.
        /// </summary>
        private bool IsList { get; set; }

        public STSPluginConnection(string host, Action<string> debugAction = null)
        {
            Host = host;
            DebugAction = debugAction;

            // Not started here; the socket stream must exist before Read runs.
            ReadThread = new Thread(Read);
        }

        /// <summary>
        /// Verbindung zum Simulator aufbauen.
        /// </summary>
        /// <returns>Rückmeldung des Serevrs bzw Null im Falle eines Fehlers.</returns>
        public STSStatus Connect()
        {
            if (!Connected)
            {
                Client = new TcpClient();
                try
                {
                    // The simulator's plugin port is fixed at 3691.
                    Client.Connect(Host, 3691);
                    ClientStream = Client.GetStream();

                    // The simulator sends a status line on its own right after accepting, so
                    // reading must start before waiting for it.
                    ReadThread.Start();

                    do
                    {
                        Write("Connect: Waiting for Read Finished");
                        // Polls every 10 ms with no timeout; it ends when the read thread ends, but
                        // if the server keeps the connection open and never sends a line it never
                        // ends.
                        Thread.Sleep(10);
                    }
                    while (!ReadFinished && ReadThread.IsAlive);
                    STSStatus response = XMLUtils.FromXML<STSStatus>(ReadText);
                    // The greeting must be cleared before the first request, or it would be
                    // prefixed to that request's answer.
                    ReadText = "";
                    ReadFinished = false;

                    Write("STS Plugin Connection");
                    if (response != null)
                    {
                        Write("Status: " + response.Code);
                        Write(response.Text);
                        Connected = true;
                        return response;
                    }
                }
                catch (Exception ex)
                {
                    Write(ex?.ToString());
                }
                Client.Close();
            }

            // Returns null both on failure and when already connected.
            return default;
        }

        private void Write(string text)
        {
            DebugAction?.Invoke(text);
        }

        /// <summary>
        /// Verbindung zum Simulator beenden.
        /// </summary>
        public void Disconnect()
        {
            try
            {
                // Wakes the read loop only while it sleeps; a thread blocked in ReadLine ends when
                // the socket is closed instead.
                ReadThread.Interrupt();

                Client?.Close();

                Connected = false;
            }
            catch { }
        }

        /// <summary>
        /// Registriert das Plugin beim Simulator.
        /// </summary>
        /// <param name="name">Name des Plugins.</param>
        /// <param name="autor">Autor des Plugins.</param>
        /// <param name="version">Version des Plugins.</param>
        /// <param name="protokoll">Vom Plugin unterstützte Protokollversion.</param>
        /// <param name="text">Plugin-Beschreibung. Für den Nutzer sichtbar.</param>
        /// <returns></returns>
        public STSStatus Register(string name, string autor, string version, int protokoll, string text)
        {
            return SendReceive<STSStatus, STSRegisterCommand>(new STSRegisterCommand(name, autor, version, protokoll, text));
        }

        /// <summary>
        /// Gibt Auskunft über die aktuelle Simzeit.
        /// </summary>
        /// <returns></returns>
        public STSSimzeitResponse Simzeit(string sender)
        {
            return SendReceive<STSSimzeitResponse, STSSimzeitCommand>(new STSSimzeitCommand(sender));
        }

        /// <summary>
        /// Gibt Informationen zur Anlage zurück.
        /// <para>Achtung: Nur relevant für das Fahren-Menü. (UpdateFahren wurde aufgerufen)</para>
        /// </summary>
        /// <returns></returns>
        public STSAnlageninfoResponse Anlageninfo()
        {
            return SendReceive<STSAnlageninfoResponse, STSAnlageninfoCommand>(new STSAnlageninfoCommand());
        }

        /// <summary>
        /// Gibt Informationen über Bahnsteige zurück.
        /// <para>Achtung: Nur relevant für das Fahren-Menü. (UpdateFahren wurde aufgerufen)</para>
        /// </summary>
        /// <returns></returns>
        public STSBahnsteiglisteResponse Bahnsteigliste()
        {
            return SendReceive<STSBahnsteiglisteResponse, STSBahnsteiglisteCommand>(new STSBahnsteiglisteCommand(), true);
        }

        /// <summary>
        /// Gibt eine Liste mit den Zugnummern und Zugnamen aller Züge zurück, die in der aktuell geladene Anlage existieren oder existiert haben.
        /// </summary>
        /// <returns></returns>
        public STSZuglisteResponse Zugliste()
        {
            return SendReceive<STSZuglisteResponse, STSZuglisteCommand>(new STSZuglisteCommand(), true);
        }

        /// <summary>
        /// Gibt Details zu einem Zug zurück.
        /// </summary>
        /// <param name="zid">Eindeutige ID des gewünschten Zuges.</param>
        /// <returns></returns>
        public STSZugdetailsResponse Zugdetails(int zid)
        {
            return SendReceive<STSZugdetailsResponse, STSZugdetailsCommand>(new STSZugdetailsCommand(zid));
        }

        /// <summary>
        /// Gibt den Fahrplan eines Zuges zurück.
        /// </summary>
        /// <param name="zid">Eindeutige ID des gewünschten Zuges.</param>
        /// <returns></returns>
        public STSZugfahrplanResponse Zugfahrplan(int zid)
        {
            return SendReceive<STSZugfahrplanResponse, STSZugfahrplanCommand>(new STSZugfahrplanCommand(zid), true);
        }

        /// <summary>
        /// Gibt Ereignisse zu Zügen und/oder Bahnsteigen zurück.
        /// <para>Achtung: Es werden nur aktuelle Ereignisse geliefert, welche innerhalb der letzten sechs Simulatorstunden oder in der Zukunft liegen!</para>
        /// </summary>
        /// <param name="zid">Eindeutige ID des gewünschten Zuges bzw. Bahnsteigs. (0 = Alle)</param>
        /// <param name="art">Auszugebende Ereignisart. Im Abschnitt „Ereignisse“ werden die möglichen Ereignisse ausführlicher aufgeführt. (Leer = Alle)</param>
        /// <returns></returns>
        public STSEreignisResponse Ereignis(int zid, string art)
        {
            // Does not wait for an answer: event lines are routed to EreignisTriggered by the read
            // thread, so the returned object is deserialized from an empty string and is null.
            return SendReceive<STSEreignisResponse, STSEreignisCommand>(new STSEreignisCommand(zid, art), false, false);
        }

        /// <summary>
        /// Gibt alle Wege zurück.
        /// </summary>
        /// <returns></returns>
        public STSWegeResponse Wege()
        {
            return SendReceive<STSWegeResponse, STSWegeCommand>(new STSWegeCommand(), true);
        }

        /// <summary>
        /// Liefert je nach Anlage Debugging-informationen. Ergebnis ist gegebenenfalls von der Anlage abhängig!
        /// </summary>
        /// <param name="mode">True = an, False = aus.</param>
        /// <returns></returns>
        public STSStatus Debug(Boolean mode)
        {
            return SendReceive<STSStatus, STSDebugCommand>(new STSDebugCommand(mode));
        }

        /// <summary>
        /// Gibt an, wie viel echte Sekunden ab Programmstart in der Simulation schon vergangen sind.
        /// </summary>
        /// <returns></returns>
        public STSHitzeResponse Hitze()
        {
            return SendReceive<STSHitzeResponse, STSHitzeCommand>(new STSHitzeCommand());
        }

        /// <summary>
        /// Liefert alle Stellwerkszustände der Anlage im XML-Format.
        /// <para>In einer Drittanbieter-Anwendung, könnte auf diese Weise die Anlage gesichert/konserviert werden.</para>
        /// </summary>
        /// <returns></returns>
        public STSStitzResponse Stitz()
        {
            return SendReceive<STSStitzResponse, STSStitzCommand>(new STSStitzCommand());
        }

        private void Read()
        {
            try
            {
                StreamReader reader = new StreamReader(ClientStream, Encoding.UTF8);
                while (true)
                {
                    try
                    {
                        // The sleep is the only point where Interrupt can stop this loop cleanly.
                        Thread.Sleep(10);
                    }
                    catch (ThreadInterruptedException)
                    {
                        break;
                    }
                    string text = reader.ReadLine();
                    if (text == null)
                    {
                        // Null means the server closed the stream.
                        Disconnect();
                        return;
                    }

                    if (text.Trim().StartsWith("<ereignis"))
                    {
                        // Event lines are never added to the reply buffer, so they can arrive
                        // between request and answer. With no subscriber this throws inside the
                        // task and is lost.
                        Task.Run(() => EreignisTriggered.Invoke(XMLUtils.FromXML<STSEreignisResponse>(text)));
                    }
                    else
                    {
                        ReadText += text;
                        // For list answers, the first closing tag other than a platform's ends the
                        // reply, since platform entries carry their own closing tags on separate
                        // lines. Non-list answers end after any one line.
                        if ((text.Trim().Contains("</") && !text.Trim().Contains("</bahnsteig>")) || !IsList)
                            ReadFinished = true;
                    }
                }
            }
            catch (SocketException ex)
            {
                Write($"Socket Exception! Assuming connection was terminated. Exception: {ex}");
                Disconnect();
            }
            catch (IOException ex)
            {
                Write($"IO Exception! Assuming connection was terminated. Exception: {ex}");
                Disconnect();
            }
        }

        private T SendReceive<T, U>(U request, bool isList = false, bool waitAnswer = true)
        {
            // Checked before serializing so a missing connection surfaces as an exception, not as
            // a null result.
            if(!Connected)
                throw new InvalidOperationException("Not connected!");

            string xml = XMLUtils.ToXML<U>(request);
            Write("Obj -> XML : " + xml);
            string response = SendReceiveString(xml, isList, waitAnswer);
            Write("XML: " + response);
            // Malformed or empty replies come back as null, not as an exception.
            T result = XMLUtils.FromXML<T>(response);
            Write("XML -> Obj: " + (result != null));

            return result;
        }

        private string SendReceiveString(string msg, bool isList, bool waitAnswer)
        {
            if (!Connected)
                throw new InvalidOperationException("Not connected!");

            lock (ClientLock)
            {
                IsList = isList;

                Write("> " + msg);
                // The server reads line-based, so each message must end with a newline.
                SendString(msg + Environment.NewLine);

                string response = "";
                if (waitAnswer)
                {
                    // Also ends when the read thread has seen the connection end.
                    while (!ReadFinished && Connected)
                    {
                        Write("SendReceiveString: Waiting for Read Finished");
                        Thread.Sleep(10);
                    }

                    response = ReadText;
                }
                // Cleared even without waiting, so a late reply may still land in the buffer and
                // be read by the next request.
                ReadText = "";
                ReadFinished = false;
                Write("< " + response);
                return response;
            }
        }

        private void SendString(string msg)
        {
            if (!Connected)
                throw new InvalidOperationException("Not connected!");

            byte[] data = Encoding.UTF8.GetBytes(msg);
            ClientStream.Write(data, 0, data.Length);
            ClientStream.Flush();
        }

        #region IDisposable Support
        private bool disposedValue = false;

        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    Disconnect();
                    Client?.Dispose();
                }

                disposedValue = true;
            }
        }

        public void Dispose()
        {
            Dispose(true);
        }
        #endregion
    }
}
