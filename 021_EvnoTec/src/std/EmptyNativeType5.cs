/*
 * An empty native-marked struct whose copy hook does nothing, so copying moves no data.
 */
using System.Runtime.CompilerServices;
using Microsoft.VisualC;

namespace std
{
  [NativeCppClass]
  [DebugInfoInPDB]
  [MiscellaneousBits(64)]
  internal struct EmptyNativeType5
  {
    [SpecialName]
    public unsafe static void MarshalCopy(EmptyNativeType5* destination, EmptyNativeType5* source)
    {
    }
  }
}
