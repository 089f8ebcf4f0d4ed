// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    /// <summary>The model space's interface name, which some parts cast to; the same members.</summary>
    public interface IAcadModelSpace : AcadModelSpace
    {
    }
}
