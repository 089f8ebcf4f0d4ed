// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadModelSpace : System.Collections.IEnumerable
    {
        int Count { get; }
        AcadEntity Item(object Index);
        AcadLine AddLine(object StartPoint, object EndPoint);
        AcadText AddText(string TextString, object InsertionPoint, double Height);
        AcadMText AddMText(object InsertionPoint, double Width, string Text);
        AcadCircle AddCircle(object Center, double Radius);
        AcadPolyline AddPolyline(object VerticesList);
        AcadLWPolyline AddLightWeightPolyline(object VerticesList);
        Acad3DPolyline Add3DPoly(object PointsArray);
        /// <summary>
        /// Every argument after Name has a default here, while in AutoCAD's type library only
        /// Password is optional, so the scales, rotation, rows, columns and spacings must all be
        /// passed.
        /// </summary>
        AcadMInsertBlock AddMInsertBlock(object InsertionPoint, string Name, double Xscale = 1, double Yscale = 1, double Zscale = 1, double Rotation = 0, int NumRows = 1, int NumColumns = 1, int RowSpacing = 0, int ColumnSpacing = 0, object Password = null);
        AcadArc AddArc(object Center, double Radius, double StartAngle, double EndAngle);
        AcadEllipse AddEllipse(object Center, object MajorAxis, double RadiusRatio);
        AcadHatch AddHatch(int PatternType, string PatternName, bool Associativity, object HatchObjectType = null);
        AcadDimAligned AddDimAligned(object ExtLine1Point, object ExtLine2Point, object TextPosition);
        AcadDimRotated AddDimRotated(object ExtLine1Point, object ExtLine2Point, object DimLineLocation, double RotationAngle);
        AcadDimAngular AddDimAngular(object AngleVertex, object FirstEndPoint, object SecondEndPoint, object TextPoint);
        AcadDimDiametric AddDimDiametric(object ChordPoint, object FarChordPoint, double LeaderLength);
        AcadMLine AddMLine(object VertexList);
        AcadLeader AddLeader(object PointsArray, object Annotation, int Type);
        Acad3DFace Add3DFace(object Point1, object Point2, object Point3, object Point4);
        Acad3DSolid AddEllipticalCylinder(object Center, double MajorRadius, double MinorRadius, double Height);
        AcadRasterImage AddRaster(string imageFileName, object InsertionPoint, double ScaleFactor, double RotationAngle);
    }
}
