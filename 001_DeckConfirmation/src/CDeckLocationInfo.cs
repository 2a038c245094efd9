/*
 * Reads and writes a deck layout XML file. Load parses the version, the layout name and a list of
 * DeckLocationInfo entries, and hands each entry's node to a new CDeckConsumableInfo, which fills
 * itself. Save rebuilds the same structure and lets each stored CDeckConsumableInfo append its own
 * element. Both directions share one fixed 24-slot array, filled from slot 1 upward, so slot 0
 * stays empty. Run Load before Save; otherwise the version and layout name are written as null and
 * every slot is skipped.
 */
using System;
using System.Windows.Forms;
using System.Xml;

namespace DeckConfirmation
{
    public class CDeckLocationInfo
    {
        private const short iRowOffset = 7;

        /// <summary>
        /// Slots are 1-based: the first parsed entry lands in slot 1, so at most 23 entries fit
        /// before the index runs past the end.
        /// </summary>
        private CDeckConsumableInfo[] m_deckConsumableInfo = new CDeckConsumableInfo[24];
        private Int16 m_DeckPosition;
        private string m_Version;
        private string m_LayoutName;
        private string m_ApplicationPath;

        public string ApplicationPath
        {
            get
            {
                return m_ApplicationPath;
            }
        }

        /// <summary>
        /// Returns the raw slot with no range check: loc 0 or any unfilled slot gives null, and a
        /// loc outside 0 to 23 throws IndexOutOfRangeException.
        /// </summary>
        public CDeckConsumableInfo deckConsumableInfo(int loc)
        {
            return m_deckConsumableInfo[loc];
        }

        public string LayoutName
        {
            get
            {
                return m_LayoutName;
            }
        }

        /// <summary>
        /// A backslash is always put between path and the fixed file name.
        /// </summary>
        public void LoadDeckLocationInformation(string path)
        {
            {
                Load(path + "\\DeckLocationInformation.xml");
            }
        }

        public void Load(string xmlFileName)
        {
            try
            {
                XmlDataDocument doc = new XmlDataDocument();
                // With no resolver, the parser does not fetch external DTDs or entities that the
                // file refers to.
                doc.XmlResolver = null;
                doc.Load(xmlFileName);

                XmlNode root = doc.DocumentElement;
                foreach (XmlNode b in root.ChildNodes)
                {
                    // Child elements with any other name fall through the switch and are ignored.
                    switch (b.Name)
                    {
                        case "Version":
                            m_Version = Convert.ToString(b.InnerText);
                            break;

                        case "LayoutName":
                            m_LayoutName = Convert.ToString(b.InnerText);
                            break;

                        case "DeckLocations":
                            short deckLocationCounter = 0;
                            CDeckConsumableInfo vDeckConsumableInfo;
                            foreach (XmlNode deckLocations in b.ChildNodes)
                            {
                                if (deckLocations.Name == "DeckLocationInfo")
                                {
                                    vDeckConsumableInfo = new CDeckConsumableInfo();
                                    XmlNode node = deckLocations;
                                    vDeckConsumableInfo.Load(ref node);
                                    // The counter goes up before the store, so entries go to slots
                                    // 1, 2, 3 and so on. A 24th entry would index past the array
                                    // and be reported by the catch below, and the entries already
                                    // stored are kept.
                                    deckLocationCounter = (short)(deckLocationCounter + 1);
                                    m_deckConsumableInfo[deckLocationCounter] = vDeckConsumableInfo;
                                }
                            }
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                // Failures are shown to the user and swallowed, so callers cannot tell a failed
                // load from a good one. Fields set before the failure keep their new values.
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// path and selAppName are joined with no separator, so path is expected to end with one;
        /// both ref parameters are only read. This route always passes false for
        /// saveComputedVolume.
        /// </summary>
        public void SaveDeckLocationInformation(ref string path, ref string selAppName)
        {
            Save(path + selAppName + "\\DeckLocationInformation.xml", false);
        }

        public void Save(string xmlFileName, bool saveComputedVolume)
        {
            XmlDataDocument doc = new XmlDataDocument();
            if (doc != null)
            {
                // Create the xml processing instruction that will go to the top of the file
                XmlNode xmlDeclarationNode = doc.CreateProcessingInstruction("xml", "version='1.0'");
                doc.AppendChild(xmlDeclarationNode);
                xmlDeclarationNode = null;

                XmlElement root = doc.CreateElement("DeckLocationInformation"); // create the root element
                doc.AppendChild(root); // append it to the document
                // These whitespace text nodes only indent the output; removing them changes the
                // formatting, not the content.
                root.AppendChild(doc.CreateTextNode("\n\t"));

                XmlElement element = doc.CreateElement("Version");
                element.InnerText = m_Version;
                root.AppendChild(element);
                root.AppendChild(doc.CreateTextNode("\n\t"));
                element = null;

                element = doc.CreateElement("LayoutName");
                element.InnerText = m_LayoutName;
                root.AppendChild(element);
                root.AppendChild(doc.CreateTextNode("\n\t"));
                element = null;

                XmlDocumentFragment docFrag = doc.CreateDocumentFragment();

                //-----------------------------------------------
                //      Create DeckLocations Element
                //-----------------------------------------------

                element = doc.CreateElement("DeckLocations");


                // Only slots 1 through 12 are written, and empty slots are skipped, so a file
                // loaded with more entries saves back with at most 12.
                for (short loc = 1; loc <= 12; loc++)
                {
                    if (m_deckConsumableInfo[loc] != null)
                        m_deckConsumableInfo[loc].Save(ref doc, ref element, saveComputedVolume);
                }

                element.AppendChild(doc.CreateTextNode("\n\t"));
                docFrag.AppendChild(element);
                root.AppendChild(docFrag);
                root.AppendChild(doc.CreateTextNode("\n"));

                // XmlDocument.Save overwrites any existing file at xmlFileName. Unlike Load, this
                // method lets exceptions reach the caller.
                doc.Save(xmlFileName);

                root = null;
                doc = null;
                element = null;
                docFrag = null;
            }
        }
    }
}
