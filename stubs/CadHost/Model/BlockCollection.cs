// Stand-in for the block table of a drawing (AcadBlocks, ZcadBlocks): the blocks it holds by name.
using System.Collections;
using System.Linq;
using Autodesk.AutoCAD.Interop.Common;

namespace CadHost
{
    public class BlockCollection : ZWCAD.ZcadBlocks
    {
        readonly Drawing owner;

        internal BlockCollection(Drawing owner) { this.owner = owner; }

        public int Count { get { return owner.BlockNames.Count; } }

        /// <summary>By position from 0, or by name.</summary>
        public AcadBlock Item(object Index)
        {
            string name = Index as string;
            if (name == null) return new Block(owner.BlockNames[System.Convert.ToInt32(Index)]);
            if (!owner.BlockNames.Contains(name)) throw new System.ArgumentException("No block " + name);
            return new Block(name);
        }

        public IEnumerator GetEnumerator() { return owner.BlockNames.Select(n => new Block(n)).ToList().GetEnumerator(); }
    }
}
