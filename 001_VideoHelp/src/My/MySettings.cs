namespace Video_Help.My {
    // The application settings class that MySettingsProperty hands out. The commands keep their
    // settings in the registry, so it holds no settings of its own.
    internal sealed partial class MySettings : global::System.Configuration.ApplicationSettingsBase {

        private static MySettings defaultInstance = ((MySettings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new MySettings())));

        public static MySettings Default {
            get {
                return defaultInstance;
            }
        }
    }
}
