/*
 * An empty native-marked struct whose copy hook does nothing, so copying moves no data.
 */
using System.Runtime.CompilerServices;
using Microsoft.VisualC;

namespace std
{
  [DebugInfoInPDB]
  [MiscellaneousBits(64)]
  [NativeCppClass]
  internal struct EmptyNativeType2
  {
    [SpecialName]
    public unsafe static void MarshalCopy(EmptyNativeType2* destination, EmptyNativeType2* source)
    {
    }
  }
}
