// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadHatch : AcadEntity
    {
        string PatternName { get; }
        double PatternScale { get; set; }
        double PatternAngle { get; set; }
        void AppendOuterLoop(object ObjectArray);
        void AppendInnerLoop(object ObjectArray);
    }
}
