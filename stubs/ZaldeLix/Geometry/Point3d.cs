// Stand-in: the host's 3D point. Only named (the parts import EvnoTec.ZaldeLix.Geometry and call
// none of it), so the namespace exists.
namespace EvnoTec.ZaldeLix.Geometry
{
    public struct Point3d
    {
    }
}
