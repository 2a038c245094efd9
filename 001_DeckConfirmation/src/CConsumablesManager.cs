/*
 * Turns a master consumables list, fetched once through clsConsumablesAPI in the constructor, into
 * a dictionary of CConsumable objects keyed by name. The constructor leaves that dictionary empty,
 * so LoadConsumables must run before Consumable or ConsumableDict return anything. Each load call
 * adds its matches to the same dictionary without clearing it, so several filters can be applied
 * in turn and their entries build up. GetMasterConsumable skips the dictionary and searches the
 * raw master array.
 */
using System;
using System.Collections.Generic;
using MileVia.Shared.Consumables;

namespace DeckConfirmation
{    
    public class CConsumablesManager
    {
        /// <summary>
        /// Filled by reference in the constructor; every loop over it starts at index 1, so element
        /// 0 is never read.
        /// </summary>
        private clsConsumable[] m_MasterConsumablesList;
        /// <summary>
        /// Keyed by ConsumableName; the constructor creates it empty and only LoadConsumables adds
        /// to it.
        /// </summary>
        private Dictionary<string, CConsumable> m_ConsumableDict;

        /// <summary>
        /// Returns null for a name that has not been loaded, rather than throwing.
        /// </summary>
        public CConsumable Consumable(string Name)
        {
            if (m_ConsumableDict.ContainsKey(Name))
                return m_ConsumableDict[Name];
            return null;
        }
        

        public CConsumablesManager()
        {            
            try
            {
                clsConsumablesAPI cCnsAPI = new clsConsumablesAPI();
                cCnsAPI.Get_All_Consumables(ref m_MasterConsumablesList);
                m_ConsumableDict = new Dictionary<string, CConsumable>();
            }
            catch (Exception e)
            {
                // Any failure, including an API error, surfaces as a plain Exception that carries
                // only the inner message.
                throw new Exception("There was an error loading master Consumables: " + e.Message);
            }
        }


        /// <summary>
        /// screeningWords is read as "Category,Density": "Plate,96" loads entries whose Category is
        /// "Plate" and whose Density equals 96. An empty string loads every entry.
        /// </summary>
        public void LoadConsumables(ref string screeningWords)
        {
            try
            {
                string[] sSplited = null;
                char[] cSplitChars = { ',' };

                if (screeningWords != "")
                {
                    sSplited = screeningWords.Split(cSplitChars);
                }
                else
                {
                    // The placeholder only gives the split two elements so the bound check below
                    // passes; the match itself then relies on screeningWords being empty.
                    string tmp = "x,1";
                    sSplited = tmp.Split(cSplitChars);
                }

                // Text without a comma splits into one element, so nothing is loaded.
                if (sSplited.GetUpperBound(0) >= 1)
                {
                    for (int i = 1; i <= m_MasterConsumablesList.GetUpperBound(0); i++)
                    {
                        // The non-short-circuit | and & evaluate every operand, so the density
                        // text is converted for each entry even when no filter applies. A density
                        // that is not an integer, such as "96.5", throws, and the catch below
                        // rethrows it.
                        if ((screeningWords == "") | ((sSplited[0] == m_MasterConsumablesList[i].Category) & (Convert.ToInt16(sSplited[1]) == Convert.ToDouble(m_MasterConsumablesList[i].Density))))
                        {
                            // When a name is already present, the first entry is kept and later
                            // duplicates are ignored.
                            if (!m_ConsumableDict.ContainsKey(m_MasterConsumablesList[i].ConsumableName))
                            {
                                CConsumable cConsumable = new CConsumable();
                                cConsumable.Name = m_MasterConsumablesList[i].ConsumableName;
                                cConsumable.Height = m_MasterConsumablesList[i].Height;
                                cConsumable.Width = m_MasterConsumablesList[i].Width;
                                cConsumable.WellsDiameter = m_MasterConsumablesList[i].WellsDiameter;
                                cConsumable.WellsDepth = m_MasterConsumablesList[i].WellsDepth;
                                cConsumable.TopHeight = m_MasterConsumablesList[i].TopHeight;
                                cConsumable.T2StackingHeight = m_MasterConsumablesList[i].T2StackingHeight;
                                cConsumable.T2StackingOffset = m_MasterConsumablesList[i].T2StackingOffset;
                                cConsumable.Description = m_MasterConsumablesList[i].ConsumableDescription;
                                cConsumable.MfgName = m_MasterConsumablesList[i].Manufacturer;
                                cConsumable.WellShape = m_MasterConsumablesList[i].WellShape;
                                cConsumable.Density = Convert.ToSingle(m_MasterConsumablesList[i].Density);
                                cConsumable.Category = m_MasterConsumablesList[i].Category;
                                cConsumable.NotchUL = m_MasterConsumablesList[i].NotchUL;
                                cConsumable.NotchLL = m_MasterConsumablesList[i].NotchLL;
                                cConsumable.NotchUR = m_MasterConsumablesList[i].NotchUR;
                                cConsumable.NotchLR = m_MasterConsumablesList[i].NotchLR;
                                cConsumable.Color = m_MasterConsumablesList[i].Color;
                                // Lids and tip boxes get zero volume and zero dVdH, whatever the
                                // master record holds.
                                if ((m_MasterConsumablesList[i].Category == "Lid") || (m_MasterConsumablesList[i].Category == "Tip Box"))
                                {
                                    cConsumable.DVDH = 0;
                                    cConsumable.Volume = 0;
                                }
                                else
                                {
                                    cConsumable.DVDH = m_MasterConsumablesList[i].dVdH;
                                    cConsumable.Volume = m_MasterConsumablesList[i].Volume;
                                }
                                m_ConsumableDict.Add(m_MasterConsumablesList[i].ConsumableName, cConsumable);
                            }
                        }
                    }                    
                }
            }
            catch (Exception e)
            {
                throw new Exception("There was an error loading Consumables: " + e.Message);
            }

        }

        public Dictionary<string, CConsumable> ConsumableDict
        {
            get
            {
                return m_ConsumableDict;
            }
        }

        /// <summary>
        /// Does a linear search of the master array by exact, case-sensitive name and returns null
        /// when nothing matches. The ref parameter is only read.
        /// </summary>
        public clsConsumable GetMasterConsumable(ref string Name)
        {
            for (int i = 1; i <= m_MasterConsumablesList.GetUpperBound(0); i++)
            {
                if (m_MasterConsumablesList[i].ConsumableName == Name)
                    return m_MasterConsumablesList[i];
            }
            return null;
        }

    }
}
