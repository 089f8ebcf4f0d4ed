// Stand-in: the base of the host's managed wrappers over native objects. No native object stands
// behind a wrapper here, so there is nothing to release.
namespace EvnoTec.ZaldeLix.Runtime
{
    public abstract class DisposableWrapper : System.MarshalByRefObject, System.IDisposable
    {
        protected DisposableWrapper() { }
        protected DisposableWrapper(System.IntPtr unmanagedPointer, bool autoDelete) { }
        public void Dispose() { }
    }
}
