namespace OneTouch.Properties
{
    /// <summary>
    /// The one-touch window's user settings: the notify sound file (in the program folder), whether
    /// it plays, and whether a popup is shown for each order received. Save keeps them for the
    /// next session.
    /// </summary>
    internal sealed class Settings : global::System.Configuration.ApplicationSettingsBase
    {
        /// <summary>
        /// Mono writes a setting that was not set as an empty value, so each is set before the save.
        /// </summary>
        public override void Save()
        {
            NotifyFileName = NotifyFileName;
            IsNotyfy = IsNotyfy;
            ShowPopup = ShowPopup;
            base.Save();
        }

        [global::System.Configuration.UserScopedSetting()]
        [global::System.Configuration.DefaultSettingValue("Notify.wav")]
        public string NotifyFileName
        {
            get { return (string)this["NotifyFileName"]; }
            set { this["NotifyFileName"] = value; }
        }

        [global::System.Configuration.UserScopedSetting()]
        [global::System.Configuration.DefaultSettingValue("True")]
        public bool IsNotyfy
        {
            get { return (bool)this["IsNotyfy"]; }
            set { this["IsNotyfy"] = value; }
        }

        [global::System.Configuration.UserScopedSetting()]
        [global::System.Configuration.DefaultSettingValue("True")]
        public bool ShowPopup
        {
            get { return (bool)this["ShowPopup"]; }
            set { this["ShowPopup"] = value; }
        }
    }
}
