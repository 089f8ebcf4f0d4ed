/*
 * Registers extension assemblies as they load, keeping one ZALDELIXApplicationHolder per accepted
 * assembly in a shared static dictionary. Initialize must run first: it hooks AssemblyLoad so that
 * each later load reaches ProcessAssembly through OnAssemblyLoad. ReregCmd and Terminate then walk
 * every stored holder, and Terminate empties the dictionary.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Reflection;
using System.Runtime.InteropServices;
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.DatabaseServices;

namespace EvnoTec.ZaldeLix.ApplicationServices
{
    internal sealed partial class ExtensionLoader
    {
        /// <summary>
        /// Keyed by assembly so repeat load events for it are ignored; only holders whose
        /// Initialize returned true are stored.
        /// </summary>
        private static Dictionary<Assembly, ZALDELIXApplicationHolder>
        m_extensions = new Dictionary<Assembly, ZALDELIXApplicationHolder>();

        private ExtensionLoader(){}

        [return: MarshalAs(UnmanagedType.U1)]
        public static bool HasReferenceTo(Assembly assembly , Assembly referencedAssembly )
        {
        // Simple names are compared case-insensitively, ignoring version, culture and key: a
        // reference to "core" matches an assembly named "Core".
        string name = referencedAssembly.GetName().Name;
        AssemblyName[] referencedAssemblies = assembly.GetReferencedAssemblies();
        for (int i = 0; i < referencedAssemblies.Length; i++)
        {
            if (string.Compare(referencedAssemblies[i].Name, name, true) == 0)
            {
                return true;
            }
        }
        return false;
        }
        public static void Initialize()
        {
            AppDomain.CurrentDomain.AssemblyLoad += new AssemblyLoadEventHandler(ExtensionLoader.OnAssemblyLoad);
        }
        public static void Load (string fileName )
        {
            EvnoTec.ZaldeLix.Runtime.ExtensionLoader.Load(fileName);
        }
        public static void OnAssemblyLoad(object sender, AssemblyLoadEventArgs e)
        {
            ExtensionLoader.ProcessAssembly(e.LoadedAssembly);
        }
        public static void ProcessAssembly(Assembly assembly )
        {
            ZALDELIXApplicationHolder holder;
            AssemblyName name;
            // Any exception is swallowed so one failing assembly does not disturb the load event;
            // that assembly simply stays unregistered.
            try
            {
                if (!m_extensions.ContainsKey(assembly))
                {
                    name = assembly.GetName();
                    if (HasReferenceTo(assembly, Assembly.GetExecutingAssembly()))
                    {
                        try
                        {
                            // For a dynamic assembly Location throws NotSupportedException; the
                            // catch skips OnBeforeLoad but its holder is still created.
                            if (!string.IsNullOrEmpty(assembly.Location))
                            {
                                OnBeforeLoad(name);
                            }
                        }
                        catch (NotSupportedException)
                        {
                        }
                        holder = new ZALDELIXApplicationHolder();
                        // On false the assembly is not stored, so a later call for the same
                        // assembly tries it again.
                        if (holder.Initialize(assembly))
                        {
                            m_extensions.Add(assembly, holder);
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
        }
        public static void ReregCmd()
        {
        foreach (ZALDELIXApplicationHolder holder1 in m_extensions.Values)
	        {
	                holder1.ReregCmd();
	        }
        }
        public static void Terminate()
        {
        foreach (ZALDELIXApplicationHolder holder in m_extensions.Values)
        {
            IDisposable disposable = holder;
            if (disposable != null)
            {
                disposable.Dispose();
            }
        }
        // Cleared after disposing, so ProcessAssembly would accept the same assemblies again
        // afterwards.
        m_extensions.Clear();
        }
    }
}
