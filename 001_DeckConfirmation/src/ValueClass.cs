/*
 * Holds the diagnostic switches read by the vision classes: replaying frames from files, recording
 * camera frames to files, showing intermediate displays, and the folder used. All switches are off
 * by default.
 */
namespace DeckConfirmation
{
    public class ValueClass
    {
        #region Members
        //-------------
        private bool _diagnosticInputFromFiles = false;
        private bool _diagnosticInputToFiles = false;
        private bool _diagnosticShowDisplays = false;
        /// <summary>
        /// Callers append file names straight onto this text, so it must end with a path separator.
        /// </summary>
        private string _diagnosticFileFolder = @"C:\";
        #endregion

        #region Getters/Setters
        public bool DiagnosticInputFromFiles
        {
            get { return _diagnosticInputFromFiles; }
            set { _diagnosticInputFromFiles = value; }
        }
        public bool DiagnosticInputToFiles
        {
            get { return _diagnosticInputToFiles; }
            set { _diagnosticInputToFiles = value; }
        }
        public bool DiagnosticShowDisplays
        {
            get { return _diagnosticShowDisplays; }
            set { _diagnosticShowDisplays = value; }
        }
        public string DiagnosticFileFolder
        {
            get { return _diagnosticFileFolder; }
            set { _diagnosticFileFolder = value; }
        }
        #endregion
    }
}
