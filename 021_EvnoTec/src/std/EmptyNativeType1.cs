/*
 * An empty native-marked struct whose copy hook does nothing, so copying moves no data.
 */
using System.Runtime.CompilerServices;
using Microsoft.VisualC;

namespace std
{
  [MiscellaneousBits(64)]
  [DebugInfoInPDB]
  [NativeCppClass]
  internal struct EmptyNativeType1
  {
    [SpecialName]
    public unsafe static void MarshalCopy(EmptyNativeType1* destination, EmptyNativeType1* source)
    {
    }
  }
}
