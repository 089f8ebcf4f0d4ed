/*
 * Marks NativePointerWrapper as a 4-byte sequential native C++ type whose copy and destroy hooks
 * forward to Module1.pmc and Module1.pmd with the given pointers.
 */
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using Microsoft.VisualC;

namespace ATL
{
  [StructLayout(LayoutKind.Sequential, Size = 4)]
  [NativeCppClass]
  [MiscellaneousBits(64)]
  [DebugInfoInPDB]
  internal struct NativePointerWrapper
  {
    [SpecialName]
    public unsafe static void MarshalCopy(NativePointerWrapper* destination, NativePointerWrapper* source)
    {
      Module1.pmc(destination, source);
    }

    [SpecialName]
    public unsafe static void MarshalDestroy(NativePointerWrapper* target)
    {
      Module1.pmd(target);
    }
  }
}
