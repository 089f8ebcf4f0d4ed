// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadLayer
    {
        string Name { get; }
        ACAD_COLOR color { get; set; }
        AcadAcCmColor TrueColor { get; set; }
        ACAD_LWEIGHT Lineweight { get; set; }
        bool LayerOn { get; set; }
        bool Lock { get; set; }
    }
}
