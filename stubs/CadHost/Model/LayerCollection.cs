// Stand-in for the layer table of a drawing (AcadLayers, ZcadLayers).
using System.Collections;
using System.Linq;
using Autodesk.AutoCAD.Interop.Common;

namespace CadHost
{
    public class LayerCollection : ZWCAD.ZcadLayers
    {
        readonly Drawing owner;

        internal LayerCollection(Drawing owner) { this.owner = owner; }

        internal Layer Get(string name)
        {
            Layer l = owner.LayerList.FirstOrDefault(x => string.Equals(x.Name, name, System.StringComparison.OrdinalIgnoreCase));
            if (l != null) return l;
            l = new Layer { Name = name };
            owner.LayerList.Add(l);
            return l;
        }

        /// <summary>The layer of that name, made if the drawing has none.</summary>
        public AcadLayer Add(string Name) { return Get(Name); }

        public int Count { get { return owner.LayerList.Count; } }

        /// <summary>By position from 0, or by name.</summary>
        public AcadLayer Item(object Index)
        {
            string name = Index as string;
            if (name == null) return owner.LayerList[System.Convert.ToInt32(Index)];
            Layer l = owner.LayerList.FirstOrDefault(x => string.Equals(x.Name, name, System.StringComparison.OrdinalIgnoreCase));
            if (l == null) throw new System.ArgumentException("No layer " + name);
            return l;
        }

        public IEnumerator GetEnumerator() { return owner.LayerList.ToList().GetEnumerator(); }
    }
}
