// Stand-in for a layer of the drawing model (AcadLayer, ZcadLayer).
using System.Collections.Generic;
using System.Globalization;
using Autodesk.AutoCAD.Interop.Common;

namespace CadHost
{
    public class Layer : ZWCAD.ZcadLayer
    {
        internal Dictionary<string, string> Data = new Dictionary<string, string>();

        internal string Get(string key, string otherwise = "")
        {
            string v;
            return Data.TryGetValue(key, out v) ? v : otherwise;
        }

        /// <summary>
        /// Name cannot be set from outside here, while AutoCAD lets a layer be renamed through it.
        /// </summary>
        public string Name { get { return Get("name"); } internal set { Data["name"] = value; } }
        public ACAD_COLOR color { get { return (ACAD_COLOR)int.Parse(Get("color", "7")); } set { Data["color"] = ((int)value).ToString(); Data.Remove("rgb"); } }
        public ACAD_LWEIGHT Lineweight { get { return (ACAD_LWEIGHT)int.Parse(Get("lineweight", "-3")); } set { Data["lineweight"] = ((int)value).ToString(CultureInfo.InvariantCulture); } }
        public bool LayerOn { get { return Get("on", "True") == "True"; } set { Data["on"] = value.ToString(); } }
        public bool Lock { get { return Get("locked", "False") == "True"; } set { Data["locked"] = value.ToString(); } }

        public AcadAcCmColor TrueColor
        {
            get { return Colour.Of(this); }
            set { ((Colour)value).CopyTo(this); }
        }
    }
}
