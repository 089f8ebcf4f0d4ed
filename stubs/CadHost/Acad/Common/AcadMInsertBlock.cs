// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadMInsertBlock : AcadEntity
    {
        string Name { get; set; }
        object InsertionPoint { get; set; }
        double Rotation { get; set; }
    }
}
