// Stand-in for the CAD hosts' document (continued): its block and text style tables, its system
// variables and its window.
using System.Collections.Generic;
using Autodesk.AutoCAD.Interop.Common;

namespace CadHost
{
    public partial class Drawing
    {
        internal readonly List<string> TextStyleNames = new List<string>();

        /// <summary>The host's system variables that the parts read or set (the current colour).</summary>
        readonly Dictionary<string, object> variables = new Dictionary<string, object>(System.StringComparer.OrdinalIgnoreCase) { { "CECOLOR", "BYLAYER" } };

        public string WindowTitle { get { return Name; } }
        public bool Active { get { return current == this; } }
        public AcadBlocks Blocks { get { return new BlockCollection(this); } }
        public AcadTextStyles TextStyles { get { return new TextStyleCollection(this); } }

        /// <summary>The value of a system variable; one the stand-in does not hold fails, as an unknown name does.</summary>
        public object GetVariable(string Name)
        {
            object v;
            if (!variables.TryGetValue(Name, out v)) throw new System.ArgumentException("No system variable " + Name);
            return v;
        }

    }
}
