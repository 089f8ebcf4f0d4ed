// Stand-in: AutoCAD's managed exception (the parts catch it by name).
namespace Autodesk.AutoCAD.Runtime
{
    public class Exception : System.Exception
    {
    }
}
