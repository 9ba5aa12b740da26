using System.Xml.Serialization;

namespace STSPluginLib.XML
{
    /// <summary>
    /// Numbers are the server's type codes, read and written through XmlEnum; values outside this
    /// list fail deserialization.
    /// </summary>
    public enum STSShapeType
    {
        [XmlEnum("2")] Signal = 2,
        [XmlEnum("3")] WeicheUnten = 3,
        [XmlEnum("4")] WeicheOben = 4,
        [XmlEnum("5")] Bahnsteig = 5,
        [XmlEnum("6")] Einfahrt = 6,
        [XmlEnum("7")] Ausfahrt = 7,
        [XmlEnum("12")] Haltepunkt = 12,
    }
}
