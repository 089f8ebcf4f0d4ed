/*
 * Issues menu IDs from one static counter shared by all instances: the first call returns 37331,
 * and ResetId restarts the numbering there.
 */
using System.Windows.Forms;

namespace EvnoTec.ZaldeLix.Windows
{
#pragma warning disable 1591
    internal class PaletteSetMenuIdGenerator : Menu
    {
        private static uint m_menuID = 37330u;
        internal override uint IssueMenuId()
        {
            return ++m_menuID;
        }
        public static void ResetId()
        {
            m_menuID = 37330u;
        }
    }
#pragma warning restore 1591
}
