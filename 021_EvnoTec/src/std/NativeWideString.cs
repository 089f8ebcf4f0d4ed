/*
 * NativeWideString is a 28-byte native value whose hooks work on raw offsets.
 */
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using Microsoft.VisualC;

namespace std
{
  [StructLayout(LayoutKind.Sequential, Size = 28)]
  [UnsafeValueType]
  [DebugInfoInPDB]
  [MiscellaneousBits(64)]
  [NativeCppClass]
  internal struct NativeWideString
  {
    /// <summary>
    /// Before Module1.jgh copies from source, this sets the destination's int at offset 20 to 7,
    /// its int at 16 to 0 and its first short to 0.
    /// </summary>
    [SpecialName]
    public unsafe static void MarshalCopy(NativeWideString* destination, NativeWideString* source)
    {
      *(int*) ((byte*) destination + 20) = 7;
      *(int*) ((byte*) destination + 16) = 0;
      *(short*) destination = (short) 0;
      Module1.jgh(destination, source, 0U, uint.MaxValue);
    }

    [SpecialName]
    public unsafe static void MarshalDestroy(NativeWideString* target)
    {
      // When the int at offset 20 is 8 or more, the int at offset 0 goes to Module1.delete. The
      // fields are then reset to the values MarshalCopy writes.
      if ((uint) *(int*) ((byte*) target + 20) >= 8U)
        Module1.delete((void*) *(int*) target);
      *(int*) ((byte*) target + 20) = 7;
      *(int*) ((byte*) target + 16) = 0;
      *(short*) target = (short) 0;
    }
  }
}
