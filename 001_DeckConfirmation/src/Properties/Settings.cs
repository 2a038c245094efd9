namespace DeckConfirmation.Properties
{
    /// <summary>
    /// The part's settings, as 009 keeps its own: SQLDBConn is the connection string of the
    /// database that holds table VisionData (applicationSettings of the program's .config file; Mono
    /// reads no userSettings from it).
    /// </summary>
    internal sealed class Settings : global::System.Configuration.ApplicationSettingsBase
    {
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string SQLDBConn
        {
            get { return ((string)(this["SQLDBConn"])); }
            set { this["SQLDBConn"] = value; }
        }
    }
}
