/*
 * Keeps one static table, shared by all callers, that maps upper-cased command names to invoker
 * delegates so commands can be listed and run by name.
 */
using System;
using System.Collections.Generic;

namespace EvnoTec.ZaldeLix.Runtime
{
    public class NetCommandDebugHelper
    {
        static Dictionary<string, Delegate> m_commands = new Dictionary<string, Delegate>();  

        public static void AddCommand(string cmdName, Delegate invoker)
        {
            // Dictionary.Add throws on a duplicate key, and "line" and "LINE" count as the same
            // name once upper-cased.
            m_commands.Add(cmdName.ToUpper(),invoker);
        }

        public static void Execute(string cmdName)
        {
            // The lookup uses cmdName as passed, so only upper-case names match the stored keys.
            if (m_commands.ContainsKey(cmdName))
            {
                ((Delegate)m_commands[cmdName] as CommandInvokeHandler).Invoke();
            }
        }

        public static List<string> GetAllCmdNames()
        {
            List<string> all = new List<string>();
            all.AddRange(m_commands.Keys);
            return all;
        }

        public static List<string> GetCustomCmdNames()
        {
            List<string> all = new List<string>();
            foreach (string str in m_commands.Keys)
            {
                // Three built-in names are left out. The remaining names come in dictionary
                // enumeration order.
                if (str.Equals("LAYERBROWSER") || str.Equals("SMARTSEL") || str.Equals("WINFORMDEBUGHELPER"))
                {
                    continue;
                }
                all.Add(str);
            }
            return all;
        }
    }
}
