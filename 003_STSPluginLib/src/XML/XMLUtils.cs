/*
 * Turns command objects into XML text and reply text back into objects with XmlSerializer; the
 * connection calls ToXML before sending and FromXML on the collected reply.
 */
using System;
using System.IO;
using System.Xml.Serialization;

namespace STSPluginLib.XML
{
    public static class XMLUtils
    {
        public static T FromXML<T>(string xml)
        {
            XmlSerializer xs = new XmlSerializer(typeof(T));

            using (StringReader reader = new StringReader(xml))
            {
                try
                {
                    return (T)xs.Deserialize(reader);
                }
                catch (Exception)
                {
                    // Any parse failure, such as a partial reply or an unknown enum code, returns
                    // null for reference types.
                    return default;
                }
            }
        }

        public static string ToXML<T>(T obj)
        {
            XmlSerializer xs = new XmlSerializer(typeof(T));

            using (StringWriter writer = new StringWriter())
            using (var xmlWriter = new XmlFragmentWriter(writer))
            {
                xs.Serialize(xmlWriter, obj);

                return writer.ToString();
            }
        }
    }
}
