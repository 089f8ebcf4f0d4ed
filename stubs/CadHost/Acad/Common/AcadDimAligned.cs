// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadDimAligned : AcadDimension
    {
        AcDimLUnits UnitsFormat { get; set; }
        AcDimPrecision PrimaryUnitsPrecision { get; set; }
        AcDimHorizontalJustification HorizontalTextPosition { get; set; }
    }
}
