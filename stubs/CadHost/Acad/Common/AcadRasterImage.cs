// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    /// <summary>Declared by the parts; the stand-in never makes one.</summary>
    public interface AcadRasterImage : AcadEntity
    {
    }
}
