// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadPolyline : AcadEntity
    {
        object Coordinates { get; set; }
        bool Closed { get; set; }
        double Length { get; }
        double Area { get; }
        double Elevation { get; set; }
        double ConstantWidth { get; set; }
        object Offset(double Distance);
    }
}
