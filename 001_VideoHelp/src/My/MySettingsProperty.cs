/*
 * Exposes the project settings through one static Settings property, which returns the shared
 * MySettings.Default instance on every read.
 */
namespace Video_Help.My {
    
    [global::Microsoft.VisualBasic.HideModuleNameAttribute()]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal static class MySettingsProperty {
        
        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")]
        internal static global::Video_Help.My.MySettings Settings {
            get {
                return global::Video_Help.My.MySettings.Default;
            }
        }
    }
}
