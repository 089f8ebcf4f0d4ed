// Stand-in: AutoCAD's managed document manager; its active document is the model's current drawing.
namespace Autodesk.AutoCAD.ApplicationServices
{
    public sealed class DocumentCollection
    {
        internal static readonly DocumentCollection Instance = new DocumentCollection();

        public Document MdiActiveDocument { get { return new Document(CadHost.Drawing.Current); } }
        public int Count { get { return CadHost.Drawing.OpenDrawings.Count; } }
    }
}
