/*
 * NativeSelectionSet is a 16-byte sequential native type. Its copy hook forwards to Module1.jpa
 * and its destroy hook forwards to Module1.jpb.
 */
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using Microsoft.VisualC;

[StructLayout(LayoutKind.Sequential, Size = 16)]
[NativeCppClass]
[DebugInfoInPDB]
[MiscellaneousBits(64)]
internal struct NativeSelectionSet
{
  [SpecialName]
  public unsafe static void MarshalCopy(NativeSelectionSet* destination, NativeSelectionSet* source)
  {
    Module1.jpa(destination, source);
  }

  [SpecialName]
  public unsafe static void MarshalDestroy(NativeSelectionSet* target)
  {
    Module1.jpb(target);
  }
}
