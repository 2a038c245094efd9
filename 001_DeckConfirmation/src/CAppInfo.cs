//this class and all its elements are what is saved in the deck
namespace DeckConfirmation
{
    /// <summary>
    /// Holds the selected application name and its deck locations.
    /// </summary>
    public class CAppInfo
    {
        private string m_applicationName;
        private CDeckLocationInfo m_DeckLocationInfo;


        public CDeckLocationInfo DeckLocations
        {
            get { return m_DeckLocationInfo; }
        }

        public void LoadCurrentApplicationData(ref string selAppName, ref string CertifiedFolder, ref string userFolder)
        {
            // With an empty name nothing is loaded, and DeckLocations keeps its earlier value.
            if (selAppName != "") //only load things if an app has been selected - from combobox value of selected index
            {
                m_applicationName = selAppName;

                //load all deck locations assoc with this app
                m_DeckLocationInfo = new CDeckLocationInfo();
                // Only the certified folder is passed on.
                m_DeckLocationInfo.LoadDeckLocationInformation(CertifiedFolder);
            }
        }
    }
}
