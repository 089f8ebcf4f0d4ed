/*
 * An empty native-marked struct whose copy hook does nothing, so copying moves no data.
 */
using System.Runtime.CompilerServices;
using Microsoft.VisualC;

namespace std
{
  [NativeCppClass]
  [MiscellaneousBits(64)]
  [DebugInfoInPDB]
  internal struct EmptyNativeType4
  {
    [SpecialName]
    public unsafe static void MarshalCopy(EmptyNativeType4* destination, EmptyNativeType4* source)
    {
    }
  }
}
