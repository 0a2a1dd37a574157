// Stand-in for the system's SAX XML reader (MSXML's SAXXMLReader, a COM class that Mono does not
// have), written from its callers: TGIS_XML hands it the kernel's SAX handlers (T_SaxHandler and
// the GML, GPX, KML and WMS readers derived from it). It reads with System.Xml's XmlReader and
// fires the content handler's callbacks in document order, with the reader's default features
// (namespaces on, xmlns attributes reported through start/endPrefixMapping only).
using System.Collections.Generic;
using System.Xml;

namespace LorlaRel.Sys.Xml
{
    /// <summary>SAX reader over System.Xml's XmlReader, with the IVBSAXXMLReader surface.</summary>
    public class SaxXmlReader : IVBSAXXMLReader
    {
        private readonly Dictionary<string, bool> features = new Dictionary<string, bool>();
        private readonly Dictionary<string, object> properties = new Dictionary<string, object>();

        public Elrevia.Delphi.WordBool getFeature(string strName)
        {
            bool value;
            features.TryGetValue(strName, out value);
            return value;
        }

        /// <summary>
        /// The stored value is only handed back by getFeature and is never read while parsing.
        /// Namespace handling is fixed on and xmlns attributes are never listed among an element's
        /// attributes, whatever is put here, unlike MSXML, which honours features such as
        /// namespace-prefixes.
        /// </summary>
        public void putFeature(string strName, Elrevia.Delphi.WordBool fValue)
        {
            features[strName] = fValue;
        }

        public object getProperty(string strName)
        {
            object value;
            properties.TryGetValue(strName, out value);
            return value;
        }

        /// <summary>
        /// Values are only stored for getProperty and never affect parsing. For example, a lexical
        /// handler put here is never called, so comments never reach any handler, whereas MSXML
        /// reports comments to a lexical handler set through this property.
        /// </summary>
        public void putProperty(string strName, object varValue)
        {
            properties[strName] = varValue;
        }

        public IVBSAXEntityResolver entityResolver { get; set; }
        public IVBSAXContentHandler contentHandler { get; set; }
        /// <summary>
        /// The entity resolver and DTD handler are stored but never called, and the DTD is skipped
        /// by the reader settings. MSXML reports notation and unparsed-entity declarations to a DTD
        /// handler and resolves entities through the resolver.
        /// </summary>
        public IVBSAXDTDHandler dtdHandler { get; set; }
        public IVBSAXErrorHandler errorHandler { get; set; }
        public string baseURL { get; set; }
        public string secureBaseURL { get; set; }

        /// <summary>Parses XML text (a string), a byte array or a .NET stream.</summary>
        public void parse(object varInput)
        {
            XmlReaderSettings settings = Settings();
            if (varInput is byte[])
                varInput = new System.IO.MemoryStream((byte[])varInput);
            if (varInput is System.IO.Stream)
            {
                using (XmlReader reader = XmlReader.Create((System.IO.Stream)varInput, settings, baseURL))
                    Run(reader);
            }
            else
            {
                using (XmlReader reader = XmlReader.Create(new System.IO.StringReader(varInput == null ? "" : varInput.ToString()), settings, baseURL))
                    Run(reader);
            }
        }

        /// <summary>Parses the document at a URL or a file path.</summary>
        public void parseURL(string strURL)
        {
            using (XmlReader reader = XmlReader.Create(strURL, Settings()))
                Run(reader);
        }

        private static XmlReaderSettings Settings()
        {
            XmlReaderSettings settings = new XmlReaderSettings();
            settings.DtdProcessing = DtdProcessing.Ignore;
            settings.XmlResolver = null;
            settings.IgnoreWhitespace = false;
            settings.IgnoreComments = true;
            return settings;
        }

        private void Run(XmlReader reader)
        {
            IVBSAXContentHandler handler = contentHandler;
            Locator locator = new Locator(reader);
            Stack<List<string>> prefixes = new Stack<List<string>>();
            try
            {
                if (handler != null)
                {
                    handler._Set_documentLocator(locator);
                    handler.startDocument();
                }
                while (reader.Read())
                {
                    if (handler == null)
                        continue;
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element:
                            StartElement(reader, handler, prefixes);
                            break;
                        case XmlNodeType.EndElement:
                            EndElement(reader.NamespaceURI, reader.LocalName, reader.Name, handler, prefixes);
                            break;
                        case XmlNodeType.Text:
                        case XmlNodeType.CDATA:
                        case XmlNodeType.Whitespace:
                        case XmlNodeType.SignificantWhitespace:
                            string text = reader.Value;
                            handler.characters(ref text);
                            break;
                        case XmlNodeType.ProcessingInstruction:
                            string target = reader.Name;
                            string data = reader.Value;
                            handler.processingInstruction(ref target, ref data);
                            break;
                    }
                }
                if (handler != null)
                    handler.endDocument();
            }
            catch (XmlException ex)
            {
                if (errorHandler != null)
                {
                    string message = ex.Message;
                    // The error code passed is the HResult of the .NET XmlException, not one of
                    // MSXML's parser error codes, so a handler that tests for particular MSXML
                    // codes will not match it.
                    errorHandler.fatalError(locator, ref message, ex.HResult);
                }
                throw;
            }
        }

        private static void StartElement(XmlReader reader, IVBSAXContentHandler handler, Stack<List<string>> prefixes)
        {
            string uri = reader.NamespaceURI;
            string localName = reader.LocalName;
            string qName = reader.Name;
            bool empty = reader.IsEmptyElement;
            List<string> mapped = new List<string>();
            Attributes attributes = new Attributes();
            if (reader.MoveToFirstAttribute())
            {
                do
                {
                    if (reader.NamespaceURI == "http://www.w3.org/2000/xmlns/")
                    {
                        string prefix = reader.Prefix == "xmlns" ? reader.LocalName : "";
                        string nsUri = reader.Value;
                        handler.startPrefixMapping(ref prefix, ref nsUri);
                        mapped.Add(prefix);
                    }
                    else
                        attributes.Add(reader.NamespaceURI, reader.LocalName, reader.Name, reader.Value);
                } while (reader.MoveToNextAttribute());
                reader.MoveToElement();
            }
            prefixes.Push(mapped);
            handler.startElement(ref uri, ref localName, ref qName, attributes);
            if (empty)
                EndElement(uri, localName, qName, handler, prefixes);
        }

        private static void EndElement(string uri, string localName, string qName, IVBSAXContentHandler handler, Stack<List<string>> prefixes)
        {
            handler.endElement(ref uri, ref localName, ref qName);
            foreach (string mapped in prefixes.Pop())
            {
                string prefix = mapped;
                handler.endPrefixMapping(ref prefix);
            }
        }

        /// <summary>The attributes of one start tag, copied out of the reader.</summary>
        private class Attributes : IVBSAXAttributes
        {
            private readonly List<string[]> items = new List<string[]>();

            public void Add(string uri, string localName, string qName, string value)
            {
                items.Add(new string[] { uri, localName, qName, value });
            }

            public int length { get { return items.Count; } }
            public string getURI(int nIndex) { return items[nIndex][0]; }
            public string getLocalName(int nIndex) { return items[nIndex][1]; }
            public string getQName(int nIndex) { return items[nIndex][2]; }

            public int getIndexFromName(string strURI, string strLocalName)
            {
                return items.FindIndex(a => a[0] == (strURI ?? "") && a[1] == strLocalName);
            }

            public int getIndexFromQName(string strQName)
            {
                return items.FindIndex(a => a[2] == strQName);
            }

            public string getType(int nIndex) { return "CDATA"; }
            public string getTypeFromName(string strURI, string strLocalName) { return "CDATA"; }
            public string getTypeFromQName(string strQName) { return "CDATA"; }
            public string getValue(int nIndex) { return items[nIndex][3]; }

            public string getValueFromName(string strURI, string strLocalName)
            {
                return getValue(Index(getIndexFromName(strURI, strLocalName)));
            }

            public string getValueFromQName(string strQName)
            {
                return getValue(Index(getIndexFromQName(strQName)));
            }

            private static int Index(int index)
            {
                if (index < 0)
                    throw new System.ArgumentException("no such attribute");
                return index;
            }
        }

        /// <summary>The position of the reader, for the handler's document locator.</summary>
        private class Locator : IVBSAXLocator
        {
            private readonly XmlReader reader;

            public Locator(XmlReader reader)
            {
                this.reader = reader;
            }

            public int columnNumber
            {
                get { IXmlLineInfo info = reader as IXmlLineInfo; return info == null ? 0 : info.LinePosition; }
            }

            public int lineNumber
            {
                get { IXmlLineInfo info = reader as IXmlLineInfo; return info == null ? 0 : info.LineNumber; }
            }

            public string publicId { get { return ""; } }
            public string systemId { get { return reader.BaseURI; } }
        }
    }
}
