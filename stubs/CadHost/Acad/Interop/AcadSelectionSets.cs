// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop
{
    public interface AcadSelectionSets
    {
        AcadSelectionSet Add(string Name);
        int Count { get; }
        AcadSelectionSet Item(object Index);
    }
}
