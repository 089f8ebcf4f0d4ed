// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
using Autodesk.AutoCAD.Interop.Common;

namespace Autodesk.AutoCAD.Interop
{
    public interface AcadSelectionSet : System.Collections.IEnumerable
    {
        string Name { get; }
        int Count { get; }
        AcadEntity Item(object Index);
        void AddItems(object Items);
        void Erase();
        void Clear();
        void Delete();
    }
}
