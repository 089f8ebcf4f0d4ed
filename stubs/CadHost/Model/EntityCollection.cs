// Stand-in for the model space of a drawing (AcadModelSpace, ZcadModelSpace): makes entities of
// the drawing model and lists them.
using System;
using System.Collections;
using System.IO;
using System.Linq;
using Autodesk.AutoCAD.Interop.Common;

namespace CadHost
{
    public partial class EntityCollection : ZWCAD.ZcadModelSpace, ZWCAD.IZcadModelSpace
    {
        readonly Drawing owner;

        internal EntityCollection(Drawing owner) { this.owner = owner; }

        public int Count { get { return owner.Items.Count; } }

        /// <summary>By position from 0.</summary>
        public AcadEntity Item(object Index) { return owner.Items[Convert.ToInt32(Index)]; }

        public IEnumerator GetEnumerator() { return owner.Items.ToList().GetEnumerator(); }

        public AcadLine AddLine(object StartPoint, object EndPoint)
        {
            return Entity.Create(owner, "AcDbLine", StartPoint, EndPoint);
        }

        public AcadText AddText(string TextString, object InsertionPoint, double Height)
        {
            Entity e = Entity.Create(owner, "AcDbText", InsertionPoint);
            e.TextString = TextString;
            e.Height = Height;
            return e;
        }

        public AcadMText AddMText(object InsertionPoint, double Width, string Text)
        {
            Entity e = Entity.Create(owner, "AcDbMText", InsertionPoint);
            e.Width = Width;
            e.TextString = Text;
            return e;
        }

        public AcadCircle AddCircle(object Center, double Radius)
        {
            Entity e = Entity.Create(owner, "AcDbCircle", Center);
            e.Radius = Radius;
            return e;
        }

        public AcadPolyline AddPolyline(object VerticesList)
        {
            Entity e = Entity.Create(owner, "AcDb2dPolyline");
            e.Coordinates = Numbers(VerticesList);
            return e;
        }

        public AcadLWPolyline AddLightWeightPolyline(object VerticesList)
        {
            Entity e = Entity.Create(owner, "AcDbPolyline");
            e.Coordinates = Numbers(VerticesList);
            return e;
        }

        public Acad3DPolyline Add3DPoly(object PointsArray)
        {
            Entity e = Entity.Create(owner, "AcDb3dPolyline");
            e.Coordinates = Numbers(PointsArray);
            return e;
        }

        public AcadMInsertBlock AddMInsertBlock(object InsertionPoint, string Name, double Xscale = 1, double Yscale = 1, double Zscale = 1, double Rotation = 0, int NumRows = 1, int NumColumns = 1, int RowSpacing = 0, int ColumnSpacing = 0, object Password = null)
        {
            // NumRows, NumColumns, RowSpacing, ColumnSpacing and Password are dropped here, so the
            // entity keeps no rows or columns, unlike AutoCAD's MInsertBlock, which holds them.
            return Insert("AcDbMInsertBlock", InsertionPoint, Name, Xscale, Yscale, Zscale, Rotation);
        }

        /// <summary>
        /// A block is inserted by name, or from a drawing file, whose blocks then come with it (the
        /// block takes the file's name). A name that is neither a block of the drawing nor a file fails.
        /// </summary>
        Entity Insert(string kind, object point, string name, double xs, double ys, double zs, double rotation)
        {
            string block = name;
            if (name.IndexOfAny(new[] { '\\', '/' }) >= 0 || name.EndsWith(".dwg", StringComparison.OrdinalIgnoreCase))
            {
                var source = new Drawing();
                // The file is read as lines of text for this drawing model, not as the DWG file
                // AutoCAD reads.
                source.Read(File.ReadAllLines(name));
                block = Path.GetFileNameWithoutExtension(name.Replace('\\', '/'));
                // Only block names come over from the file; AutoCAD would also copy the block
                // definitions.
                foreach (string b in source.BlockNames.Concat(new[] { block }))
                    if (!owner.BlockNames.Contains(b)) owner.BlockNames.Add(b);
            }
            else if (!owner.BlockNames.Contains(name))
            {
                throw new ArgumentException("No block " + name);
            }
            Entity e = Entity.Create(owner, kind, point);
            e.Name = block;
            e.Set("xscale", xs);
            e.Set("yscale", ys);
            e.Set("zscale", zs);
            e.Rotation = rotation;
            return e;
        }

        internal static double[] Numbers(object list)
        {
            return ((Array)list).Cast<object>().Select(v => Convert.ToDouble(v, System.Globalization.CultureInfo.InvariantCulture)).ToArray();
        }
    }
}
