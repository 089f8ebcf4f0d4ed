// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadDimension : AcadEntity
    {
        double Measurement { get; }
        double TextHeight { get; set; }
        AcDimArrowheadType Arrowhead1Type { get; set; }
        AcDimArrowheadType Arrowhead2Type { get; set; }
        double ArrowheadSize { get; set; }
        double LinearScaleFactor { get; set; }
        double TextRotation { get; set; }
        ACAD_COLOR DimensionLineColor { get; set; }
        ACAD_COLOR TextColor { get; set; }
    }
}
