// Stand-in: the AutoCAD COM name that the parts call, over the plain drawing model (CadHost).
// Code may write New AcadAcCmColor, so the interface names its class (CoClass).
using System.Runtime.InteropServices;

namespace Autodesk.AutoCAD.Interop.Common
{
    [ComImport, Guid("6B84A9D3-5C2E-4B57-9E47-7B1E1F0C0A01"), CoClass(typeof(CadHost.Colour))]
    public interface AcadAcCmColor
    {
        int Red { get; }
        int Green { get; }
        int Blue { get; }
        void SetRGB(int Red, int Green, int Blue);
    }
}
