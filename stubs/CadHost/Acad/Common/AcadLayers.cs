// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadLayers : System.Collections.IEnumerable
    {
        AcadLayer Add(string Name);
        int Count { get; }
        AcadLayer Item(object Index);
    }
}
