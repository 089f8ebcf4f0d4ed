// Stand-in for the host application's COM object (AcadApplication, ZcadApplication): its open
// drawings and the views, which the stand-in does not show.
using Autodesk.AutoCAD.Interop;

namespace CadHost
{
    public class HostApplication : ZWCAD.ZcadApplication
    {
        internal static readonly HostApplication Instance = new HostApplication();

        public AcadDocuments Documents { get { return DocumentList.Instance; } }
        public AcadDocument ActiveDocument { get { return Drawing.Current; } set { Drawing.Activate((Drawing)value); } }
        public bool Visible { get; set; }

        public void ZoomAll() { }
        public void ZoomWindow(object LowerLeft, object UpperRight) { }
        public void Update() { }
    }
}
