// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadEllipse : AcadEntity
    {
        object Center { get; set; }
    }
}
