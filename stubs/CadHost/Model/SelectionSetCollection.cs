// Stand-in for the selection sets of a drawing (AcadSelectionSets, ZcadSelectionSets).
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Interop;

namespace CadHost
{
    public class SelectionSetCollection : ZWCAD.ZcadSelectionSets
    {
        readonly List<SelectionSet> sets = new List<SelectionSet>();

        internal SelectionSetCollection(Drawing owner) { }

        /// <summary>A new, empty set; a name already in use fails, as the hosts do.</summary>
        public AcadSelectionSet Add(string Name)
        {
            if (sets.Any(s => s.Name == Name)) throw new System.ArgumentException("Duplicate selection set " + Name);
            var set = new SelectionSet { Name = Name, Owner = this };
            sets.Add(set);
            return set;
        }

        internal void Remove(SelectionSet set) { sets.Remove(set); }

        public int Count { get { return sets.Count; } }
        public AcadSelectionSet Item(object Index)
        {
            string name = Index as string;
            return name == null ? sets[System.Convert.ToInt32(Index)] : sets.First(s => s.Name == name);
        }
    }
}
