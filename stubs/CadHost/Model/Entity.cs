// Stand-in for the CAD hosts' entities: one entity of the plain drawing model. Its kind is its
// ObjectName ("AcDbLine", "AcDbText", ...); everything else is a value in Data, which is also what
// the drawing file holds (one entity a line). The one class carries the AutoCAD and ZWCAD entity
// interfaces (the ZWCAD ones inherit the AutoCAD ones), and late-bound callers (nanoCAD) reach the
// same public members.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Autodesk.AutoCAD.Interop.Common;

namespace CadHost
{
    public partial class Entity : ZWCAD.ZcadLine, ZWCAD.ZcadText, ZWCAD.ZcadCircle, ZWCAD.ZcadPolyline,
        ZWCAD.ZcadLWPolyline, ZWCAD.Zcad3DPolyline, ZWCAD.ZcadMText,
        ZWCAD.ZcadMInsertBlock
    {
        internal readonly Drawing Owner;
        internal Dictionary<string, string> Data = new Dictionary<string, string>();

        internal Entity(Drawing owner, string objectName)
        {
            Owner = owner;
            ObjectName = objectName;
        }

        /// <summary>A new entity of the model space: next handle, the active layer, colour and lineweight by layer.</summary>
        internal static Entity Create(Drawing owner, string objectName, params object[] points)
        {
            var e = new Entity(owner, objectName);
            e.Set("handle", (owner.NextHandle++).ToString("X", CultureInfo.InvariantCulture));
            e.Set("layer", owner.ActiveLayerOrZero.Name);
            e.Set("color", (int)ACAD_COLOR.acByLayer);
            e.Set("lineweight", (int)ACAD_LWEIGHT.acLnWtByLayer);
            if (points.Length > 0) e.Points = points.Select(Geometry.Point).ToList();
            owner.Items.Add(e);
            return e;
        }

        // ----- values -----

        internal string Get(string key, string otherwise = "")
        {
            string v;
            return Data.TryGetValue(key, out v) ? v : otherwise;
        }

        internal double Num(string key)
        {
            return double.Parse(Get(key, "0"), CultureInfo.InvariantCulture);
        }

        internal void Set(string key, object value)
        {
            Data[key] = Convert.ToString(value, CultureInfo.InvariantCulture);
        }

        /// <summary>The entity's points, each x, y, z.</summary>
        internal List<double[]> Points
        {
            get
            {
                string s = Get("points");
                if (s.Length == 0) return new List<double[]>();
                return s.Split(';').Select(p => p.Split(',').Select(v => double.Parse(v, CultureInfo.InvariantCulture)).ToArray()).ToList();
            }
            set
            {
                Data["points"] = string.Join(";", value.Select(p => string.Join(",", p.Select(v => v.ToString("R", CultureInfo.InvariantCulture)))));
            }
        }

        internal object PointAt(int i) { return Points[i].Clone(); }

        internal void SetPointAt(int i, object value)
        {
            var pts = Points;
            while (pts.Count <= i) pts.Add(new double[3]);
            pts[i] = Geometry.Point(value);
            Points = pts;
        }

        // ----- AcadObject, AcadEntity -----

        public string ObjectName { get; private set; }
        public string Handle { get { return Get("handle"); } }
        public string Layer { get { return Get("layer", "0"); } set { Set("layer", value); } }
        public ACAD_COLOR color { get { return (ACAD_COLOR)(int)Num("color"); } set { Set("color", (int)value); Data.Remove("rgb"); } }
        public ACAD_LWEIGHT Lineweight { get { return (ACAD_LWEIGHT)(int)Num("lineweight"); } set { Set("lineweight", (int)value); } }
        public string Linetype { get { return Get("linetype", "ByLayer"); } set { Set("linetype", value); } }
        public bool Visible { get { return Get("visible", "True") == "True"; } set { Set("visible", value); } }

        /// <summary>A copy of the colour: changing the colour object later does not change the entity.</summary>
        public AcadAcCmColor TrueColor
        {
            get { return Colour.Of(this); }
            set { ((Colour)value).CopyTo(this); }
        }

        /// <summary>
        /// Here the entity is only taken out of the model space's list, and the object still works
        /// afterwards, whereas AutoCAD erases it and later use of an erased object fails.
        /// </summary>
        public void Delete() { Owner.Items.Remove(this); }
        /// <summary>
        /// Does nothing in this stub, whereas AutoCAD redraws the entity on screen.
        /// </summary>
        public void Update() { }
        /// <summary>
        /// The flag is ignored and nothing is highlighted here, unlike AutoCAD, which shows or
        /// clears the entity's highlight.
        /// </summary>
        public void Highlight(bool HighlightFlag) { }

        public void Rotate(object BasePoint, double RotationAngle)
        {
            double[] c = Geometry.Point(BasePoint);
            double cos = Math.Cos(RotationAngle), sin = Math.Sin(RotationAngle);
            Points = Points.Select(p => new[] { c[0] + (p[0] - c[0]) * cos - (p[1] - c[1]) * sin, c[1] + (p[0] - c[0]) * sin + (p[1] - c[1]) * cos, p[2] }).ToList();
            if (Data.ContainsKey("rotation") || ObjectName == "AcDbText" || ObjectName == "AcDbMText") Rotation += RotationAngle;
        }

        // ----- AcadLine -----

        public object StartPoint { get { return PointAt(0); } set { SetPointAt(0, value); } }
        public object EndPoint { get { return PointAt(1); } set { SetPointAt(1, value); } }

        public double Length
        {
            get
            {
                var p = Points;
                double sum = 0;
                for (int i = 1; i < p.Count; i++) sum += Geometry.Distance(p[i - 1], p[i]);
                return sum;
            }
        }

        public double Angle
        {
            get
            {
                double[] a = Points[0], b = Points[1];
                double t = Math.Atan2(b[1] - a[1], b[0] - a[0]);
                return t < 0 ? t + 2 * Math.PI : t;
            }
        }

        // ----- AcadText, AcadMText -----

        public string TextString { get { return Get("text"); } set { Set("text", value); } }
        public object InsertionPoint { get { return PointAt(0); } set { SetPointAt(0, value); } }
        public double Height { get { return Num("height"); } set { Set("height", value); } }
        public double Rotation { get { return Num("rotation"); } set { Set("rotation", value); } }
        public double Width { get { return Num("width"); } set { Set("width", value); } }
        public AcHorizontalAlignment HorizontalAlignment { get { return (AcHorizontalAlignment)(int)Num("halign"); } set { Set("halign", (int)value); } }

        // ----- AcadCircle -----

        public object Center { get { return PointAt(0); } set { SetPointAt(0, value); } }
        public double Radius { get { return Num("radius"); } set { Set("radius", value); } }

        public double Area
        {
            get
            {
                if (ObjectName == "AcDbCircle") return Math.PI * Radius * Radius;
                var p = Points;
                double a = 0;
                for (int i = 0; i < p.Count; i++)
                {
                    double[] u = p[i], v = p[(i + 1) % p.Count];
                    a += u[0] * v[1] - v[0] * u[1];
                }
                return Math.Abs(a) / 2;
            }
        }

        // ----- AcadPolyline, AcadLWPolyline, Acad3DPolyline -----

        /// <summary>The vertices as one flat array: x, y for a lightweight polyline, x, y, z otherwise.</summary>
        public object Coordinates
        {
            get
            {
                int n = ObjectName == "AcDbPolyline" ? 2 : 3;
                return Points.SelectMany(p => p.Take(n)).ToArray();
            }
            set
            {
                int n = ObjectName == "AcDbPolyline" ? 2 : 3;
                Points = Geometry.Split((double[])value, n);
            }
        }

        public bool Closed { get { return Get("closed", "False") == "True"; } set { Set("closed", value); } }
        public double Elevation { get { return Num("elevation"); } set { Set("elevation", value); } }
        public double ConstantWidth { get { return Num("width"); } set { Set("width", value); } }

        // ----- AcadMInsertBlock -----

        public string Name { get { return Get("name"); } set { Set("name", value); } }
    }
}
