// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadMText : AcadEntity
    {
        string TextString { get; set; }
        object InsertionPoint { get; set; }
        double Height { get; set; }
        double Width { get; set; }
        double Rotation { get; set; }
        AcAttachmentPoint AttachmentPoint { get; set; }
    }
}
