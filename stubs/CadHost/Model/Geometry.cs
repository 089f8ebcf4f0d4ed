// Stand-in helper: points as the hosts' COM names pass them (arrays of 2 or 3 numbers).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace CadHost
{
    static class Geometry
    {
        /// <summary>x, y, z from an array of numbers (a missing z is 0).</summary>
        public static double[] Point(object value)
        {
            var a = ((Array)value).Cast<object>().Select(v => Convert.ToDouble(v, CultureInfo.InvariantCulture)).ToArray();
            return new[] { a[0], a[1], a.Length > 2 ? a[2] : 0 };
        }

        public static List<double[]> Split(double[] flat, int n)
        {
            var pts = new List<double[]>();
            for (int i = 0; i + n <= flat.Length; i += n)
                pts.Add(new[] { flat[i], flat[i + 1], n > 2 ? flat[i + 2] : 0 });
            return pts;
        }

        public static double Distance(double[] a, double[] b)
        {
            return Math.Sqrt((b[0] - a[0]) * (b[0] - a[0]) + (b[1] - a[1]) * (b[1] - a[1]) + (b[2] - a[2]) * (b[2] - a[2]));
        }

        public static string Format(object p)
        {
            return string.Join(",", Point(p).Select(v => v.ToString("R", CultureInfo.InvariantCulture)));
        }

        public static double[] Parse(string s)
        {
            return Point(s.Split(',').Select(v => (object)double.Parse(v.Trim(), CultureInfo.InvariantCulture)).ToArray());
        }
    }
}
