/*
 * Wraps XmlTextWriter so that serializer output has neither the XML declaration nor the xmlns:xsd
 * and xmlns:xsi attributes XmlSerializer adds to the root, leaving each command as a bare element.
 */
using System.IO;
using System.Text;

namespace STSPluginLib.XML
{
    public class XmlFragmentWriter : System.Xml.XmlTextWriter
    {
        #region Constructors

        public XmlFragmentWriter(TextWriter w) : base(w)
        {
        }

        public XmlFragmentWriter(Stream w, Encoding encoding) : base(w, encoding)
        {
        }

        public XmlFragmentWriter(string filename, Encoding encoding) : base(new FileStream(filename, FileMode.Create, FileAccess.Write, FileShare.None), encoding)
        {
        }

        #endregion Constructors

        /// <summary>
        /// Set while a dropped namespace attribute is open, so its value and its end are swallowed;
        /// it is reset when that attribute ends.
        /// </summary>
        private bool _skip = false;

        public override void WriteStartAttribute(string prefix, string localName, string ns)
        {
            // Only these two prefixed declarations are dropped; every other attribute passes
            // through unchanged.
            if (prefix == "xmlns" && (localName == "xsd" || localName == "xsi"))
            {
                _skip = true;
            }
            else
                base.WriteStartAttribute(prefix, localName, ns);
        }

        public override void WriteString(string text)
        {
            if (_skip)
                return;
            base.WriteString(text);
        }

        public override void WriteEndAttribute()
        {
            if (_skip)
            {
                _skip = false;
            }
            else
                base.WriteEndAttribute();
        }

        /// <summary>
        /// Skipping this keeps the XML declaration header out of every command.
        /// </summary>
        public override void WriteStartDocument()
        {
            //do nothing
        }
    }
}
