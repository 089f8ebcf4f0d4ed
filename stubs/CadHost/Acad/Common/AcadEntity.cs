// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadEntity : AcadObject
    {
        string Layer { get; set; }
        ACAD_COLOR color { get; set; }
        AcadAcCmColor TrueColor { get; set; }
        ACAD_LWEIGHT Lineweight { get; set; }
        string Linetype { get; set; }
        bool Visible { get; set; }
        double LinetypeScale { get; set; }
        void Update();
        void Highlight(bool HighlightFlag);
        void Rotate(object BasePoint, double RotationAngle);
        object Mirror(object Point1, object Point2);
        void Rotate3D(object Point1, object Point2, double RotationAngle);
    }
}
