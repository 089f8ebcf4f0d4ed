// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop
{
    public interface AcadDocuments : System.Collections.IEnumerable
    {
        AcadDocument Open(string Name, object ReadOnly = null, object Password = null);
        AcadDocument Add(object TemplateName = null);
        int Count { get; }
        AcadDocument Item(object Index);
    }
}
