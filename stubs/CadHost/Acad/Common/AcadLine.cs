// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadLine : AcadEntity
    {
        object StartPoint { get; set; }
        object EndPoint { get; set; }
        double Length { get; }
        double Angle { get; }
        object Offset(double Distance);
    }
}
