// Stand-in: AutoCAD's managed document, a handle on a drawing of the model.
namespace Autodesk.AutoCAD.ApplicationServices
{
    public sealed class Document
    {
        internal Document(CadHost.Drawing drawing) { AcadDocument = drawing; }

        /// <summary>The drawing's COM document.</summary>
        public object AcadDocument { get; private set; }
        public string Name { get { return ((CadHost.Drawing)AcadDocument).FullName; } }
    }

    public static class DocumentExtension
    {
        public static object GetAcadDocument(this Document doc) { return doc.AcadDocument; }
    }
}
