// Stand-in: the COM side of the ZWCAD document (its ZcadDocument) and the wrapper base that 021's
// own copy names in the file the build leaves out (rx.cs). Compiled into 021's assembly with ZcAp.cs.
namespace EvnoTec.ZaldeLix.ApplicationServices
{
    public sealed partial class Document : Runtime.DisposableWrapper
    {
        readonly CadHost.Drawing drawing;

        internal Document(CadHost.Drawing drawing) { this.drawing = drawing; }

        /// <summary>The document's drawing as the host's COM document.</summary>
        public ZWCAD.ZcadDocument ZcadDocument { get { return drawing; } }
    }
}
