namespace zalreLix.DueProcess.Service.My {
    /// <summary>
    /// The project's settings. It holds no settings yet; My.Settings returns this one instance.
    /// </summary>
    internal sealed class MySettings : global::System.Configuration.ApplicationSettingsBase {
        private static MySettings defaultInstance = (MySettings)global::System.Configuration.ApplicationSettingsBase.Synchronized(new MySettings());

        public static MySettings Default {
            get { return defaultInstance; }
        }
    }
}
