using System;
using System.Runtime.InteropServices;
using EvnoTec.ZaldeLix.DatabaseServices;

namespace EvnoTec.ZaldeLix.ApplicationServices
{
    /// <summary>
    /// Adapts a raw window handle to IWin32Window, the owner type Windows Forms dialogs accept.
    /// </summary>
    internal class Win32Window : System.Windows.Forms.IWin32Window
    {
        private IntPtr m_hwnd;

        public Win32Window(IntPtr hwnd)
        {
            m_hwnd = hwnd;
        }
        #region IWin32Window Members

        public virtual IntPtr Handle
        {
            get
            {
                return m_hwnd;
            }
        }

        #endregion
    }


    ///<summary>
    /// This class provides access to miscellaneous utility functions.
    ///</summary>
    public sealed class Utilities
    {

        static Utilities()
        {
        }

        private Utilities()
        {
        }

        /// <summary>
        /// Returns a string stored in a particular reserved location.
        /// </summary>
        /// <param name="enumtype">The desired location.</param>
        /// <param name="bGetLocalized">Whether to return the localized or key values.</param>
        public static unsafe string GetReservedString(ReservedStringEnumType enumtype, [MarshalAs(UnmanagedType.U1)]bool bGetLocalized)
        {
            // A null native pointer yields an empty string instead of an exception. Otherwise the
            // characters are copied into a new managed string up to the first null character.
            char* pStr = Module1.zcdbGetReservedString(enumtype, bGetLocalized);
            if (pStr != null)
                return new string(pStr);
            return "";
        }

        internal static unsafe void ObjectToResbuf(object o, resbuf* rb)
        {
        }

        internal static unsafe object ResbufToObject(resbuf* rb)
        {
            return null;
        }
    }
}
