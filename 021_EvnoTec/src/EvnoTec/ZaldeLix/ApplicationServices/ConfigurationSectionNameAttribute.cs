/*
 * Attribute that gives a class a configuration section name, stored once at construction and read
 * through Name.
 */
using System;

namespace EvnoTec.ZaldeLix.ApplicationServices
{
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false, Inherited = false)]
    public sealed class ConfigurationSectionNameAttribute : Attribute
    {
        string m_name;

        public ConfigurationSectionNameAttribute(string name)
        {
            m_name = name;
        }

        public string Name
        {
            get
            {
                return m_name;
            }
        }
    }
}
