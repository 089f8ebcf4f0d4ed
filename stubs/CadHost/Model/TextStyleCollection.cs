// Stand-in for the text style table of a drawing (AcadTextStyles, ZcadTextStyles).
using System.Collections;
using System.Linq;
using Autodesk.AutoCAD.Interop.Common;

namespace CadHost
{
    public class TextStyleCollection : ZWCAD.ZcadTextStyles
    {
        readonly Drawing owner;

        internal TextStyleCollection(Drawing owner) { this.owner = owner; }

        /// <summary>The style of that name, made if the drawing has none.</summary>
        public AcadTextStyle Add(string Name)
        {
            if (!owner.TextStyleNames.Contains(Name)) owner.TextStyleNames.Add(Name);
            return new TextStyle(Name);
        }

        public int Count { get { return owner.TextStyleNames.Count; } }

        public AcadTextStyle Item(object Index)
        {
            string name = Index as string ?? owner.TextStyleNames[System.Convert.ToInt32(Index)];
            if (!owner.TextStyleNames.Contains(name)) throw new System.ArgumentException("No text style " + name);
            return new TextStyle(name);
        }

        public IEnumerator GetEnumerator() { return owner.TextStyleNames.Select(n => new TextStyle(n)).ToList().GetEnumerator(); }
    }
}
