/*
 * Defines the XML form of the plugin protocol. Command classes are turned into text by
 * XMLUtils.ToXML and sent by the connection. Response classes are filled by XMLUtils.FromXML from
 * the reply text the connection collects. A command and its response share a root element name,
 * such as zugliste, so a reply whose root differs fails to parse and yields null. Attributes map
 * onto properties and repeated child elements onto lists. Several types define equality by a
 * numeric id or a name alone, which makes them usable as set or dictionary keys.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace STSPluginLib.XML
{
    /// <summary>
    /// Carries no data; it serializes to an empty anlageninfo element.
    /// </summary>
    [XmlRoot("anlageninfo")]
    public class STSAnlageninfoCommand
    {
    }

    [XmlRoot("anlageninfo")]
    public sealed class STSAnlageninfoResponse
    {
        [XmlAttribute("simbuild")]
        public int SimBuild { get; set; }

        [XmlAttribute("name")]
        public string Name { get; set; }

        [XmlAttribute("aid")]
        public int AID { get; set; }

        /// <summary>
        /// Two infos are equal when AID matches, whatever their name or build.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is STSAnlageninfoResponse o)
            {
                return o.AID == AID;
            }
            return false;
        }

        /// <summary>
        /// Returns AID itself, which keeps hashing consistent with Equals.
        /// </summary>
        public override int GetHashCode()
        {
            return AID;
        }

        public override string ToString()
        {
            return $"STSAnlageninfoResponse [SimBuild = {SimBuild}, Name = {Name}, AID = {AID}]";
        }
    }

    /// <summary>
    /// One platform together with the neighbours listed in its n child elements.
    /// </summary>
    [XmlRoot("bahnsteig")]
    public class STSBahnsteig
    {
        [XmlAttribute("name")]
        public string Name { get; set; }

        /// <summary>
        /// When a platform has no n children, this stays the empty list created here, so
        /// Nachbarn.Count in ToString has a list to count.
        /// </summary>
        [XmlElement("n")]
        public List<STSBahnsteigNachbar> Nachbarn { get; set; } = new List<STSBahnsteigNachbar>();

        /// <summary>
        /// Equality goes by Name only, so two platforms with the same name but different neighbours
        /// compare equal.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is STSBahnsteig o)
            {
                return o.Name == Name;
            }
            return false;
        }

        public override int GetHashCode()
        {
            // A null name hashes to -1, and two null-named platforms are also equal by Equals, so
            // the two methods stay consistent.
            return Name?.GetHashCode() ?? -1;
        }

        public override string ToString()
        {
            return $"STSBahnsteig [Name = {Name}, Nachbarn = {Nachbarn.Count}]";
        }
    }

    [XmlRoot("bahnsteigliste")]
    public class STSBahnsteiglisteCommand
    {
    }

    /// <summary>
    /// The connection requests this reply with its list flag set, so several reply lines are joined
    /// before parsing.
    /// </summary>
    [XmlRoot("bahnsteigliste")]
    public class STSBahnsteiglisteResponse
    {
        /// <summary>
        /// No wrapper element: each bahnsteig child directly under bahnsteigliste becomes one
        /// entry.
        /// </summary>
        [XmlElement("bahnsteig")]
        public List<STSBahnsteig> Bahnsteige { get; set; } = new List<STSBahnsteig>();

        public override string ToString()
        {
            return $"STSBahnsteiglisteResponse [Bahnsteige = {Bahnsteige.Count}]";
        }
    }

    /// <summary>
    /// The root name n matches the child element name used by STSBahnsteig.Nachbarn; equality and
    /// hashing follow the same name rule as STSBahnsteig.
    /// </summary>
    [XmlRoot("n")]
    public class STSBahnsteigNachbar
    {
        [XmlAttribute("name")]
        public string Name { get; set; }

        public override bool Equals(object obj)
        {
            if (obj is STSBahnsteigNachbar o)
            {
                return o.Name == Name;
            }
            return false;
        }

        public override int GetHashCode()
        {
            return Name?.GetHashCode() ?? -1;
        }

        public override string ToString()
        {
            return $"STSBahnsteigNachbar [Name = {Name}]";
        }
    }

    /// <summary>
    /// Has no Equals override, so instances compare by reference.
    /// </summary>
    [XmlRoot("connection")]
    public class STSConnection
    {
        [XmlAttribute("enr1")]
        public int ENR1 { get; set; }

        [XmlAttribute("enr2")]
        public int ENR2 { get; set; }

        [XmlAttribute("name1")]
        public string Name1 { get; set; }

        [XmlAttribute("name2")]
        public string Name2 { get; set; }

        public override string ToString()
        {
            return $"STSConnection [ENR1 = {ENR1}, ENR2 = {ENR2}, Name1 = {Name1}, Name2 = {Name2}]";
        }
    }

    [XmlRoot("debug")]
    public sealed class STSDebugCommand
    {
        /// <summary>
        /// XmlSerializer needs a public parameterless constructor, and declaring the bool
        /// constructor removes the implicit one, so it is written out; the other command classes
        /// follow the same pattern.
        /// </summary>
        public STSDebugCommand()
        {
        }

        public STSDebugCommand(bool mode)
        {
            Mode = mode;
        }

        /// <summary>
        /// XmlSerializer writes this as mode="true" or mode="false".
        /// </summary>
        [XmlAttribute("mode")]
        public bool Mode { get; set; }
    }

    [XmlRoot("ereignis")]
    public class STSEreignisCommand
    {
        public STSEreignisCommand()
        {
        }

        public STSEreignisCommand(int zid, string art)
        {
            ZID = zid;
            Art = art;
        }

        /// <summary>
        /// An int attribute is always written, so zid="0" goes out when the caller passes 0.
        /// </summary>
        [XmlAttribute("zid")]
        public int ZID { get; set; }

        /// <summary>
        /// A null Art leaves the attribute out, while an empty string writes art="".
        /// </summary>
        [XmlAttribute("art")]
        public string Art { get; set; }
    }

    /// <summary>
    /// Also arrives unrequested: the connection's reader parses any line starting with &lt;ereignis
    /// into this type and raises EreignisTriggered with it on a pool task, passing null if parsing
    /// fails.
    /// </summary>
    [XmlRoot("ereignis")]
    public class STSEreignisResponse
    {
        [XmlAttribute("zid")]
        public int ZID { get; set; }

        [XmlAttribute("art")]
        public string Art { get; set; }

        [XmlAttribute("name")]
        public string Name { get; set; }

        [XmlAttribute("verspaetung")]
        public int Verspätung { get; set; }

        [XmlAttribute("gleis")]
        public string Gleis { get; set; }

        [XmlAttribute("plangleis")]
        public string PlanGleis { get; set; }

        [XmlAttribute("von")]
        public string Von { get; set; }

        [XmlAttribute("nach")]
        public string Nach { get; set; }

        [XmlAttribute("sichtbar")]
        public bool Sichtbar { get; set; }

        [XmlAttribute("amgleis")]
        public bool AmGleis { get; set; }

        /// <summary>
        /// Equal by ZID alone, so two events of different Art for the same train compare equal.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is STSEreignisResponse o)
            {
                return o.ZID == ZID;
            }
            return false;
        }

        public override int GetHashCode()
        {
            return ZID;
        }

        public override string ToString()
        {
            return $"STSEreignisResponse [ZID = {ZID}, Art = {Art}, Name = {Name}, Verspätung = {Verspätung}, Gleis = {Gleis}, PlanGleis = {PlanGleis}, Von = {Von}, Nach = {Nach}, Sichtbar = {Sichtbar}, AmGleis = {AmGleis}]";
        }
    }

    [XmlRoot("hitze")]
    public sealed class STSHitzeCommand
    {
    }

    [XmlRoot("hitze")]
    public sealed class STSHitzeResponse
    {
        /// <summary>
        /// A value that does not fit a long makes the whole reply parse to null.
        /// </summary>
        [XmlAttribute("hitze")]
        public long Hitze { get; set; }
    }

    [XmlRoot("register")]
    public class STSRegisterCommand
    {
        public STSRegisterCommand()
        {
        }

        /// <summary>
        /// Protokoll is an int attribute and is always written; any string argument left null is
        /// omitted from the element.
        /// </summary>
        public STSRegisterCommand(string name, string autor, string version, int protokoll, string text)
        {
            Name = name;
            Autor = autor;
            Version = version;
            Protokoll = protokoll;
            Text = text;
        }

        [XmlAttribute("name")]
        public string Name { get; set; }

        [XmlAttribute("autor")]
        public string Autor { get; set; }

        [XmlAttribute("version")]
        public string Version { get; set; }

        [XmlAttribute("protokoll")]
        public int Protokoll { get; set; }

        [XmlAttribute("text")]
        public string Text { get; set; }
    }

    [XmlRoot("shape")]
    public class STSShape
    {
        /// <summary>
        /// An unlisted type code throws inside the serializer, and FromXML catches that, so the
        /// whole wege reply becomes null rather than just this shape being skipped.
        /// </summary>
        [XmlAttribute("type")]
        public STSShapeType Type { get; set; }

        [XmlAttribute("name")]
        public string Name { get; set; }

        [XmlAttribute("enr")]
        public int ENR { get; set; }

        /// <summary>
        /// Equal by ENR only, and the hash is ENR itself.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is STSShape o)
            {
                return o.ENR == ENR;
            }
            return false;
        }

        public override int GetHashCode()
        {
            return ENR;
        }

        public override string ToString()
        {
            return $"STSShape [Type = {Type}, Name = {Name}, ENR = {ENR}]";
        }
    }

    [XmlRoot("simzeit")]
    public class STSSimzeitCommand
    {
        public STSSimzeitCommand()
        {
        }

        public STSSimzeitCommand(string sender)
        {
            Sender = sender;
        }

        [XmlAttribute("sender")]
        public string Sender { get; set; }
    }

    [XmlRoot("simzeit")]
    public class STSSimzeitResponse
    {
        [XmlAttribute("sender")]
        public string Sender { get; set; }

        [XmlAttribute("zeit")]
        public long Zeit { get; set; }

        public override string ToString()
        {
            return $"STSSimzeitResponse [Sender = {Sender}, Zeit = {Zeit}]";
        }
    }

    /// <summary>
    /// The connection also parses the server's first line after connecting into this type, and
    /// treats a null parse result as a failed connect.
    /// </summary>
    [XmlRoot("status")]
    public class STSStatus
    {
        /// <summary>
        /// Derived rather than read from XML: codes 200 to 299 are Ok, so 220 gives true and 300
        /// gives false.
        /// </summary>
        [XmlIgnore]
        public bool Ok { get => Code >= 200 && Code < 300; }

        [XmlAttribute("code")]
        public int Code { get; set; }

        /// <summary>
        /// Takes the element's text content, so &lt;status code="..."&gt;text&lt;/status&gt; fills
        /// both Code and Text.
        /// </summary>
        [XmlText]
        public string Text { get; set; }

        public override string ToString()
        {
            return $"STSStatus [Ok = {Ok}, Code = {Code}, Text = {Text}]";
        }
    }

    [XmlRoot("stitz")]
    public sealed class STSStitzCommand
    {
    }

    [XmlRoot("stitz")]
    public sealed class STSStitzResponse
    {
        /// <summary>
        /// Both values stay raw strings, and nothing here parses them further.
        /// </summary>
        [XmlAttribute("region")]
        public string Region { get; set; }

        [XmlAttribute("allgemein")]
        public string Allgemein { get; set; }
    }

    [XmlRoot("wege")]
    public class STSWegeCommand
    {
    }

    [XmlRoot("wege")]
    public class STSWegeResponse
    {
        /// <summary>
        /// shape and connection children sit directly under wege without wrapper elements, and each
        /// list collects the children with its name.
        /// </summary>
        [XmlElement("shape")]
        public List<STSShape> Shapes { get; set; } = new List<STSShape>();

        [XmlElement("connection")]
        public List<STSConnection> Connections { get; set; } = new List<STSConnection>();

        public override string ToString()
        {
            return $"STSWegeResponse [Shapes = {Shapes.Count}, Connections = {Connections.Count}]";
        }
    }

    [XmlRoot("zug")]
    public class STSZug
    {
        [XmlAttribute("zid")]
        public int ZID { get; set; }

        [XmlAttribute("name")]
        public string Name { get; set; }

        /// <summary>
        /// Equal by ZID only, the same int that Zugdetails and Zugfahrplan take to select a train.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is STSZug o)
            {
                return o.ZID == ZID;
            }
            return false;
        }

        public override int GetHashCode()
        {
            return ZID;
        }

        public override string ToString()
        {
            return $"STSZug [ZID = {ZID}, Name = {Name}]";
        }
    }

    [XmlRoot("zugdetails")]
    public class STSZugdetailsCommand
    {
        public STSZugdetailsCommand()
        {
        }

        public STSZugdetailsCommand(int zid)
        {
            ZID = zid;
        }

        [XmlAttribute("zid")]
        public int ZID { get; set; }
    }

    [XmlRoot("zugdetails")]
    public class STSZugdetailsResponse
    {
        [XmlAttribute("zid")]
        public int ZID { get; set; }

        [XmlAttribute("name")]
        public string Name { get; set; }

        [XmlAttribute("verspaetung")]
        public int Verspätung { get; set; }

        [XmlAttribute("gleis")]
        public string Gleis { get; set; }

        [XmlAttribute("plangleis")]
        public string PlanGleis { get; set; }

        [XmlAttribute("von")]
        public string Von { get; set; }

        [XmlAttribute("nach")]
        public string Nach { get; set; }

        [XmlAttribute("sichtbar")]
        public bool Sichtbar { get; set; }

        [XmlAttribute("amgleis")]
        public bool AmGleis { get; set; }

        /// <summary>
        /// Equality and hashing use ZID alone, so details fetched at different times for one train
        /// compare equal.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is STSZugdetailsResponse o)
            {
                return o.ZID == ZID;
            }
            return false;
        }

        public override int GetHashCode()
        {
            return ZID;
        }

        public override string ToString()
        {
            return $"STSZugdetailsResponse [ZID = {ZID}, Name = {Name}, Verspätung = {Verspätung}, Gleis = {Gleis}, PlanGleis = {PlanGleis}, Von = {Von}, Nach = {Nach}, Sichtbar = {Sichtbar}, AmGleis = {AmGleis}]";
        }
    }

    /// <summary>
    /// One timetable stop, read from the gleis children of zugfahrplan; the XmlRoot name only
    /// applies when this type is serialized on its own.
    /// </summary>
    [XmlRoot("gleis")]
    public class STSZugfahrplan
    {
        [XmlAttribute("plan")]
        public string Plan { get; set; }

        [XmlAttribute("name")]
        public string Name { get; set; }

        /// <summary>
        /// Kept as raw text so that a missing or odd time does not break parsing; AnUhrzeit
        /// converts it on demand.
        /// </summary>
        [XmlAttribute("an")]
        public string An { get; set; }

        /// <summary>
        /// Reading parses An on each access and gives null when An is missing or not hh:mm. Setting
        /// null stores an empty string, so the an attribute is then written empty rather than
        /// omitted.
        /// </summary>
        [XmlIgnore]
        public TimeSpan? AnUhrzeit { get => An.FromTimeString(); set => An = value.ToTimeString(); }


        [XmlAttribute("ab")]
        public string Ab { get; set; }

        /// <summary>
        /// Same conversion for Ab, so "14:05" reads as 14 h 5 min.
        /// </summary>
        [XmlIgnore]
        public TimeSpan? AbUhrzeit { get => Ab.FromTimeString(); set => Ab = value.ToTimeString(); }

        [XmlAttribute("flags")]
        public string Flags { get; set; }

        public override string ToString()
        {
            return $"STSZugfahrplan [Plan = {Plan}, Name = {Name}, An = {An}, Ab = {Ab}, Flags = {Flags}]";
        }
    }

    [XmlRoot("zugfahrplan")]
    public class STSZugfahrplanCommand
    {
        public STSZugfahrplanCommand()
        {
        }

        public STSZugfahrplanCommand(int zid)
        {
            ZID = zid;
        }

        [XmlAttribute("zid")]
        public int ZID { get; set; }
    }

    [XmlRoot("zugfahrplan")]
    public class STSZugfahrplanResponse
    {
        [XmlAttribute("zid")]
        public int ZID { get; set; }

        /// <summary>
        /// Each gleis child becomes one stop, in the order the reply lists them; this reply is also
        /// requested with the list flag.
        /// </summary>
        [XmlElement("gleis")]
        public List<STSZugfahrplan> Fahrplan { get; set; } = new List<STSZugfahrplan>();

        /// <summary>
        /// Equal by ZID only, so two timetables for one train compare equal even if their stops
        /// differ.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is STSZugfahrplanResponse o)
            {
                return o.ZID == ZID;
            }
            return false;
        }

        public override int GetHashCode()
        {
            return ZID;
        }

        public override string ToString()
        {
            return $"STSZugfahrplanResponse [ZID = {ZID}, Fahrplan = {Fahrplan.Count}]";
        }
    }

    [XmlRoot("zugliste")]
    public class STSZuglisteCommand
    {
    }

    [XmlRoot("zugliste")]
    public class STSZuglisteResponse
    {
        /// <summary>
        /// Requested with the list flag; each zug child becomes one STSZug.
        /// </summary>
        [XmlElement("zug")]
        public List<STSZug> Züge { get; set; } = new List<STSZug>();

        public override string ToString()
        {
            return $"STSZuglisteResponse [Züge = {Züge.Count}]";
        }
    }
}
