// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadBlocks : System.Collections.IEnumerable
    {
        int Count { get; }
        AcadBlock Item(object Index);
    }
}
