// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadDimRotated : AcadDimension
    {
        AcDimLUnits UnitsFormat { get; set; }
        AcDimPrecision PrimaryUnitsPrecision { get; set; }
        AcDimHorizontalJustification HorizontalTextPosition { get; set; }
    }
}
