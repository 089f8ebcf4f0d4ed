// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop
{
    public interface AcadApplication
    {
        AcadDocuments Documents { get; }
        AcadDocument ActiveDocument { get; set; }
        bool Visible { get; set; }
        void ZoomAll();
        void ZoomWindow(object LowerLeft, object UpperRight);
        void Update();
    }
}
