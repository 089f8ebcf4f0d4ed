namespace EvnoTec.ZaldeLix.ApplicationServices
{
    /// <summary>
    /// Cannot be instantiated. It groups dialog option enums with static entry points.
    /// </summary>
    public sealed class Dialogs
    {
        static Dialogs()
        {
        }

        private Dialogs()
        {
        }

        /// <summary>
        /// Each value is a single bit, so flags combine with bitwise OR. Declaration order does not
        /// follow value order (AllowAnyExtension is 4, SearchPathW is 8), so new members need
        /// explicit unused bits. Bit 2 is free here.
        /// </summary>
        [System.Flags]
        public enum ChooseFileDialogFlags
        {
            ///<summary>
            /// Creates a writable file.
            ///</summary>
            CreateNew = 1,
            ///<summary>
            /// Searches the acad path.
            ///</summary>
            SearchPathW = 8,
            ///<summary>
            /// Allows any file extension.
            ///</summary>
            AllowAnyExtension = 4,
            ///<summary>
            /// Default is a folder.
            ///</summary>
            DefaultIsFolder = 16,
            ///<summary>
            /// Do not warn that a file exists.
            ///</summary>
            DoNotWarnIfFileExist = 32,
            ///<summary>
            /// No remote file transfers.
            ///</summary>
            DoNotTransferRemoteFiles = 64,
            ///<summary>
            /// No URLs from the user, but can return URLs.
            ///</summary>
            NoUrls = 128,
            ///<summary>
            /// Forces the default folder to be used always
            ///</summary>
            ForceDefaultFolder = 256,
            ///<summary>
            /// Do not show FTP sites.
            ///</summary>
            NoFtpSites = 512,
            ///<summary>
            /// No editing of shell extensions.
            ///</summary>
            NoShellExtensions = 1024,
            ///<summary>
            /// Only folders can be chosen
            ///</summary>
            AllowFoldersOnly = 2048,
            ///<summary>
            /// Multiple selection of files is allowed
            ///</summary>
            AllowMultiple = 4096,
        }

        /// <summary>
        /// Tabs combine with OR, for example ACITab | ColorBookTab = 5.
        /// </summary>
        [System.Flags]
        public enum ColorTabs
        {
            ///<summary>
            /// ACI Color tab.
            ///</summary>
            ACITab = 1,
            ///<summary>
            /// True Color tab.
            ///</summary>
            TrueColorTab = 2,
            ///<summary>
            /// Color Book tab.
            ///</summary>
            ColorBookTab = 4,
        }

        public static void ShowLayerStateManagerDialog()
        {
        }

        public static void ShowLayerStateSaveDialog()
        {
        }
    }
}
