/*
 * NativeContainer is a 16-byte sequential native type. Its copy hook forwards both pointers to
 * Module1.jfp, and its destroy hook passes the target to Module1.jgy.
 */
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using Microsoft.VisualC;

namespace std
{
  [StructLayout(LayoutKind.Sequential, Size = 16)]
  [MiscellaneousBits(64)]
  [DebugInfoInPDB]
  [NativeCppClass]
  internal struct NativeContainer
  {
    [SpecialName]
    public unsafe static void MarshalCopy(NativeContainer* destination, NativeContainer* source)
    {
      Module1.jfp(destination, source);
    }

    [SpecialName]
    public unsafe static void MarshalDestroy(NativeContainer* target)
    {
      Module1.jgy(target);
    }
  }
}
