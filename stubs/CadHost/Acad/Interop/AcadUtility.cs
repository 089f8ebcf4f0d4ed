// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
namespace Autodesk.AutoCAD.Interop
{
    public interface AcadUtility
    {
        object GetPoint(object Point = null, object Prompt = null);
        void GetEntity(out object Object, out object PickedPoint, object Prompt = null);
        string GetString(int HasSpaces, object Prompt = null);
        int GetInteger(object Prompt = null);
    }
}
