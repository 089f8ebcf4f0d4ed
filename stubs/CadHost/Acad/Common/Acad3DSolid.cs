// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    /// <summary>A solid: the model keeps its axis (the centres of its two ends) and its radii.</summary>
    public interface Acad3DSolid : AcadEntity
    {
    }
}
