using System;
using System.Xml;

namespace DeckConfirmation
{
    /// <summary>
    /// This class represent data object of reagent information loaded from an xml file
    /// </summary>
    internal class CReagentForDeckLoc
    {

        //tags inside the reagent xml 
        private const string XMLSTR_ID = "Id";
        private const string XMLSTR_NAME = "Name";
        private const string XMLSTR_VOLUME = "Volume";
        private const string XMLSTR_DEADVOLUME = "DeadVolume";
        private const string XMLSTR_COMPUTEDVOLUME = "ComputedVolume";

        //data members
        private string m_ID;// Identifier for the reagant
        private string m_name;// Name of reagent liquid
        private string m_Volume;// Y naught
        private string m_DeadVolume;// Liquid area is checked only from this point in tube
        private float m_computedVolume;
        private bool m_IsComputeVolume;// Can compute how much reagent is needed to run the protocol. 
        //if false, the Y naught should be used


        /// <summary>
        /// Default no parameter contructor
        /// </summary>
        public CReagentForDeckLoc()
        {
            // Computed volume is the default; set IsComputeVolume to false to report the Volume
            // value instead.
            m_IsComputeVolume = true;
        }

        /// <summary>
        /// A method to load the object's memeber data from an XmlNode
        /// </summary>
        /// <param name="reagentInfoNode">The node to load member data from</param>
        public void Load(ref XmlNode reagentInfoNode)
        {
            // A null node leaves all members unchanged. Only Id, Name, Volume and DeadVolume are
            // read, matched case-sensitively. Other children, including ComputedVolume, are
            // ignored, and absent ones keep their previous value.
            string childNodeName;
            if (reagentInfoNode != null)
            {
                foreach (XmlNode node in reagentInfoNode.ChildNodes)
                {
                    //get the name of this child node
                    childNodeName = node.Name;
                    switch (childNodeName)
                    {
                        case XMLSTR_ID:
                            m_ID = Convert.ToString(node.InnerText);
                            break;
                        case XMLSTR_NAME:
                            m_name = Convert.ToString(node.InnerText);
                            break;
                        case XMLSTR_VOLUME:
                            m_Volume = Convert.ToString(node.InnerText);
                            break;
                        case XMLSTR_DEADVOLUME:
                            m_DeadVolume = Convert.ToString(node.InnerText);
                            break;

                    }
                }
            }

        }

        /// <summary>
        ///  A method to save the object's memeber data in to an XmlNode
        /// </summary>
        /// <param name="xmlDoc"> The XmlDocument for creating a new node element, save data to that node element</param>
        /// <param name="parentElement">The parent element to which a new node element belongs</param>
        /// <param name="includeComputedVolume"> A flag indicate whether the new node element contains a compute result</param>
        /// <param name="reagentIndex">Index number of reagent  info, it could be any except zero </param>
        public void Save(ref XmlDataDocument xmlDoc, ref XmlElement parentElement, bool includeComputedVolume, int reagentIndex)
        {
            // Does nothing when parentElement is null. xmlDoc must own parentElement, or
            // AppendChild throws ArgumentException. For index 2 this writes a tab, then
            // <ReagentInfo2> holding Id, Name, Volume, DeadVolume and optionally ComputedVolume,
            // each on its own tab-indented line.
            XmlElement childElement;
            XmlDocumentFragment fragNode;
            string spaceToken = "\n\t\t\t\t\t";

            //Check parameters
            if (parentElement != null)
            {
                fragNode = xmlDoc.CreateDocumentFragment();

                //create a new child element
                childElement = xmlDoc.CreateElement("ReagentInfo" + reagentIndex);

                //add a new line
                childElement.AppendChild(xmlDoc.CreateTextNode(spaceToken));
                //add an <id> child element
                XmlElement ID_Element = xmlDoc.CreateElement(XMLSTR_ID);
                ID_Element.InnerText = m_ID;
                childElement.AppendChild(ID_Element);

                //add a new line
                childElement.AppendChild(xmlDoc.CreateTextNode(spaceToken));

                //add a name element 
                ID_Element = null;
                ID_Element = xmlDoc.CreateElement(XMLSTR_NAME);
                ID_Element.InnerText = m_name;
                childElement.AppendChild(ID_Element);

                //add a new line
                childElement.AppendChild(xmlDoc.CreateTextNode(spaceToken));

                //add a volume element
                ID_Element = null;
                ID_Element = xmlDoc.CreateElement(XMLSTR_VOLUME);
                ID_Element.InnerText = Convert.ToString(m_Volume);
                childElement.AppendChild(ID_Element);

                //add a new line
                childElement.AppendChild(xmlDoc.CreateTextNode(spaceToken));

                //add a dead volume element
                ID_Element = null;
                ID_Element = xmlDoc.CreateElement(XMLSTR_DEADVOLUME);
                ID_Element.InnerText = Convert.ToString(m_DeadVolume);
                childElement.AppendChild(ID_Element);

                //add a new line
                childElement.AppendChild(xmlDoc.CreateTextNode(spaceToken));

                //add computed volume element
                ID_Element = null;
                // IsComputeVolume defaults to true, so GetComputedVolume's value is written unless
                // the flag was cleared; otherwise the Volume text is copied.
                if (includeComputedVolume)
                {
                    ID_Element = xmlDoc.CreateElement(XMLSTR_COMPUTEDVOLUME);
                    if (IsComputeVolume)
                        ID_Element.InnerText = Convert.ToString(GetComputedVolume());
                    else
                        ID_Element.InnerText = Convert.ToString(m_Volume);

                    childElement.AppendChild(ID_Element);

                    //add a new line
                    childElement.AppendChild(xmlDoc.CreateTextNode("\n\t\t\t\t"));
                    ID_Element = null;

                }

                // Appending the fragment moves its tab and element into parentElement and leaves
                // the fragment empty.
                fragNode.AppendChild(xmlDoc.CreateTextNode("\t"));
                fragNode.AppendChild(childElement);
                //set the list element as a child of the main root element
                parentElement.AppendChild(xmlDoc.CreateTextNode("\n\t\t\t"));
                parentElement.AppendChild(fragNode);

            }
        }

        /// <summary>
        /// Convert the ID to an alphabetical character
        /// </summary>
        /// <returns>An char represent different type of reagent</returns>
        private string IDtoAlpha()
        {
            // "1" to "4" map to "A" to "D"; any other ID gives an empty string.
            string alpha = string.Empty;
            switch (m_ID)
            {
                case "1":
                    alpha = "A";
                    break;
                case "2":
                    alpha = "B";
                    break;
                case "3":
                    alpha = "C";
                    break;
                case "4":
                    alpha = "D";
                    break;
            }
            return alpha;
        }

        /// <summary>
        /// format all the members of an object to a string
        /// </summary>
        /// <returns>A string contains all the members of this object</returns>
        public string ToString_Renamed()
        {
            string reagent, volume;
            if (IsComputeVolume)
            {
                // Adding 0.5 before Convert.ToInt16, which itself rounds, pushes values up, so 2.3
                // becomes 3. Values beyond the Int16 range throw OverflowException.
                volume = Convert.ToString(Convert.ToInt16(GetComputedVolume() + 0.5));
            }
            else
            {
                volume = Convert.ToString(m_Volume);
            }


            // For ID "2", name Buffer and volume 3 this gives "Reagent-B Name: Buffer", then
            // "Minimum Reagent-B Volume Required: 3 ml" and a blank line.
            reagent = "Reagent-" + IDtoAlpha() + " Name: " + m_name + "\n";

            reagent = reagent + "Minimum Reagent-" + IDtoAlpha() + " Volume Required: " + Convert.ToString(volume) + " ml\n\n";


            return reagent;
        }

        private float GetComputedVolume()
        {
            return 0F;
        }
        #region Getters/Setters
        public string ID
        {
            get { return m_ID; }
            set { m_ID = value; }
        }

        public string Name
        {
            get { return m_name; }
            set { m_name = value; }
        }

        public string Volume
        {
            get { return m_Volume; }
            set { m_Volume = value; }
        }

        public string DeadVolume
        {
            get { return m_DeadVolume; }
            set { m_DeadVolume = value; }
        }

        public bool IsComputeVolume
        {
            get { return m_IsComputeVolume; }
            set { m_IsComputeVolume = value; }
        }
        #endregion
    }
}
