// Stand-in: the exception that the host's managed calls throw (the parts catch it by name).
namespace EvnoTec.ZaldeLix.Runtime
{
    public class Exception : System.Exception
    {
    }
}
