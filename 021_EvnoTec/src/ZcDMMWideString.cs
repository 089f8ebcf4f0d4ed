/*
 * ZcDMMWideString is a 12-byte native type that only defines a copy hook, which forwards to
 * Module1.jcx.
 */
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using Microsoft.VisualC;

[StructLayout(LayoutKind.Sequential, Size = 12)]
[NativeCppClass]
[MiscellaneousBits(64)]
[DebugInfoInPDB]
internal struct ZcDMMWideString
{
  [SpecialName]
  public unsafe static void MarshalCopy(ZcDMMWideString* destination, ZcDMMWideString* source)
  {
    Module1.jcx(destination, source);
  }
}
