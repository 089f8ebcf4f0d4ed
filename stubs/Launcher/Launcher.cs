// Stand-in for the CAD host's start of a plug-in command (not a CAD system):
//   Launcher PLUGIN.dll COMMAND [DRAWING]
// opens the drawing (an empty one without DRAWING), finds the method whose CommandMethod (any
// host's) names COMMAND, runs it, keeps a message loop while the command's forms are open, and
// prints the drawing it ends with. The host's prompts are answered from standard input (CadHost.Prompts).
using System;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using CadHost;

namespace Launcher
{
    public static class Program
    {
        [STAThread]
        public static int Main(string[] args)
        {
            if (args.Length < 2)
            {
                Console.Error.WriteLine("usage: Launcher PLUGIN.dll COMMAND [DRAWING]");
                return 2;
            }
            if (args.Length > 2) Drawing.OpenFile(args[2]);
            int rc = Run(Assembly.LoadFrom(args[0]), args[1]);
            Console.WriteLine("--- drawing " + Drawing.Current.FullName);
            Drawing.Current.Write(Console.Out);
            return rc;
        }

        /// <summary>The method that a CommandMethod attribute of any host names as this command.</summary>
        public static MethodInfo FindCommand(Assembly plugin, string command)
        {
            Type[] types;
            try { types = plugin.GetTypes(); }
            catch (ReflectionTypeLoadException e) { types = e.Types.Where(t => t != null).ToArray(); }
            return types.SelectMany(t => t.GetMethods(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static))
                .FirstOrDefault(m => m.GetCustomAttributesData().Any(a =>
                    a.AttributeType.Name == "CommandMethodAttribute" && a.ConstructorArguments.Count > 0 &&
                    string.Equals(a.ConstructorArguments[0].Value as string, command, StringComparison.OrdinalIgnoreCase)));
        }

        /// <summary>Runs the command, then the forms it leaves open until they close.</summary>
        public static int Run(Assembly plugin, string command)
        {
            int rc = Invoke(plugin, command);
            while (Application.OpenForms.Cast<Form>().Any(f => f.Visible))
            {
                try { Application.DoEvents(); }
                catch (Exception e) { Console.WriteLine("error: " + e); rc = 1; }
                Thread.Sleep(10);
            }
            return rc;
        }

        /// <summary>Runs the command's method; a failure is printed, as the host's command line shows it.</summary>
        public static int Invoke(Assembly plugin, string command)
        {
            MethodInfo method = FindCommand(plugin, command);
            if (method == null)
            {
                Console.Error.WriteLine("Unknown command: " + command);
                return 2;
            }
            Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException);
            try
            {
                object target = method.IsStatic ? null : Activator.CreateInstance(method.DeclaringType);
                method.Invoke(target, null);
                return 0;
            }
            catch (TargetInvocationException e)
            {
                Console.WriteLine("error: " + e.InnerException);
                return 1;
            }
        }
    }
}
