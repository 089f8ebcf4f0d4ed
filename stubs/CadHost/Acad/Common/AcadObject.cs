// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop.Common
{
    public interface AcadObject
    {
        string ObjectName { get; }
        string Handle { get; }
        void Delete();

        // Entity members that the parts call on a variable declared AcadObject (an entity picked
        // or listed from model space).
        string Layer { get; set; }
        AcadAcCmColor TrueColor { get; set; }
        string TextString { get; set; }
        object StartPoint { get; set; }
        object EndPoint { get; set; }
        object Coordinates { get; set; }
        void Update();
    }
}
