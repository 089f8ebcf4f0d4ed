// Stand-in for the model space (continued): makes arcs, ellipses, hatches, dimensions, multilines,
// leaders and 3D faces of the drawing model.
using Autodesk.AutoCAD.Interop.Common;

namespace CadHost
{
    public partial class EntityCollection : IAcadModelSpace
    {
        public AcadArc AddArc(object Center, double Radius, double StartAngle, double EndAngle)
        {
            Entity e = Entity.Create(owner, "AcDbArc", Center);
            e.Radius = Radius;
            e.StartAngle = StartAngle;
            e.EndAngle = EndAngle;
            return e;
        }

        public AcadEllipse AddEllipse(object Center, object MajorAxis, double RadiusRatio)
        {
            Entity e = Entity.Create(owner, "AcDbEllipse", Center);
            e.Set("majoraxis", Geometry.Format(MajorAxis));
            e.Set("radiusratio", RadiusRatio);
            return e;
        }

        /// <summary>A hatch with no loops yet (AppendOuterLoop gives it its boundary).</summary>
        public AcadHatch AddHatch(int PatternType, string PatternName, bool Associativity, object HatchObjectType = null)
        {
            Entity e = Entity.Create(owner, "AcDbHatch");
            e.Set("pattern", PatternName);
            e.Set("patterntype", PatternType);
            e.Set("associative", Associativity);
            return e;
        }

        public AcadDimAligned AddDimAligned(object ExtLine1Point, object ExtLine2Point, object TextPosition)
        {
            return Entity.Create(owner, "AcDbAlignedDimension", ExtLine1Point, ExtLine2Point, TextPosition);
        }

        public AcadDimRotated AddDimRotated(object ExtLine1Point, object ExtLine2Point, object DimLineLocation, double RotationAngle)
        {
            Entity e = Entity.Create(owner, "AcDbRotatedDimension", ExtLine1Point, ExtLine2Point, DimLineLocation);
            e.Rotation = RotationAngle;
            return e;
        }

        public AcadDimAngular AddDimAngular(object AngleVertex, object FirstEndPoint, object SecondEndPoint, object TextPoint)
        {
            return Entity.Create(owner, "AcDb3PointAngularDimension", AngleVertex, FirstEndPoint, SecondEndPoint, TextPoint);
        }

        public AcadDimDiametric AddDimDiametric(object ChordPoint, object FarChordPoint, double LeaderLength)
        {
            Entity e = Entity.Create(owner, "AcDbDiametricDimension", ChordPoint, FarChordPoint);
            e.Set("leaderlength", LeaderLength);
            return e;
        }

        public AcadMLine AddMLine(object VertexList)
        {
            Entity e = Entity.Create(owner, "AcDbMline");
            e.Coordinates = Numbers(VertexList);
            return e;
        }

        /// <summary>
        /// Type is ignored in this stub, unlike AutoCAD, which sets the leader's line and arrowhead
        /// kind from it.
        /// </summary>
        public AcadLeader AddLeader(object PointsArray, object Annotation, int Type)
        {
            Entity e = Entity.Create(owner, "AcDbLeader");
            e.Coordinates = Numbers(PointsArray);
            var text = Annotation as Entity;
            if (text != null) e.Set("annotation", text.Handle);
            return e;
        }

        public Acad3DFace Add3DFace(object Point1, object Point2, object Point3, object Point4)
        {
            return Entity.Create(owner, "AcDbFace", Point1, Point2, Point3, Point4);
        }

        /// <summary>A cylinder standing on the XY plane about its centre: its axis runs from the centre of the lower end to the upper.</summary>
        public Acad3DSolid AddEllipticalCylinder(object Center, double MajorRadius, double MinorRadius, double Height)
        {
            double[] c = Geometry.Point(Center);
            Entity e = Entity.Create(owner, "AcDb3dSolid", new[] { c[0], c[1], c[2] - Height / 2 }, new[] { c[0], c[1], c[2] + Height / 2 });
            e.Set("majorradius", MajorRadius);
            e.Set("minorradius", MinorRadius);
            return e;
        }
    }
}
