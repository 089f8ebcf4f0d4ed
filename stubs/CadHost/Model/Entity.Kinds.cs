// Stand-in for the CAD hosts' entities (continued): arcs, ellipses, hatches, dimensions, multilines,
// leaders and 3D faces of the plain drawing model, and the members every kind shares (linetype
// scale, offset). Their values live in Data like every other entity's.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Autodesk.AutoCAD.Interop.Common;

namespace CadHost
{
    public partial class Entity : ZWCAD.ZcadArc, ZWCAD.ZcadEllipse, ZWCAD.ZcadHatch, ZWCAD.ZcadDimAligned, ZWCAD.IZcadDimAligned,
        ZWCAD.ZcadDimRotated, ZWCAD.ZcadDimAngular, ZWCAD.ZcadDimDiametric, ZWCAD.ZcadMLine, ZWCAD.ZcadLeader,
        ZWCAD.Zcad3DFace, ZWCAD.Zcad3DSolid, ZWCAD.IZcadText
    {
        public double LinetypeScale { get { return Num("ltscale") == 0 ? 1 : Num("ltscale"); } set { Set("ltscale", value); } }

        /// <summary>
        /// A copy of a line or polyline at that distance, to the left of its direction for a
        /// positive distance (each vertex moves along the bisector of its two segments).
        /// </summary>
        public object Offset(double Distance)
        {
            var p = Points;
            var moved = new List<double[]>();
            for (int i = 0; i < p.Count; i++)
            {
                double[] a = Normal(p, i - 1, i), b = Normal(p, i, i + 1);
                double[] n = a == null ? b : b == null ? a : new[] { a[0] + b[0], a[1] + b[1] };
                double len = Math.Sqrt(n[0] * n[0] + n[1] * n[1]);
                double cos = a == null || b == null ? 1 : len / 2;
                double k = len < 1e-12 ? 0 : Distance / (len * Math.Max(cos, 1e-6));
                moved.Add(new[] { p[i][0] + n[0] * k, p[i][1] + n[1] * k, p[i][2] });
            }
            var copy = new Entity(Owner, ObjectName) { Data = new Dictionary<string, string>(Data) };
            copy.Set("handle", (Owner.NextHandle++).ToString("X", CultureInfo.InvariantCulture));
            copy.Points = moved;
            Owner.Items.Add(copy);
            return new object[] { copy };
        }

        /// <summary>The unit left normal of the segment from point i to point j, or null if there is none.</summary>
        static double[] Normal(List<double[]> p, int i, int j)
        {
            if (i < 0 || j >= p.Count) return null;
            double dx = p[j][0] - p[i][0], dy = p[j][1] - p[i][1], len = Math.Sqrt(dx * dx + dy * dy);
            return len < 1e-12 ? new double[] { 0, 0 } : new[] { -dy / len, dx / len };
        }

        // ----- AcadArc, AcadEllipse -----

        public double StartAngle { get { return Num("startangle"); } set { Set("startangle", value); } }
        public double EndAngle { get { return Num("endangle"); } set { Set("endangle", value); } }
        /// <summary>An arc's length: counterclockwise from the start angle to the end angle.</summary>
        public double ArcLength { get { double a = (EndAngle - StartAngle) % (2 * Math.PI); return Radius * (a < 0 ? a + 2 * Math.PI : a); } }

        // ----- AcadHatch: the pattern and the loops (handles of the boundary entities) -----

        public string PatternName { get { return Get("pattern"); } }
        public double PatternScale { get { return Num("patternscale"); } set { Set("patternscale", value); } }
        public double PatternAngle { get { return Num("patternangle"); } set { Set("patternangle", value); } }
        public void AppendOuterLoop(object ObjectArray) { AppendLoop("outerloop", ObjectArray); }
        public void AppendInnerLoop(object ObjectArray) { AppendLoop("innerloops", ObjectArray); }

        void AppendLoop(string key, object objects)
        {
            string loop = string.Join(",", ((Array)objects).Cast<object>().OfType<Entity>().Select(e => e.Handle));
            string before = Get(key);
            Data[key] = before.Length == 0 ? loop : before + ";" + loop;
        }

        // ----- dimensions: the points they measure, and how they show -----

        /// <summary>The measured value: an angle in radians for an angular dimension, else a length.</summary>
        public double Measurement
        {
            get
            {
                var p = Points;
                if (ObjectName == "AcDb3PointAngularDimension")
                {
                    double a1 = Math.Atan2(p[1][1] - p[0][1], p[1][0] - p[0][0]), a2 = Math.Atan2(p[2][1] - p[0][1], p[2][0] - p[0][0]);
                    double a = Math.Abs(a2 - a1);
                    return a > Math.PI ? 2 * Math.PI - a : a;
                }
                if (ObjectName == "AcDbRotatedDimension")
                {
                    double r = Rotation;
                    return Math.Abs((p[1][0] - p[0][0]) * Math.Cos(r) + (p[1][1] - p[0][1]) * Math.Sin(r));
                }
                return Geometry.Distance(p[0], p[1]);
            }
        }

        public double TextHeight { get { return Num("textheight"); } set { Set("textheight", value); } }
        public double TextRotation { get { return Num("textrotation"); } set { Set("textrotation", value); } }
        public double ArrowheadSize { get { return Num("arrowsize"); } set { Set("arrowsize", value); } }
        public double LinearScaleFactor { get { return Data.ContainsKey("linearscale") ? Num("linearscale") : 1; } set { Set("linearscale", value); } }
        public AcDimArrowheadType Arrowhead1Type { get { return (AcDimArrowheadType)(int)Num("arrow1"); } set { Set("arrow1", (int)value); } }
        public AcDimArrowheadType Arrowhead2Type { get { return (AcDimArrowheadType)(int)Num("arrow2"); } set { Set("arrow2", (int)value); } }
        public AcDimLUnits UnitsFormat { get { return (AcDimLUnits)(int)Num("units"); } set { Set("units", (int)value); } }
        public AcDimPrecision PrimaryUnitsPrecision { get { return (AcDimPrecision)(int)Num("precision"); } set { Set("precision", (int)value); } }
        public AcDimHorizontalJustification HorizontalTextPosition { get { return (AcDimHorizontalJustification)(int)Num("textposition"); } set { Set("textposition", (int)value); } }
        public ACAD_COLOR DimensionLineColor { get { return (ACAD_COLOR)(int)Num("dimlinecolor"); } set { Set("dimlinecolor", (int)value); } }
        public ACAD_COLOR TextColor { get { return (ACAD_COLOR)(int)Num("textcolor"); } set { Set("textcolor", (int)value); } }

        // ----- AcadMLine, AcadMText -----

        public double MLineScale { get { return Num("mlinescale"); } set { Set("mlinescale", value); } }
        public AcAttachmentPoint AttachmentPoint { get { return (AcAttachmentPoint)(int)Num("attachment"); } set { Set("attachment", (int)value); } }
    }
}
