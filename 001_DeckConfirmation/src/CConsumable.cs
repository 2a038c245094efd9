/*
 * Holds one consumable's record: a name, float measurements for its body and wells, descriptive
 * strings, a colour and well shape, and four corner notch flags. Each value sits in a private
 * field behind a get/set property that reads or writes it with no checks. MainModule fetches a
 * record by name from CConsumablesManager and copies eight of these floats into host globals.
 */
namespace DeckConfirmation
{
    public class CConsumable
    {
        /// <summary>
        /// The empty constructor leaves every field at its default: null strings, zero floats and
        /// false flags. A record that is never filled therefore reports zero measurements and no
        /// notches.
        /// </summary>
        public CConsumable()
        {
        }

        private string m_name;
        /// <summary>
        /// No unit is stored or converted for any measurement. Each value reaches the host exactly
        /// as it was set.
        /// </summary>
        private float m_Height;
        private float m_Width;
        private float m_WellsDepth;
        private float m_WellsDiameter;
        private float m_TopHeight;
        private float m_T2StackingHeight;
        private float m_T2StackingOffset;
        private float m_DVDH;
        private float m_Volume;
        private string m_Description;
        private string m_mfgName;
        private float m_Density;
        private string m_Category;
        /// <summary>
        /// The four notch flags are independent and nothing enforces any combination of them.
        /// </summary>
        private bool m_NotchUL;
        private bool m_NotchLL;
        private bool m_NotchUR;
        private bool m_NotchLR;
        private string m_Color;

        /// <summary>
        /// The well shape is free text and is not validated.
        /// </summary>
        private string m_WellShape;

        //Properties
        public string Name
        {
            get { return m_name; }
            set { m_name = value; }
        }

        /// <summary>
        /// Setters assign without any range check, so negative or NaN dimensions are kept as given.
        /// </summary>
        public float Height
        {
            get { return m_Height; }
            set { m_Height = value; }
        }

        public float Width
        {
            get { return m_Width; }
            set { m_Width = value; }
        }
        /// <summary>
        /// MainModule publishes this value under the global cdb_WellHeight, not under a depth name.
        /// </summary>
        public float WellsDepth
        {
            get { return m_WellsDepth; }
            set { m_WellsDepth = value; }
        }
        public float WellsDiameter
        {
            get { return m_WellsDiameter; }
            set { m_WellsDiameter = value; }
        }

        public float TopHeight
        {
            get { return m_TopHeight; }
            set { m_TopHeight = value; }
        }
        public float T2StackingHeight
        {
            get { return m_T2StackingHeight; }
            set { m_T2StackingHeight = value; }
        }

        public float T2StackingOffset
        {
            get { return m_T2StackingOffset; }
            set { m_T2StackingOffset = value; }
        }

        /// <summary>
        /// MainModule copies this value to the global cdb_AvgDVDH.
        /// </summary>
        public float DVDH
        {
            get { return m_DVDH; }
            set { m_DVDH = value; }
        }

        /// <summary>
        /// MainModule copies this value to the global cdb_EstVolume.
        /// </summary>
        public float Volume
        {
            get { return m_Volume; }
            set { m_Volume = value; }
        }

        public string Description
        {
            get { return m_Description; }
            set { m_Description = value; }
        }

        public string MfgName
        {
            get { return m_mfgName; }
            set { m_mfgName = value; }
        }
        public float Density
        {
            get { return m_Density; }
            set { m_Density = value; }
        }
        public string Category
        {
            get { return m_Category; }
            set { m_Category = value; }
        }

        public bool NotchUL
        {
            get { return m_NotchUL; }
            set { m_NotchUL = value; }
        }

        public bool NotchLL
        {
            get { return m_NotchLL; }
            set { m_NotchLL = value; }
        }

        public bool NotchUR
        {
            get { return m_NotchUR; }
            set { m_NotchUR = value; }
        }

        public bool NotchLR
        {
            get { return m_NotchLR; }
            set { m_NotchLR = value; }
        }


        public string Color
        {
            get { return m_Color; }
            set { m_Color = value; }
        }

        public string WellShape
        {
            get { return m_WellShape; }
            set { m_WellShape = value; }
        }
  
    }

}
