// Stand-in for the host's collection of open drawings (AcadDocuments, ZcadDocuments).
using System.Collections;
using System.Linq;
using Autodesk.AutoCAD.Interop;

namespace CadHost
{
    public class DocumentList : ZWCAD.ZcadDocuments
    {
        internal static readonly DocumentList Instance = new DocumentList();

        /// <summary>Opens a drawing file and makes it current.</summary>
        public AcadDocument Open(string Name, object ReadOnly = null, object Password = null)
        {
            return Drawing.OpenFile(Name);
        }

        /// <summary>A new drawing, from a template drawing file when one is named.</summary>
        public AcadDocument Add(object TemplateName = null)
        {
            var d = new Drawing();
            string template = TemplateName as string;
            if (!string.IsNullOrEmpty(template)) d.Read(System.IO.File.ReadAllLines(template));
            return Drawing.Activate(d);
        }

        public int Count { get { return Drawing.OpenDrawings.Count; } }
        public AcadDocument Item(object Index) { return Drawing.OpenDrawings[System.Convert.ToInt32(Index)]; }
        public IEnumerator GetEnumerator() { return Drawing.OpenDrawings.ToList().GetEnumerator(); }
    }
}
