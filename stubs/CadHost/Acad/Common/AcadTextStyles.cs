// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadTextStyles : System.Collections.IEnumerable
    {
        AcadTextStyle Add(string Name);
        int Count { get; }
        AcadTextStyle Item(object Index);
    }
}
