// Stand-in for the CAD hosts' entities (continued): mirroring and turning about a 3D axis, a
// circle's diameter, and the raster images that a drawing references (the image file's name, its place, scale and rotation).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Autodesk.AutoCAD.Interop.Common;

namespace CadHost
{
    public partial class Entity : ZWCAD.ZcadRasterImage
    {
        /// <summary>A mirrored copy (about the line through the two points, in plan); the entity stays.</summary>
        public object Mirror(object Point1, object Point2)
        {
            double[] a = Geometry.Point(Point1), b = Geometry.Point(Point2);
            double dx = b[0] - a[0], dy = b[1] - a[1], len2 = dx * dx + dy * dy;
            var copy = new Entity(Owner, ObjectName) { Data = new Dictionary<string, string>(Data) };
            copy.Set("handle", (Owner.NextHandle++).ToString("X", CultureInfo.InvariantCulture));
            copy.Points = Points.Select(p =>
            {
                double t = len2 == 0 ? 0 : ((p[0] - a[0]) * dx + (p[1] - a[1]) * dy) / len2;
                double fx = a[0] + t * dx, fy = a[1] + t * dy;
                return new[] { 2 * fx - p[0], 2 * fy - p[1], p[2] };
            }).ToList();
            Owner.Items.Add(copy);
            return copy;
        }

        /// <summary>Turns the points about the axis from Point1 to Point2 (right-hand rule).</summary>
        public void Rotate3D(object Point1, object Point2, double RotationAngle)
        {
            double[] a = Geometry.Point(Point1), b = Geometry.Point(Point2);
            double[] k = { b[0] - a[0], b[1] - a[1], b[2] - a[2] };
            double len = Math.Sqrt(k[0] * k[0] + k[1] * k[1] + k[2] * k[2]);
            if (len == 0) throw new ArgumentException("The axis has no length");
            k = k.Select(v => v / len).ToArray();
            double cos = Math.Cos(RotationAngle), sin = Math.Sin(RotationAngle);
            Points = Points.Select(p =>
            {
                double[] v = { p[0] - a[0], p[1] - a[1], p[2] - a[2] };
                double dot = k[0] * v[0] + k[1] * v[1] + k[2] * v[2];
                double[] c = { k[1] * v[2] - k[2] * v[1], k[2] * v[0] - k[0] * v[2], k[0] * v[1] - k[1] * v[0] };
                return Enumerable.Range(0, 3).Select(i => a[i] + v[i] * cos + c[i] * sin + k[i] * dot * (1 - cos)).ToArray();
            }).ToList();
        }

        // ----- AcadCircle (continued) -----

        public double Diameter { get { return 2 * Radius; } set { Radius = value / 2; } }

        // ----- AcadRasterImage -----

        public string ImageFile { get { return Get("image"); } set { Set("image", value); } }
        public double ScaleFactor { get { return Num("scale"); } set { Set("scale", value); } }
    }
}
