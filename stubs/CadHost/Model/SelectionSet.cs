// Stand-in for a named selection set of the drawing (AcadSelectionSet, ZcadSelectionSet).
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Interop.Common;

namespace CadHost
{
    public class SelectionSet : ZWCAD.ZcadSelectionSet
    {
        internal readonly List<Entity> Members = new List<Entity>();

        public string Name { get; internal set; }
        public int Count { get { return Members.Count; } }
        public AcadEntity Item(object Index) { return Members[System.Convert.ToInt32(Index)]; }
        public IEnumerator GetEnumerator() { return Members.ToList().GetEnumerator(); }

        public void AddItems(object Items)
        {
            foreach (object o in (IEnumerable)Items)
                if (o is Entity && !Members.Contains((Entity)o)) Members.Add((Entity)o);
        }

        /// <summary>Deletes the set's entities from the drawing.</summary>
        public void Erase()
        {
            foreach (Entity e in Members) e.Delete();
            Members.Clear();
        }

        public void Clear() { Members.Clear(); }

        internal SelectionSetCollection Owner;

        /// <summary>Removes the set itself from the drawing's sets, so its name can be used again.</summary>
        public void Delete()
        {
            Members.Clear();
            if (Owner != null) Owner.Remove(this);
        }
    }
}
