using System;

namespace DeckConfirmation
{
    /// <summary>
    /// Holds one feature's outcome for display or reporting. Nothing here is computed; each member
    /// is a plain field behind a property.
    /// </summary>
    public class CVisionFeature 
    {
        // Class members
        //---------------
        private string _feature;            // Holds feature being checked out of the VisionParameter namespace. 
        private string _deckLocation;       // i.e. A1
        private string _locValues;
        private string _expectedOrActualValues; // String representation of measured value compared to expected value. 
        private RecResult _rr;
        private bool _errorFlag;            // True/False
        private object _diagnose;           // Different data types, based on feature being checked.
        private object _image0;             // Embedded Images.
        private object _image1;
        private object _image2;
        private object _image3;
        /// <summary>
        /// These are filled separately from Image0-3; nothing in this class converts between the
        /// two forms.
        /// </summary>
        private string _serializedImage0;   // String representation of Embedded images
        private string _serializedImage1;
        private string _serializedImage2;
        private string _serializedImage3;

        /// <summary>
        /// Holds the recognition result of one vision feature.
        /// </summary>
        /// <param name="feature">Feature the recognition result was performed, i.e. Barcodes, Tips, etc</param>
        /// <param name="deckLocation">for example, A1, A3, B4, etc. Only used in DECKLABELS & BARCODES</param>
        /// <param name="expectedOrActualValues">String representation of measured value compared to expected value.</param>
        /// <param name="rr">RecResult class.</param>
        /// <param name="errorFlag">True/False</param>
        /// <param name="diagnose">Data structures that are specific to each Vision feature, and are only used in debug.</param>
        /// <param name="image0">Images...different based on what feature is being used.</param>
        /// <param name="image1"></param>
        /// <param name="image2"></param>
        /// <param name="image3"></param>
        public CVisionFeature(string feature, string deckLocation, string expectedOrActualValues, RecResult rr, 
            bool errorFlag, ref Object diagnose, ref Object image0, ref Object image1, ref Object image2, ref Object image3)
        {
            // The ref parameters are only read. The diagnose and image objects are stored as
            // references, not copied, so the caller and this instance share them. _locValues and
            // the serialized image strings are not set here and stay null until assigned.
            _feature = feature;
            _deckLocation = deckLocation;
            _expectedOrActualValues = expectedOrActualValues;
            _rr = rr;
            _errorFlag = errorFlag;
            _diagnose = diagnose;
            _image0 = image0;
            _image1 = image1;
            _image2 = image2;
            _image3 = image3;
        }

        /// <summary>
        /// A result with one image; the other three image slots stay null.
        /// </summary>
        public CVisionFeature(string feature, string deckLocation, string expectedOrActualValues, RecResult rr,
            bool errorFlag, Object diagnose, Object image0)
        {
            _feature = feature;
            _deckLocation = deckLocation;
            _expectedOrActualValues = expectedOrActualValues;
            _rr = rr;
            _errorFlag = errorFlag;
            _diagnose = diagnose;
            _image0 = image0;
        }


        /// <summary>
        /// Getters and Setters
        /// </summary>
        public object Image0
        {
            get{return _image0;}
            set{_image0 = value;}
        }

        public object Image1
        {
            get{return _image1;}
            set{_image1 = value;}
        }

        public object Image2
        {
            get{return _image2;}
            set{_image2 = value;}
        }

        public object Image3
        {
            get{return _image3;}
            set{_image3 = value;}
        }

        public string SerializedImage0
        {
            get { return _serializedImage0; }
            set { _serializedImage0 = value; }
        }

        public string SerializedImage1
        {
            get { return _serializedImage1; }
            set { _serializedImage1 = value; }
        }

        public string SerializedImage2
        {
            get { return _serializedImage2; }
            set { _serializedImage2 = value; }
        }

        public string SerializedImage3
        {
            get { return _serializedImage3; }
            set { _serializedImage3 = value; }
        }

        public string Feature
        {
            get{return _feature;}
            set{_feature = value;}
        }

        public string DeckLocation
        {
            get{return _deckLocation;}
            set{_deckLocation = value;}
        }

        // This will show the actual value as compared to the expected value.
        public string ExpectedOrActualValues
        {
            get{return _expectedOrActualValues;}
            set{_expectedOrActualValues = value;}
        }

        public bool ErrorFlag
        {
            get{return _errorFlag;}
            set{_errorFlag = value;}
        }

        public object Diagnose
        {
            get{return _diagnose;}
            set{_diagnose = value;}
        }

        public RecResult RR
        {
            get{return _rr;}
            set{_rr = value;}
        }
    }
}
