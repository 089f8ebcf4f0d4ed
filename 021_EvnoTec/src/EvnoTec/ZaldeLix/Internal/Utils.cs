/*
 * Moves keyboard focus to the current drawing view, doing nothing when there is no view.
 */
namespace EvnoTec.ZaldeLix.Internal
{
    public class Utils
    {
        public static unsafe void SetFocusToDwgView()
        {
            CView* v = Module1.zcedGetZcadDwgView();
            if (v != null)
                Module1.SetFocus((CWnd*)v);
        }
    }
}
