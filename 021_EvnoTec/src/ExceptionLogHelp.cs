/*
 * Imports a native stdcall export that takes an ANSI string and a length.
 */
using System.Runtime.InteropServices;

class ExceptionLogHelp
{
    [DllImport("ZwExceptView.dll", EntryPoint = "_WriteLogFile@8", CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Ansi)]
    extern public static void WriteLogFile(string strLog, int iLen);
}
