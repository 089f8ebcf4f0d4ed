// Stand-in: the ZWCAD managed attribute that names a command; the launcher finds commands by it.
namespace EvnoTec.ZaldeLix.Runtime
{
    [System.AttributeUsage(System.AttributeTargets.Method, AllowMultiple = true)]
    public sealed class CommandMethodAttribute : System.Attribute
    {
        public CommandMethodAttribute(string globalName) { GlobalName = globalName; }
        public string GlobalName { get; private set; }
    }
}
