// Stand-in for the hosts' colour object (AcadAcCmColor, ZcadZcCmColor): an index colour or an RGB.
using Autodesk.AutoCAD.Interop.Common;

namespace CadHost
{
    /// <summary>
    /// Holds an index colour and an optional RGB, where SetRGB leaves the index as it was;
    /// AutoCAD's AcadAcCmColor switches its ColorMethod to RGB.
    /// </summary>
    public class Colour : ZWCAD.ZcadZcCmColor
    {
        int red, green, blue;
        bool rgb;
        ACAD_COLOR index = ACAD_COLOR.acByLayer;

        public int Red { get { return red; } }
        public int Green { get { return green; } }
        public int Blue { get { return blue; } }

        public void SetRGB(int Red, int Green, int Blue)
        {
            red = Red; green = Green; blue = Blue; rgb = true;
        }

        internal void CopyTo(Entity e)
        {
            e.color = index;
            if (rgb) e.Data["rgb"] = red + "," + green + "," + blue;
        }

        internal void CopyTo(Layer l)
        {
            l.color = index;
            if (rgb) l.Data["rgb"] = red + "," + green + "," + blue;
        }

        internal static Colour Of(Entity e) { return Of(e.color, e.Get("rgb")); }
        internal static Colour Of(Layer l) { return Of(l.color, l.Get("rgb")); }

        static Colour Of(ACAD_COLOR index, string rgb)
        {
            var c = new Colour { index = index };
            if (rgb.Length > 0)
            {
                string[] v = rgb.Split(',');
                c.SetRGB(int.Parse(v[0]), int.Parse(v[1]), int.Parse(v[2]));
            }
            return c;
        }
    }
}
