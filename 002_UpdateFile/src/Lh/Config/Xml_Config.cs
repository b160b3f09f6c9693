/*
 * Keeps settings in an XML file as a tree of elements under one root, addressed by slash-separated
 * paths such as "a/b/c". The constructor either loads the file or builds an empty document with a
 * declaration and a root, and every later call works on that in-memory document. Write,
 * Write_Attribute and Remove walk the path, change the tree and save the whole document back to
 * the same file straight away. Read and Read_Attribute walk it without changing anything and fall
 * back to a caller-supplied default. The indexer stores connection strings under a fixed path
 * prefix and passes values through the DES helper in both directions.
 */
using System;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Xml;

namespace UpdateFile.Lh.Config {

    public class Xml_Config {
        private const string DefaultFileName = "UNREADABLE_DEFAULT_FILE";
        private const string XmlVersion = "1.0";
        private const string XmlEncoding = "utf-8";
        private const string RootElementName = "UNREADABLE_ROOT_ELEMENT";
        private const string ConnectionStringPath = "UNREADABLE_CONNECTION_PATH";
        private const string DesKey = "YOUR_DES_KEY";

        /// <summary>
        /// Every save writes here. The path is fixed at construction and is not changed by
        /// replacing XmlDocument.
        /// </summary>
        private string xmlFilePath;

        private XmlDocument xmlDocument;

        public Xml_Config(string xmlfilename = "") {
            xmlFilePath = "";
            if (string.IsNullOrWhiteSpace(xmlfilename)) {
                xmlFilePath = Application.StartupPath + DefaultFileName;
            } else {
                xmlFilePath = xmlfilename;
            }

            xmlDocument = new XmlDocument();
            // With a null resolver, Load does not fetch external DTDs or entities that the file
            // references.
            xmlDocument.XmlResolver = null;
            if (File.Exists(xmlFilePath)) {
                xmlDocument.Load(xmlFilePath);
            } else {
                XmlNode declaration = xmlDocument.CreateXmlDeclaration(XmlVersion, XmlEncoding, null);
                xmlDocument.AppendChild(declaration);
            }

            // This is needed for the freshly created document, because every path walk starts from
            // DocumentElement and would fail on null.
            if (xmlDocument.DocumentElement == null) {
                XmlElement root = xmlDocument.CreateElement(RootElementName);
                xmlDocument.AppendChild(root);
            }
        }

        /// <summary>
        /// Missing elements on the path are created, so writing "a/b" into an empty root gives
        /// &lt;a&gt;&lt;b&gt;content&lt;/b&gt;&lt;/a&gt;. Where sibling elements share a name,
        /// element[name] follows only the first one. Setting InnerText replaces any child elements
        /// of the final node.
        /// </summary>
        public void Write(string groupby, string content) {
            string[] names = groupby.Split(new char[] { '/' });
            XmlElement element = xmlDocument.DocumentElement;
            for (int i = 0; i < names.Length; i++) {
                string name = names[i];
                XmlElement node = element[name];
                if (node == null) {
                    XmlElement child = xmlDocument.CreateElement(name);
                    element.AppendChild(child);
                    element = child;
                } else {
                    element = node;
                }
            }
            element.InnerText = content;
            xmlDocument.Save(xmlFilePath);
        }

        public void Write_Attribute(string groupby, string AttributeName, string content) {
            string[] names = groupby.Split(new char[] { '/' });
            XmlElement element = xmlDocument.DocumentElement;
            for (int i = 0; i < names.Length; i++) {
                string name = names[i];
                XmlElement node = element[name];
                if (node == null) {
                    XmlElement child = xmlDocument.CreateElement(name);
                    element.AppendChild(child);
                    element = child;
                } else {
                    element = node;
                }
            }

            // An existing attribute is updated in place, otherwise it is added. Either way the
            // attribute ends up holding content.
            if (element.Attributes[AttributeName] != null) {
                element.Attributes[AttributeName].Value = content;
            } else {
                element.SetAttribute(AttributeName, content);
            }
            xmlDocument.Save(xmlFilePath);
        }

        /// <summary>
        /// The walk stops at the first missing segment and returns the default. Text that is empty
        /// or only whitespace also gives the default, so "  " stored under a/b read with default
        /// "x" returns "x". InnerText joins the text of all descendants.
        /// </summary>
        public string Read(string groupby, string defaultvales = "") {
            string[] names = groupby.Split(new char[] { '/' });
            XmlElement element = xmlDocument.DocumentElement;
            for (int i = 0; i < names.Length; i++) {
                XmlElement node = element[names[i]];
                if (node != null) {
                    element = node;
                } else {
                    return defaultvales;
                }
            }

            string value = element.InnerText;
            if (string.IsNullOrWhiteSpace(value)) {
                value = defaultvales;
            }
            return value;
        }

        public string Read_Attribute(string groupby, string AttributesName, string defaultvales = "") {
            string[] names = groupby.Split(new char[] { '/' });
            XmlElement element = xmlDocument.DocumentElement;
            for (int i = 0; i < names.Length; i++) {
                XmlElement node = element[names[i]];
                if (node != null) {
                    element = node;
                } else {
                    return defaultvales;
                }
            }

            XmlAttribute attribute = element.Attributes[AttributesName];
            // A path that exists but lacks the attribute is treated like a missing path.
            if (attribute == null) {
                return defaultvales;
            }

            string value = attribute.Value;
            if (string.IsNullOrWhiteSpace(value)) {
                value = defaultvales;
            }
            return value;
        }

        /// <summary>
        /// Setting this swaps the document that every method reads and writes, while the file path
        /// stays the same. The next save therefore overwrites the file with the new document.
        /// </summary>
        public XmlDocument XmlDocument {
            get {
                return xmlDocument;
            }
            set {
                xmlDocument = value;
            }
        }

        /// <summary>
        /// The name is appended straight to the prefix with no separator added. On get, any
        /// exception from reading or decoding yields "" instead of propagating.
        /// </summary>
        [IndexerName("ConnectionString")]
        public string this[string connanme = "default"] {
            get {
                try {
                    string value = Read(ConnectionStringPath + connanme, "");
                    value = UpdateFile.Lh.Security.DES.Decode(value, DesKey);
                    return value;
                } catch (Exception) {
                    return "";
                }
            }
            set {
                // The value is encoded before it is stored, and Write already saves the file.
                Write(ConnectionStringPath + connanme, UpdateFile.Lh.Security.DES.Encode(value, DesKey));
                xmlDocument.Save(xmlFilePath);
            }
        }

        /// <summary>
        /// If any segment is missing, nothing is removed and nothing is saved. Otherwise the final
        /// element is removed together with its whole subtree. The walk takes at least one step
        /// below the root, so the root itself is never removed.
        /// </summary>
        public void Remove(string VParaName) {
            string[] names = VParaName.Split(new char[] { '/' });
            XmlElement element = xmlDocument.DocumentElement;
            for (int i = 0; i < names.Length; i++) {
                XmlElement node = element[names[i]];
                if (node == null) {
                    return;
                }
                element = node;
            }
            element.ParentNode.RemoveChild(element);
            xmlDocument.Save(xmlFilePath);
        }
    }
}
