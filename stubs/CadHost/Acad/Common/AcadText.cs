// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadText : AcadEntity
    {
        string TextString { get; set; }
        object InsertionPoint { get; set; }
        double Height { get; set; }
        double Rotation { get; set; }
        AcHorizontalAlignment HorizontalAlignment { get; set; }
    }
}
