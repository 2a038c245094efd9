/*
 * Holds one deck location's settings, which are its id, name, description, plate and consumable
 * details, maximum height, graphics file and reagent list, and moves them between XML and memory.
 * Load walks a location node's child elements by name and hands each ReagentInfo child under
 * Reagents to a CReagentForDeckLoc. Save rebuilds a DeckLocationInfo element in a fixed field
 * order, with newline and tab text nodes for indentation, and numbers the reagents from 1 as each
 * one saves itself. ToString builds a readable summary and looks up the proposed plate through
 * MainModule.m_ConsumablesManager. m_Reagents is only created in Load, so Load has to run before
 * Save or ToString.
 */
using System;
using System.Xml;
using System.Collections;

namespace DeckConfirmation
{
    public class CDeckConsumableInfo
    {
        private string m_ID; //the deck location
        private string m_LocationName; //name of "deck location" = deck slot or module (like plate processor)
        private string m_Desc;
        private bool m_PlateUsed;
        private string m_ConsumableDBType;
        private bool m_PlateChangeAllowed;
        private string m_PlateMfg; //retrieved from the xml for historical purposes only; can be recreated details by id anyway
        private string m_PlatePartNumber; //retrieved from the xml for historical purposes only; can be recreated details by id anyway
        private string m_PlateName;
        private string m_DeckItemName;
        /// <summary>
        /// Starts as null and is set to the loaded PlateName or through the setter; ToString looks
        /// up the consumable by this name, not by m_PlateName.
        /// </summary>
        private string m_PlateNameProposed = null; //used in DeckConfirmation for plate change allowed. propose a cst and then save consumable name
        private string m_PlateNameDefault; //same as platename...
        private double m_MaxConsumableHeight;
        /// <summary>
        /// Holds CReagentForDeckLoc objects, in the order their elements appear in the XML.
        /// </summary>
        private ArrayList m_Reagents; //contains reagents
        private string m_GraphicsFile;


        /// <summary>
        /// Sets most strings to empty and the flags to false; m_ID, m_GraphicsFile,
        /// m_PlateNameDefault and m_PlateNameProposed stay null, and m_Reagents stays unassigned
        /// until Load runs.
        /// </summary>
        public CDeckConsumableInfo()
        {
            m_LocationName = string.Empty;
            m_Desc = string.Empty;
            m_PlateUsed = false;
            m_ConsumableDBType = string.Empty;
            m_PlateChangeAllowed = false;
            m_PlateMfg = string.Empty;
            m_PlatePartNumber = string.Empty;
            m_PlateName = string.Empty;
            m_DeckItemName = string.Empty;
            m_MaxConsumableHeight = 0;
        }

        public string ID
        {
            get { return m_ID; }
        }

        public string LocationName
        {
            get { return m_LocationName; }
        }

        public string Description
        {
            get { return m_Desc; }
            set { m_Desc = value; }
        }

        public bool PlateUsed
        {
            get { return m_PlateUsed; }
        }

        public string ConsumableDBType
        {
            get { return m_ConsumableDBType; }
        }

        public bool PlateChangeAllowed
        {
            get { return m_PlateChangeAllowed; }
        }

        public string PlateMfg
        {
            get { return m_PlateMfg; }
        }

        public string PlatePartNumber
        {
            get { return m_PlatePartNumber; }
        }

        public string PlateName
        {
            get { return m_PlateName; }
            set { m_PlateName = value; }
        }

        public string DeckItemName
        {
            get { return m_DeckItemName; }
            set { m_DeckItemName = value; }
        }

        public string PlateNameProposed
        {
            get { return m_PlateNameProposed; }
            set { m_PlateNameProposed = value; }
        }

        public string PlateNameDefault
        {
            get { return m_PlateNameDefault; }
            set { m_PlateNameDefault = value; }
        }

        public ArrayList Reagents
        {
            get { return m_Reagents; }
        }

        public double MaxConsumableHeight
        {
            get { return m_MaxConsumableHeight; }
            set { m_MaxConsumableHeight = value; }
        }

        public string GraphicsFile
        {
            get { return m_GraphicsFile; }
        }


        /// <summary>
        /// Each call starts a new reagent list, so calling Load again drops the earlier reagents. A
        /// null node leaves that list empty but not null. Unrecognised element names are ignored,
        /// and if an element repeats, the later value overwrites the earlier one.
        /// </summary>
        public void Load(ref XmlNode childNode)
        {
            m_Reagents = new ArrayList();

            //get the current nodeName and then get the inner.text of it
            if (childNode != null)
            {
                foreach (XmlNode node in childNode.ChildNodes)
                {
                    switch (node.Name)
                    {
                        case "Id":
                            m_ID = Convert.ToString(node.InnerText);
                            break;

                        case "Name":
                            m_LocationName = Convert.ToString(node.InnerText);
                            break;

                        case "GraphicsFile":
                            m_GraphicsFile = node.InnerText;
                            break;

                        case "Description":
                            m_Desc = Convert.ToString(node.InnerText);
                            break;

                        case "PlateUsed":
                            // Convert.ToBoolean accepts only "True" or "False", ignoring case and
                            // surrounding whitespace; any other text throws a FormatException and
                            // stops the load partway through.
                            m_PlateUsed = Convert.ToBoolean(node.InnerText);
                            break;

                        case "ConsumableDatabaseType":
                            m_ConsumableDBType = Convert.ToString(node.InnerText);
                            break;

                        case "PlateChangeAllowed":
                            m_PlateChangeAllowed = Convert.ToBoolean(node.InnerText);
                            break;

                        case "PlateMfg":
                            m_PlateMfg = Convert.ToString(node.InnerText);
                            break;

                        case "PlatePartNumber":
                            m_PlatePartNumber = Convert.ToString(node.InnerText);
                            break;

                        case "PlateName":
                            m_PlateName = Convert.ToString(node.InnerText);
                            // The proposal begins equal to the plate that was loaded, so ToString
                            // shows the saved plate until something assigns a different proposal.
                            m_PlateNameProposed =  m_PlateName; //for now set it as existing plate name
                            break;

                        case "PlateNameDefault":
                            m_PlateNameDefault = Convert.ToString(node.InnerText);
                            break;

                        case "DeckItemName":
                            m_DeckItemName = Convert.ToString(node.InnerText);
                            break;

                        // If there are several Reagents elements, they all add to the same list,
                        // because the list is created once at the top of Load.
                        case "Reagents":
                            foreach (XmlNode reagentNodes in node.ChildNodes)
                            {
                                // This is a substring test, so any child whose name contains
                                // ReagentInfo is loaded. Other children, such as whitespace or
                                // comment nodes, are skipped.
                                if (reagentNodes.Name.Contains("ReagentInfo"))
                                {
                                    // The foreach variable can't be passed by ref, so the node is
                                    // copied into a local before the call.
                                    XmlNode reagNode = reagentNodes;
                                    CReagentForDeckLoc reag = new CReagentForDeckLoc();
                                    reag.Load(ref reagNode);
                                    m_Reagents.Add(reag);
                                }
                            }
                            break;

                        case "MaxConsumableHeight":
                            m_MaxConsumableHeight = Convert.ToDouble(node.InnerText);
                            break;
                    }
                }
            }
        }


        /// <summary>
        /// Writes nothing when parentElement is null. saveComputedVolume is passed unchanged to
        /// each reagent's Save.
        /// </summary>
        public void Save(ref XmlDataDocument xmlDoc, ref XmlElement parentElement, bool saveComputedVolume)
        {
            XmlElement consumableElement;
            XmlElement subElement;
            XmlDocumentFragment rootfragment;
            // Each field element is preceded by this newline plus three tabs, so the children line
            // up one level deeper than DeckLocationInfo.
            string spacer = "\n\t\t\t"; //main dbinfo is contained under 1 tab +\n


            if (parentElement != null)
            {
                rootfragment = xmlDoc.CreateDocumentFragment();
                // The parent gets "\n\t" and then this fragment's "\t", so the opening
                // DeckLocationInfo tag ends up on a new line indented by two tabs.
                rootfragment.AppendChild(xmlDoc.CreateTextNode("\t")); //to standardize with 3 tabs - all starting children with same tab

                consumableElement = xmlDoc.CreateElement("DeckLocationInfo");
                consumableElement.AppendChild(xmlDoc.CreateTextNode(spacer));
                subElement = xmlDoc.CreateElement("Id");
                subElement.InnerText = m_ID;
                consumableElement.AppendChild(subElement);
                consumableElement.AppendChild(xmlDoc.CreateTextNode(spacer));
                subElement = null;
                subElement = xmlDoc.CreateElement("Name");
                subElement.InnerText = m_LocationName;
                consumableElement.AppendChild(subElement);
                consumableElement.AppendChild(xmlDoc.CreateTextNode(spacer));
                subElement = null;
                subElement = xmlDoc.CreateElement("GraphicsFile");
                subElement.InnerText = m_GraphicsFile;
                consumableElement.AppendChild(subElement);
                consumableElement.AppendChild(xmlDoc.CreateTextNode(spacer));
                subElement = null;
                subElement = xmlDoc.CreateElement("Description");
                subElement.InnerText = m_Desc;
                consumableElement.AppendChild(subElement);
                consumableElement.AppendChild(xmlDoc.CreateTextNode(spacer));
                subElement = null;
                subElement = xmlDoc.CreateElement("PlateUsed");
                subElement.InnerText = Convert.ToString(m_PlateUsed);
                consumableElement.AppendChild(subElement);
                consumableElement.AppendChild(xmlDoc.CreateTextNode(spacer));
                subElement = null;
                subElement = xmlDoc.CreateElement("ConsumableDatabaseType");
                subElement.InnerText = m_ConsumableDBType;
                consumableElement.AppendChild(subElement);
                consumableElement.AppendChild(xmlDoc.CreateTextNode(spacer));
                subElement = null;
                subElement = xmlDoc.CreateElement("PlateChangeAllowed");
                subElement.InnerText = Convert.ToString(m_PlateChangeAllowed);
                consumableElement.AppendChild(subElement);
                consumableElement.AppendChild(xmlDoc.CreateTextNode(spacer));
                subElement = null;
                subElement = xmlDoc.CreateElement("PlateMfg");
                subElement.InnerText = m_PlateMfg;
                consumableElement.AppendChild(subElement);
                consumableElement.AppendChild(xmlDoc.CreateTextNode(spacer));
                subElement = null;
                subElement = xmlDoc.CreateElement("PlatePartNumber");
                subElement.InnerText = m_PlatePartNumber;
                consumableElement.AppendChild(subElement);
                consumableElement.AppendChild(xmlDoc.CreateTextNode(spacer));
                subElement = null;
                subElement = xmlDoc.CreateElement("PlateName");
                subElement.InnerText = m_PlateName;
                consumableElement.AppendChild(subElement);
                consumableElement.AppendChild(xmlDoc.CreateTextNode(spacer));
                subElement = null;
                subElement = xmlDoc.CreateElement("PlateNameDefault");
                subElement.InnerText = m_PlateNameDefault;
                consumableElement.AppendChild(subElement);
                consumableElement.AppendChild(xmlDoc.CreateTextNode(spacer));
                subElement = null;
                subElement = xmlDoc.CreateElement("DeckItemName");
                subElement.InnerText = m_DeckItemName;
                consumableElement.AppendChild(subElement);
                consumableElement.AppendChild(xmlDoc.CreateTextNode(spacer));
                subElement = null;
                subElement = xmlDoc.CreateElement("MaxConsumableHeight");
                subElement.InnerText = Convert.ToString(m_MaxConsumableHeight);
                consumableElement.AppendChild(subElement);
                // A shorter spacer comes before the Reagents element, so it sits one tab shallower
                // than the fields written above it.
                consumableElement.AppendChild(xmlDoc.CreateTextNode("\n\t\t"));
                subElement = null;
                // subElement is reused as the Reagents container and is passed by ref, so each
                // reagent appends its own element inside it.
                subElement = xmlDoc.CreateElement("Reagents");
                // Reagents are numbered by their list position, not by any stored id; three
                // reagents are saved with 1, 2 and 3.
                int ReagentMicroID = 1;
                foreach (CReagentForDeckLoc reag in m_Reagents)
                {
                    reag.Save(ref xmlDoc, ref subElement, saveComputedVolume, ReagentMicroID);
                    ReagentMicroID++;
                }
                // Text written before the closing Reagents tag, so that tag lands on its own line.
                subElement.AppendChild(xmlDoc.CreateTextNode("\n\t\t\t\t"));
                consumableElement.AppendChild(subElement);

                // Puts the closing DeckLocationInfo tag on a new line with two tabs of
                // indentation.
                consumableElement.AppendChild(xmlDoc.CreateTextNode("\n\t\t")); //closing node for this element, with tab as well
                subElement = null;
                rootfragment.AppendChild(consumableElement);
                parentElement.AppendChild(xmlDoc.CreateTextNode("\n\t")); //separate node and the closing tab
                parentElement.AppendChild(rootfragment);
            }
        }

        /// <summary>
        /// Always starts with the deck position. The name and description lines appear only when
        /// they are not empty, and a blank line follows them.
        /// </summary>
        public override string ToString()
        {
            string StrDLInfo = "Deck Position: " + m_ID + "\n";
            if (m_LocationName != string.Empty) StrDLInfo += "Deck Location Name: " + m_LocationName + "\n";
            if (m_Desc != string.Empty) StrDLInfo += "Description: " + m_Desc + "\n";
            StrDLInfo += "\n";

            CConsumable newConsumable;
            // Consumable details appear only when a plate is used, the proposed name differs from
            // string.Empty and the manager returns a consumable for that name. Otherwise the
            // section is left out with no message.
            if (m_PlateUsed) {
                if (m_PlateNameProposed != string.Empty) {
                    newConsumable = MainModule.m_ConsumablesManager.Consumable(m_PlateNameProposed);
                    if (newConsumable != null) {
                        StrDLInfo += "Consumable Information:\n";
                        StrDLInfo += "Manufacturer: " + newConsumable.MfgName + "\n";
                        StrDLInfo += "Name: " + newConsumable.Name + "\n";
                        StrDLInfo += "Description: " + newConsumable.Description + "\n\n";
                    }
                }
            }

            // The first pass only picks the heading. For example, with two reagents where one name
            // is empty, the text shows "Required Reagents:" and lists just the named one. If every
            // name is empty, or the list has no items, it shows the no-reagents line and lists
            // nothing.
            bool anyReagentNotEmpty = false; //used for reagents, just in case the microtiter is added as a reagent (tipbox for dualassn details)
            foreach (CReagentForDeckLoc reag in m_Reagents) {
                if (reag.Name != string.Empty) anyReagentNotEmpty = true;
            }

            if (anyReagentNotEmpty) StrDLInfo += "Required Reagents:\n";
            else StrDLInfo += "No Reagents required for this location\n";
            // The second pass applies the same non-empty name test, so reagents without a name are
            // never printed.
            foreach (CReagentForDeckLoc reag in m_Reagents) {
                if (reag.Name != string.Empty) StrDLInfo += reag.ToString_Renamed();
            }

            return StrDLInfo;
        }
    }
}
