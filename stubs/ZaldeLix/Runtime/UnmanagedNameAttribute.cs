// Stand-in: the attribute that names the native class a managed class stands for (nothing reads it).
namespace EvnoTec.ZaldeLix.Runtime
{
    [System.AttributeUsage(System.AttributeTargets.All)]
    public sealed class UnmanagedNameAttribute : System.Attribute
    {
        public UnmanagedNameAttribute(string name) { }
    }
}
