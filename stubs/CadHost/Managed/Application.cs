// Stand-in: AutoCAD's managed application (both the ApplicationServices and the Core names).
namespace Autodesk.AutoCAD.ApplicationServices
{
    public static class Application
    {
        public static DocumentCollection DocumentManager { get { return DocumentCollection.Instance; } }
    }
}

namespace Autodesk.AutoCAD.ApplicationServices.Core
{
    public static class Application
    {
        public static DocumentCollection DocumentManager { get { return DocumentCollection.Instance; } }
    }
}
