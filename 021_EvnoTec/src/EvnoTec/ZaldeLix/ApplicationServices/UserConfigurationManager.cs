/*
 * Opens registry-backed configuration sections under the current-user hive, each rooted at the
 * host product's registry key. The three Open methods differ only in the key path they build: the
 * root itself, the active profile under Profiles, or a per-dialog subkey below that profile's
 * UserInterfaceSettings. Each section is opened with the read-only flag false.
 */
using System;
using EvnoTec.ZaldeLix.DatabaseServices;

namespace EvnoTec.ZaldeLix.ApplicationServices
{
    public sealed class UserConfigurationManager
    {
        /// <summary>
        /// Unchecked because 0x80000001 exceeds int.MaxValue and wraps to a negative int, which is
        /// then cast to a key pointer.
        /// </summary>
        private const int HKEY_CURRENT_USER = unchecked((int)0x80000001);

        private UserConfigurationManager()
        {
        }

        internal static UserConfigurationManager Create()
        {
            return new UserConfigurationManager();
        }

        public static unsafe IConfigurationSection OpenCurrentProfile()
        {
            return new ConfigurationSectionOnRegistry(
                (HKEY__*)HKEY_CURRENT_USER,
                HostApplicationServices.Current.RegistryProductRootKey +
                "\\Profiles\\" +
                Application.GetSystemVariable("CPROFILE"),
                false
                );
        }

        /// <summary>
        /// The subkey name defaults to the dialog type's full name, e.g. class MyDialog in
        /// namespace A gives UserInterfaceSettings\A.MyDialog. A ConfigurationSectionNameAttribute
        /// declared directly on the type overrides it; inherited attributes are not looked up.
        /// </summary>
        public static unsafe IConfigurationSection OpenDialogSection(Object dialog)
        {
            string name = dialog.GetType().FullName;
            object[] attributes = dialog.GetType().GetCustomAttributes(typeof(ConfigurationSectionNameAttribute), false);
            if (attributes.Length > 0)
            {
                name = ((ConfigurationSectionNameAttribute)attributes[0]).Name;
            }
            return new ConfigurationSectionOnRegistry(
                (HKEY__*)HKEY_CURRENT_USER,
                HostApplicationServices.Current.RegistryProductRootKey +
                "\\Profiles\\" +
                Application.GetSystemVariable("CPROFILE") +
                "\\" + "UserInterfaceSettings\\" +
                name,
                false
                );
        }

        public static unsafe IConfigurationSection OpenGlobalSection()
        {
            return new ConfigurationSectionOnRegistry(
                (HKEY__*)HKEY_CURRENT_USER,
                HostApplicationServices.Current.RegistryProductRootKey,
                false
                );
        }
    }
}
