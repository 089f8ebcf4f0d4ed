/*
 * Static helpers that let managed code read and write native structures by raw byte offset,
 * treating every pointer field as a 32-bit int. Several groups follow the same pattern of
 * Construct, Assign, Get and Destroy: a native slot holds a GCHandle so native memory can reach a
 * managed object. Other groups build and read growable arrays, copy fixed-layout records field by
 * field, copy UTF-16 strings into fresh buffers, release GDI objects, and set or clear reactor
 * flag words. Many short methods only forward to another routine or register a shutdown function
 * through _atexit_m.
 */
using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using System.Security;
using System.Security.Permissions;
using Microsoft.Win32.SafeHandles;

#pragma warning disable 1591

internal partial class Module1
{
    /// <summary>
    /// Reads the GCHandle value stored in the first four bytes of self and returns its target cast
    /// to Jig. It returns null when no target has been assigned, and the cast throws
    /// InvalidCastException if the target is another type.
    /// </summary>
    [SecuritySafeCritical]
    internal unsafe static EvnoTec.ZaldeLix.EditorInput.Jig JigRootGet(xi* self)
    {
        IntPtr intPtr;
        GCHandle gCHandle;
        intPtr = new IntPtr(*(int*)self);
        gCHandle = (GCHandle)intPtr;
        return (EvnoTec.ZaldeLix.EditorInput.Jig)gCHandle.Target;
    }

    /// <summary>
    /// Allocates a normal GCHandle with no target and stores its IntPtr as an int in the first four
    /// bytes, returning self for chaining. It must run before Assign, Get or Destroy, because they
    /// only reinterpret the value already in that slot.
    /// </summary>
    [SecuritySafeCritical, DebuggerStepThrough]
    internal unsafe static xj* DrawJigRootConstruct(xj* self)
    {
        IntPtr intPtr;
        intPtr = (IntPtr)GCHandle.Alloc(null);
        *(int*)self = (int)intPtr.ToPointer();
        return self;
    }

    /// <summary>
    /// Frees the handle and zeroes the slot. A later Get, Assign or second Destroy would then cast
    /// a zero IntPtr to GCHandle, which throws InvalidOperationException.
    /// </summary>
    [DebuggerStepThrough, SecurityCritical]
    internal unsafe static void DrawJigRootDestroy(xj* self)
    {
        IntPtr intPtr;
        GCHandle gCHandle;
        intPtr = new IntPtr(*(int*)self);
        gCHandle = (GCHandle)intPtr;
        gCHandle.Free();
        *(int*)self = 0;
    }

    /// <summary>
    /// Replaces the target of the existing handle without allocating, so Construct must have run
    /// first. The handle keeps the DrawJig reachable for the garbage collector until it is replaced
    /// or the handle is freed.
    /// </summary>
    [DebuggerStepThrough, SecurityCritical]
    internal unsafe static xj* DrawJigRootAssign(xj* self, EvnoTec.ZaldeLix.EditorInput.DrawJig target)
    {
        IntPtr intPtr;
        GCHandle gCHandle;
        intPtr = new IntPtr(*(int*)self);
        gCHandle = (GCHandle)intPtr;
        gCHandle.Target = target;
        return self;
    }

    /// <summary>
    /// Returns the object last given to DrawJigRootAssign, or null if nothing was assigned since
    /// Construct.
    /// </summary>
    [SecuritySafeCritical]
    internal unsafe static EvnoTec.ZaldeLix.EditorInput.DrawJig DrawJigRootGet(xj* self)
    {
        IntPtr intPtr;
        GCHandle gCHandle;
        intPtr = new IntPtr(*(int*)self);
        gCHandle = (GCHandle)intPtr;
        return (EvnoTec.ZaldeLix.EditorInput.DrawJig)gCHandle.Target;
    }

    /// <summary>
    /// The first field holds the buffer address and entries are 4 bytes apart, so index 3 gives
    /// base + 12. Nothing is checked against the count at +8; callers must keep the index below
    /// GetDimDataCount.
    /// </summary>
    internal unsafe static ZcDbDimData** GetDimDataAt(xf* self, int index)
    {
        return (ZcDbDimData**)(index * 4 + *(int*)self);
    }

    /// <summary>
    /// The element count lives at offset 8, after the buffer pointer at 0.
    /// </summary>
    internal unsafe static int GetDimDataCount(xf* self)
    {
        return *(int*)(((sbyte*)self) + 8);
    }

    /// <summary>
    /// Registers jui with _atexit_m so it runs at shutdown. jvq, jxk, jys, kak, kci, kff, kgn, khv,
    /// kjd, kkl, klt, knb, kqr and krz do the same for their paired functions.
    /// </summary>
    internal unsafe static void juh()
    {
        _atexit_m((delegate*<void>)(&jui));
    }

    /// <summary>
    /// Zeroes four 32-bit fields, 16 bytes in all, and returns self.
    /// </summary>
    internal unsafe static CRect* jvp(CRect* self)
    {
        *(int*)self = 0;
        *(int*)(((sbyte*)self) + 4) = 0;
        *(int*)(((sbyte*)self) + 8) = 0;
        *(int*)(((sbyte*)self) + 12) = 0;
        return self;
    }

    internal unsafe static void jvq()
    {
        _atexit_m((delegate*<void>)(&jvr));
    }

    /// <summary>
    /// Copy assignment that defers to jvt and returns self so calls can chain.
    /// </summary>
    [SpecialName]
    internal unsafe static HowToPlot* jvs(HowToPlot* self, HowToPlot* src)
    {
        jvt(self, src);
        return self;
    }

    /// <summary>
    /// Copies 92 bytes field by field: nine doubles at offsets 0 to 64, then five ints at 72 to 88.
    /// </summary>
    internal unsafe static HowToPlot* jvt(HowToPlot* self, HowToPlot* src)
    {
        *(double*)self = *(double*)src;
        *(double*)(((sbyte*)self) + 8) = *(double*)(((sbyte*)src) + 8);
        *(double*)(((sbyte*)self) + 16) = *(double*)(((sbyte*)src) + 16);
        *(double*)(((sbyte*)self) + 24) = *(double*)(((sbyte*)src) + 24);
        *(double*)(((sbyte*)self) + 32) = *(double*)(((sbyte*)src) + 32);
        *(double*)(((sbyte*)self) + 40) = *(double*)(((sbyte*)src) + 40);
        *(double*)(((sbyte*)self) + 48) = *(double*)(((sbyte*)src) + 48);
        *(double*)(((sbyte*)self) + 56) = *(double*)(((sbyte*)src) + 56);
        *(double*)(((sbyte*)self) + 64) = *(double*)(((sbyte*)src) + 64);
        *(int*)(((sbyte*)self) + 72) = *(int*)(((sbyte*)src) + 72);
        *(int*)(((sbyte*)self) + 76) = *(int*)(((sbyte*)src) + 76);
        *(int*)(((sbyte*)self) + 80) = *(int*)(((sbyte*)src) + 80);
        *(int*)(((sbyte*)self) + 84) = *(int*)(((sbyte*)src) + 84);
        *(int*)(((sbyte*)self) + 88) = *(int*)(((sbyte*)src) + 88);
        return self;
    }

    /// <summary>
    /// Same shape as jvs, forwarding to jvx for the ScaleResults layout.
    /// </summary>
    [SpecialName]
    internal unsafe static ScaleResults* jvu(ScaleResults* self, ScaleResults* src)
    {
        jvx(self, src);
        return self;
    }

    /// <summary>
    /// Fills the four doubles at offsets 16, 24, 32 and 40 from values[0] to values[3]. values must
    /// point to at least 32 readable bytes.
    /// </summary>
    internal unsafe static void jvv(ScaleResults* self, double* values)
    {
        *(double*)(((sbyte*)self) + 16) = *(double*)values;
        *(double*)(((sbyte*)self) + 24) = *(double*)(((sbyte*)values) + 8);
        *(double*)(((sbyte*)self) + 32) = *(double*)(((sbyte*)values) + 16);
        *(double*)(((sbyte*)self) + 40) = *(double*)(((sbyte*)values) + 24);
    }

    /// <summary>
    /// Like jvv, but writes the second block of four doubles at offsets 48 to 72.
    /// </summary>
    internal unsafe static void jvw(ScaleResults* self, double* values)
    {
        *(double*)(((sbyte*)self) + 48) = *(double*)values;
        *(double*)(((sbyte*)self) + 56) = *(double*)(((sbyte*)values) + 8);
        *(double*)(((sbyte*)self) + 64) = *(double*)(((sbyte*)values) + 16);
        *(double*)(((sbyte*)self) + 72) = *(double*)(((sbyte*)values) + 24);
    }

    /// <summary>
    /// Copies the doubles at 0, 8 and 80 to 104 and the int at 112, then the two four-double blocks
    /// that jvv and jvw fill. The regions do not overlap, so the order of the assignments does not
    /// change the result.
    /// </summary>
    internal unsafe static ScaleResults* jvx(ScaleResults* self, ScaleResults* src)
    {
        *(double*)self = *(double*)src;
        *(double*)(((sbyte*)self) + 8) = *(double*)(((sbyte*)src) + 8);
        *(double*)(((sbyte*)self) + 80) = *(double*)(((sbyte*)src) + 80);
        *(double*)(((sbyte*)self) + 88) = *(double*)(((sbyte*)src) + 88);
        *(int*)(((sbyte*)self) + 112) = *(int*)(((sbyte*)src) + 112);
        *(double*)(((sbyte*)self) + 96) = *(double*)(((sbyte*)src) + 96);
        *(double*)(((sbyte*)self) + 104) = *(double*)(((sbyte*)src) + 104);
        *(double*)(((sbyte*)self) + 16) = *(double*)(((sbyte*)src) + 16);
        *(double*)(((sbyte*)self) + 24) = *(double*)(((sbyte*)src) + 24);
        *(double*)(((sbyte*)self) + 32) = *(double*)(((sbyte*)src) + 32);
        *(double*)(((sbyte*)self) + 40) = *(double*)(((sbyte*)src) + 40);
        *(double*)(((sbyte*)self) + 48) = *(double*)(((sbyte*)src) + 48);
        *(double*)(((sbyte*)self) + 56) = *(double*)(((sbyte*)src) + 56);
        *(double*)(((sbyte*)self) + 64) = *(double*)(((sbyte*)src) + 64);
        *(double*)(((sbyte*)self) + 72) = *(double*)(((sbyte*)src) + 72);
        return self;
    }

    /// <summary>
    /// Sets the first int to 1 and zeroes the others listed; offset 28 and the bytes from 60 to 135
    /// are not written. Zeroing offsets 36 and 40 makes jwc and jwa skip DeleteObject on a freshly
    /// set-up object.
    /// </summary>
    internal unsafe static CSelectionVision* jvz(CSelectionVision* self)
    {
        *(int*)self = 1;
        *(int*)(((sbyte*)self) + 4) = 0;
        *(int*)(((sbyte*)self) + 8) = 0;
        *(int*)(((sbyte*)self) + 12) = 0;
        *(int*)(((sbyte*)self) + 16) = 0;
        *(int*)(((sbyte*)self) + 20) = 0;
        *(int*)(((sbyte*)self) + 24) = 0;
        *(int*)(((sbyte*)self) + 32) = 0;
        *(int*)(((sbyte*)self) + 32 + 4) = 0;
        *(int*)(((sbyte*)self) + 40) = 0;
        *(int*)(((sbyte*)self) + 44) = 0;
        *(int*)(((sbyte*)self) + 44 + 4) = 0;
        *(int*)(((sbyte*)self) + 44 + 8) = 0;
        *(int*)(((sbyte*)self) + 44 + 12) = 0;
        *(int*)(((sbyte*)self) + 136) = 0;
        return self;
    }

    /// <summary>
    /// Runs the check that jwb makes, then the GDI release that jwc makes.
    /// </summary>
    internal unsafe static void jwa(CSelectionVision* self)
    {
        // pme(0) is called only when the int at +24 is zero; any nonzero value skips it.
        if (*(int*)(((sbyte*)self) + 24) == 0)
        {
            pme(0);
        }
        // The values at +36 and +40 are passed to the Win32 DeleteObject call as GDI handles, and
        // zero means none is held. The fields keep their values after the call.
        uint firstGdiObject = (uint)(*(int*)(((sbyte*)self) + 36));
        if (firstGdiObject != 0)
        {
            DeleteObject(firstGdiObject);
        }
        uint secondGdiObject = (uint)(*(int*)(((sbyte*)self) + 40));
        if (secondGdiObject != 0)
        {
            DeleteObject(secondGdiObject);
        }
    }

    /// <summary>
    /// The +24 check from jwa on its own, without touching the GDI fields.
    /// </summary>
    internal unsafe static void jwb(CSelectionVision* self)
    {
        if (*(int*)(((sbyte*)self) + 24) == 0)
        {
            pme(0);
        }
    }

    /// <summary>
    /// The GDI half of jwa: each of the two handles is deleted only when nonzero.
    /// </summary>
    internal unsafe static void jwc(CSelectionVision* self)
    {
        uint firstGdiObject = (uint)(*(int*)(((sbyte*)self) + 36));
        if (firstGdiObject != 0)
        {
            DeleteObject(firstGdiObject);
        }
        uint secondGdiObject = (uint)(*(int*)(((sbyte*)self) + 40));
        if (secondGdiObject != 0)
        {
            DeleteObject(secondGdiObject);
        }
    }

    internal unsafe static void jxk()
    {
        _atexit_m((delegate*<void>)(&jxl));
    }

    internal unsafe static void jys()
    {
        _atexit_m((delegate*<void>)(&jyt));
    }

    /// <summary>
    /// The first 4 bytes of the id are read back as unsigned.
    /// </summary>
    internal unsafe static uint jyu(ZcDbSubentId* self)
    {
        return (uint)(*(int*)self);
    }

    internal unsafe static int jyv(ZcDbSubentId* self)
    {
        return *(int*)(((sbyte*)self) + 4);
    }

    /// <summary>
    /// The 4 bytes at +8 are returned as a ZcRxClass pointer.
    /// </summary>
    internal unsafe static ZcRxClass* jyw(ZcDbSubentId* self)
    {
        return (ZcRxClass*)(*(int*)(((sbyte*)self) + 8));
    }

    /// <summary>
    /// Returns the same address typed as kc*, covering the first 16 bytes of the path.
    /// </summary>
    internal unsafe static kc* jyx(ZcDbFullSubentPath* self)
    {
        return (kc*)self;
    }

    /// <summary>
    /// The subentity id starts at +16, after the part jyx exposes. Its three 4-byte fields (read by
    /// jyu, jyv and jyw) bring the record to 28 bytes, the stride GetFullSubentPathAt uses.
    /// </summary>
    internal unsafe static ZcDbSubentId* jyy(ZcDbFullSubentPath* self)
    {
        return (ZcDbSubentId*)(((sbyte*)self) + 16);
    }

    /// <summary>
    /// Clears the list pointer so that jza on a fresh value does nothing.
    /// </summary>
    internal unsafe static Resbuf* jyz(Resbuf* self)
    {
        *(int*)self = 0;
        return self;
    }

    /// <summary>
    /// A nonzero list pointer goes to zcutRelRb and its status to CheckAds. The pointer field is
    /// left as it was.
    /// </summary>
    internal unsafe static void jza(Resbuf* self)
    {
        uint list = (uint)(*(int*)self);
        if (list != 0)
        {
            EvnoTec.ZaldeLix.Runtime.Interop.CheckAds(zcutRelRb(list));
        }
    }

    /// <summary>
    /// Same 4-byte stride as GetDimDataAt; the index must stay below GetObjectIdCount.
    /// </summary>
    internal unsafe static ZcDbObjectId* GetObjectIdAt(kc* self, int index)
    {
        return (ZcDbObjectId*)(index * 4 + *(int*)self);
    }

    internal unsafe static int GetObjectIdCount(kc* self)
    {
        return *(int*)(((sbyte*)self) + 8);
    }

    internal unsafe static void kak()
    {
        _atexit_m((delegate*<void>)(&kal));
    }

    /// <summary>
    /// Zeroes both 32-bit fields, 8 bytes in all.
    /// </summary>
    internal unsafe static EvnoTec.ZaldeLix.EditorInput.SSet* kam(EvnoTec.ZaldeLix.EditorInput.SSet* self)
    {
        *(int*)self = 0;
        *(int*)(((sbyte*)self) + 4) = 0;
        return self;
    }

    /// <summary>
    /// Passes the address of the whole value as int* to zcedSSFree and hands the status to
    /// CheckAds, whether or not kam left the fields zero.
    /// </summary>
    internal unsafe static void kan(EvnoTec.ZaldeLix.EditorInput.SSet* self)
    {
        EvnoTec.ZaldeLix.Runtime.Interop.CheckAds(zcedSSFree((int*)self));
    }

    /// <summary>
    /// Frees the GCHandle held in the second slot (+4) and zeroes it, so that slot must hold a live
    /// handle. When bit 0 of flags is set it also calls delete on self. Self is returned in both
    /// cases, but after a delete the caller must not use it.
    /// </summary>
    internal unsafe static void* kao(StringToWchar* self, uint flags)
    {
        IntPtr intPtr;
        GCHandle gCHandle;
        intPtr = new IntPtr(*(int*)(((sbyte*)self) + 4));
        gCHandle = (GCHandle)intPtr;
        gCHandle.Free();
        *(int*)(((sbyte*)self) + 4) = 0;
        // flags 1 both frees the handle and deletes the object; flags 0 only frees the handle.
        if ((flags & 1u) == 0u)
        {
            return self;
        }
        delete(self);
        return self;
    }

    /// <summary>
    /// Same handle pattern as DrawJigRootConstruct, for a ResultBuffer target.
    /// </summary>
    [SecuritySafeCritical, DebuggerStepThrough]
    internal unsafe static agu* ResultBufferRootConstruct(agu* self)
    {
        IntPtr intPtr;
        intPtr = (IntPtr)GCHandle.Alloc(null);
        *(int*)self = (int)intPtr.ToPointer();
        return self;
    }

    /// <summary>
    /// Frees and zeroes the handle; any later use of the slot throws as described for
    /// DrawJigRootDestroy.
    /// </summary>
    [DebuggerStepThrough, SecurityCritical]
    internal unsafe static void ResultBufferRootDestroy(agu* self)
    {
        IntPtr intPtr;
        GCHandle gCHandle;
        intPtr = new IntPtr(*(int*)self);
        gCHandle = (GCHandle)intPtr;
        gCHandle.Free();
        *(int*)self = 0;
    }

    /// <summary>
    /// Needs a prior ResultBufferRootConstruct; it only changes the handle's target.
    /// </summary>
    [DebuggerStepThrough, SecurityCritical]
    internal unsafe static agu* ResultBufferRootAssign(agu* self, EvnoTec.ZaldeLix.DatabaseServices.ResultBuffer target)
    {
        IntPtr intPtr;
        GCHandle gCHandle;
        intPtr = new IntPtr(*(int*)self);
        gCHandle = (GCHandle)intPtr;
        gCHandle.Target = target;
        return self;
    }

    [SecuritySafeCritical]
    internal unsafe static EvnoTec.ZaldeLix.DatabaseServices.ResultBuffer ResultBufferRootGet(agu* self)
    {
        IntPtr intPtr;
        GCHandle gCHandle;
        intPtr = new IntPtr(*(int*)self);
        gCHandle = (GCHandle)intPtr;
        return (EvnoTec.ZaldeLix.DatabaseServices.ResultBuffer)gCHandle.Target;
    }

    /// <summary>
    /// Identical in body to ResultBufferRootGet.
    /// </summary>
    [SecuritySafeCritical]
    internal unsafe static EvnoTec.ZaldeLix.DatabaseServices.ResultBuffer ResultBufferRootArrow(agu* self)
    {
        IntPtr intPtr;
        GCHandle gCHandle;
        intPtr = new IntPtr(*(int*)self);
        gCHandle = (GCHandle)intPtr;
        return (EvnoTec.ZaldeLix.DatabaseServices.ResultBuffer)gCHandle.Target;
    }

    /// <summary>
    /// Same computation as GetObjectIdAt.
    /// </summary>
    internal unsafe static ZcDbObjectId* GetObjectIdAtConst(kc* self, int index)
    {
        return (ZcDbObjectId*)(index * 4 + *(int*)self);
    }

    /// <summary>
    /// Entries are 28 bytes apart, so index 2 gives base + 56.
    /// </summary>
    internal unsafe static ZcDbFullSubentPath* GetFullSubentPathAt(ub* self, int index)
    {
        return (ZcDbFullSubentPath*)(index * 28 + *(int*)self);
    }

    internal unsafe static int GetFullSubentPathCount(ub* self)
    {
        return *(int*)(((sbyte*)self) + 8);
    }

    internal unsafe static void kci()
    {
        _atexit_m((delegate*<void>)(&kcj));
    }

    /// <summary>
    /// Empty body; the call has no effect.
    /// </summary>
    internal unsafe static void kck(ZcRxObject* self)
    {
    }

    /// <summary>
    /// Forwards to pnm and returns its character pointer unchanged.
    /// </summary>
    internal unsafe static char* kcl(ZcString* self)
    {
        return pnm(self);
    }

    /// <summary>
    /// Forwards to pnn. SetNavNodeName uses the same routine on the node's name field.
    /// </summary>
    internal unsafe static ZcString* kcm(ZcString* self, ZcString* acs)
    {
        return pnn(self, acs);
    }

    internal unsafe static void kcq(Zc3dDwfNavTreeNode* self)
    {
    }

    /// <summary>
    /// Node layout: name at +4, group byte at +12, block byte at +13, key array at +16, child array
    /// at +32. The 16-byte gap between keys and children matches the four int fields InitIntArray
    /// writes.
    /// </summary>
    internal unsafe static ZcString* GetNavNodeName(ZcMg3dDwfNavigationTreeNode* self)
    {
        return (ZcString*)(((sbyte*)self) + 4);
    }

    internal unsafe static ait* GetNavNodeKeys(ZcMg3dDwfNavigationTreeNode* self)
    {
        return (ait*)(((sbyte*)self) + 16);
    }

    /// <summary>
    /// Hands the embedded key array and the source array to kdh.
    /// </summary>
    internal unsafe static void SetNavNodeKeys(ZcMg3dDwfNavigationTreeNode* self, ait* keys)
    {
        kdh((ait*)(((sbyte*)self) + 16), keys);
    }

    /// <summary>
    /// Any nonzero byte at +12 reads as true.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal unsafe static bool GetNavNodeIsGroup(ZcMg3dDwfNavigationTreeNode* self)
    {
        return *(sbyte*)(((sbyte*)self) + 12) != 0;
    }

    internal unsafe static aiu* GetNavNodeChildren(ZcMg3dDwfNavigationTreeNode* self)
    {
        return (aiu*)(((sbyte*)self) + 32);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal unsafe static bool GetNavNodeIsBlock(ZcMg3dDwfNavigationTreeNode* self)
    {
        return *(sbyte*)(((sbyte*)self) + 13) != 0;
    }

    internal unsafe static void SetNavNodeName(ZcMg3dDwfNavigationTreeNode* self, ZcString* name)
    {
        pnn((ZcString*)(((sbyte*)self) + 4), name);
    }

    /// <summary>
    /// Stores the flag as a single byte at +12, matching the U1 marshalling and the byte read by
    /// GetNavNodeIsGroup.
    /// </summary>
    internal unsafe static void SetNavNodeIsGroup(ZcMg3dDwfNavigationTreeNode* self, [MarshalAs(UnmanagedType.U1)] bool bIsGroup)
    {
        *(bool*)(((sbyte*)self) + 12) = bIsGroup;
    }

    internal unsafe static void SetNavNodeIsBlock(ZcMg3dDwfNavigationTreeNode* self, [MarshalAs(UnmanagedType.U1)] bool bIsBlock)
    {
        *(bool*)(((sbyte*)self) + 13) = bIsBlock;
    }

    /// <summary>
    /// Array header layout: buffer at +0, capacity at +4, count at +8, growth step at +12. The
    /// count always starts at 0.
    /// </summary>
    internal unsafe static ait* InitIntArray(ait* self, int initPhysicalLength, int initGrowLength)
    {
        *(int*)self = 0;
        *(int*)(((sbyte*)self) + 4) = initPhysicalLength;
        *(int*)(((sbyte*)self) + 8) = 0;
        *(int*)(((sbyte*)self) + 12) = initGrowLength;
        // A zero or negative length allocates nothing and leaves the buffer null, while the
        // capacity keeps the given value.
        if (initPhysicalLength <= 0)
        {
            return self;
        }
        int size;
        void* buffer;
        // Each element takes 4 bytes, so 10 elements ask pmf for 40 bytes. Above 1073741823 the
        // shift would not fit in 32 bits, so size becomes -1 and reaches pmf as uint.MaxValue.
        size = ((uint)initPhysicalLength > 1073741823u) ? (-1) : (initPhysicalLength << 2);
        buffer = pmf((uint)size);
        *(int*)self = (int)buffer;
        // If pmf returns null, the capacity is reset to 0 so it agrees with the empty buffer.
        if (buffer == null)
        {
            *(int*)(((sbyte*)self) + 4) = 0;
        }
        return self;
    }

    /// <summary>
    /// A nonzero buffer is passed to pme and then cleared, so a second call does nothing. Capacity
    /// and count are left unchanged.
    /// </summary>
    internal unsafe static void FreeIntArray(ait* self)
    {
        uint buffer = (uint)(*(int*)self);
        if (buffer != 0)
        {
            pme(buffer);
            *(int*)self = 0;
        }
    }

    /// <summary>
    /// Same 4-byte stride; the index must stay below GetIntCount.
    /// </summary>
    internal unsafe static int* GetIntAt(ait* self, int index)
    {
        return (int*)(index * 4 + *(int*)self);
    }

    /// <summary>
    /// kdt receives the current count as the insert position, so the value goes at the end. With a
    /// count of 3 it inserts at 3, the count becomes 4 and the method returns 3, the new item's
    /// index.
    /// </summary>
    internal unsafe static int AddInt(ait* self, int* value)
    {
        kdt(self, *(int*)(((sbyte*)self) + 8), value);
        return *(int*)(((sbyte*)self) + 8) - 1;
    }

    internal unsafe static int GetIntCount(ait* self)
    {
        return *(int*)(((sbyte*)self) + 8);
    }

    /// <summary>
    /// Same header and sizing rules as InitIntArray, with 4-byte node pointer slots.
    /// </summary>
    internal unsafe static aiu* InitNavNodeArray(aiu* self, int initPhysicalLength, int initGrowLength)
    {
        *(int*)self = 0;
        *(int*)(((sbyte*)self) + 4) = initPhysicalLength;
        *(int*)(((sbyte*)self) + 8) = 0;
        *(int*)(((sbyte*)self) + 12) = initGrowLength;
        if (initPhysicalLength <= 0)
        {
            return self;
        }
        int size;
        void* buffer;
        size = ((uint)initPhysicalLength > 1073741823u) ? (-1) : (initPhysicalLength << 2);
        buffer = pmf((uint)size);
        *(int*)self = (int)buffer;
        if (buffer == null)
        {
            *(int*)(((sbyte*)self) + 4) = 0;
        }
        return self;
    }

    /// <summary>
    /// Same release rule as FreeIntArray.
    /// </summary>
    internal unsafe static void FreeNavNodeArray(aiu* self)
    {
        uint buffer = (uint)(*(int*)self);
        if (buffer != 0)
        {
            pme(buffer);
            *(int*)self = 0;
        }
    }

    internal unsafe static Zc3dDwfNavTreeNode** GetNavNodeAt(aiu* self, int index)
    {
        return (Zc3dDwfNavTreeNode**)(index * 4 + *(int*)self);
    }

    /// <summary>
    /// Same computation as GetNavNodeAt.
    /// </summary>
    internal unsafe static Zc3dDwfNavTreeNode** GetNavNodeAtConst(aiu* self, int index)
    {
        return (Zc3dDwfNavTreeNode**)(index * 4 + *(int*)self);
    }

    /// <summary>
    /// Appends at the current count through kdu and returns count minus one, as AddInt does.
    /// </summary>
    internal unsafe static int AddNavNode(aiu* self, Zc3dDwfNavTreeNode** value)
    {
        kdu(self, *(int*)(((sbyte*)self) + 8), value);
        return *(int*)(((sbyte*)self) + 8) - 1;
    }

    /// <summary>
    /// Shifts each pointer after index one slot down, then lowers the count. With count 5 and index
    /// 1, slots 2, 3 and 4 move into 1, 2 and 3 and the count becomes 4. The removed pointer is
    /// overwritten without being passed to any release routine.
    /// </summary>
    internal unsafe static aiu* RemoveNavNodeAt(aiu* self, int index)
    {
        Zc3dDwfNavTreeNode** slot;
        int buffer;
        Zc3dDwfNavTreeNode** next;
        int count;
        count = *(int*)(((sbyte*)self) + 8);
        // Removing the last element (index count - 1) needs no shift.
        if (index < count - 1)
        {
            buffer = *(int*)self;
            slot = (Zc3dDwfNavTreeNode**)(index * 4 + buffer);
            // last is the address of the final slot. The loop stops once slot reaches it, after
            // copying the final pointer one place down.
            Zc3dDwfNavTreeNode** last = (Zc3dDwfNavTreeNode**)(count * 4 + buffer - 4);
            do
            {
                next = (Zc3dDwfNavTreeNode**)(((sbyte*)slot) + 4);
                *(int*)slot = *(int*)next;
                slot = next;
            }
            while ((IntPtr)slot != (IntPtr)last);
        }
        count = *(int*)(((sbyte*)self) + 8);
        // An empty array keeps a count of 0 instead of going negative.
        if (count != 0)
        {
            *(int*)(((sbyte*)self) + 8) = count - 1;
        }
        return self;
    }

    internal unsafe static int GetNavNodeCount(aiu* self)
    {
        return *(int*)(((sbyte*)self) + 8);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal unsafe static bool IsNavNodeArrayEmpty(aiu* self)
    {
        // Empty means a count of zero, whatever the capacity.
        return *(int*)(((sbyte*)self) + 8) == 0;
    }

    internal unsafe static void kff()
    {
        _atexit_m((delegate*<void>)(&kfg));
    }

    internal unsafe static void kgn()
    {
        _atexit_m((delegate*<void>)(&kgo));
    }

    internal unsafe static void khv()
    {
        _atexit_m((delegate*<void>)(&khw));
    }

    internal unsafe static void kjd()
    {
        _atexit_m((delegate*<void>)(&kje));
    }

    internal unsafe static void kkl()
    {
        _atexit_m((delegate*<void>)(&kkm));
    }

    internal unsafe static void klt()
    {
        _atexit_m((delegate*<void>)(&klu));
    }

    internal unsafe static void knb()
    {
        _atexit_m((delegate*<void>)(&knc));
    }

    /// <summary>
    /// Forwards the byte count to pna and returns its pointer.
    /// </summary>
    internal unsafe static void* knd(uint size)
    {
        return pna(size);
    }

    /// <summary>
    /// A null pointer is ignored; any other pointer goes to pnb.
    /// </summary>
    internal unsafe static void kne(void* p)
    {
        if (p != null)
        {
            pnb(p);
        }
    }

    /// <summary>
    /// Empty handler. The publish, DMM and UI reactor methods down to koa also have empty bodies
    /// and ignore their arguments.
    /// </summary>
    internal unsafe static void kni(ZcPublishReactor* self, ZcPublishBeforeJobInfo* pInfo)
    {
    }

    internal unsafe static void knj(ZcPublishReactor* self, ZcPublishBeginJobInfo* pInfo)
    {
    }

    internal unsafe static void knk(ZcPublishReactor* self, ZcPublishSheetInfo* pInfo)
    {
    }

    internal unsafe static void knl(ZcPublishReactor* self, ZcPublishAggregationInfo* pInfo)
    {
    }

    internal unsafe static void knm(ZcPublishReactor* self, ZcPublishReactorInfo* pInfo)
    {
    }

    internal unsafe static void knn(ZcPublishReactor* self, ZcPublishReactorInfo* pInfo)
    {
    }

    internal unsafe static void kno(ZcPublishReactor* self, ZcPublishReactorInfo* pInfo)
    {
    }

    internal unsafe static void knp(ZcPublishReactor* self, ZcPublishReactorInfo* pInfo)
    {
    }

    internal unsafe static void knt(ZcDMMReactor* self, ZcDMMSheetReactorInfo* pInfo)
    {
    }

    internal unsafe static void knu(ZcDMMReactor* self, ZcDMMEntityReactorInfo* pInfo)
    {
    }

    internal unsafe static void knv(ZcDMMReactor* self, ZcDMMEntityReactorInfo* pInfo)
    {
    }

    internal unsafe static void knw(ZcDMMReactor* self, ZcDMMSheetReactorInfo* pInfo)
    {
    }

    internal unsafe static void koa(ZcPublishUIReactor* self, IUnknown** pUnk, ZcPublishUIReactorInfo* pInfo)
    {
    }

    /// <summary>
    /// Runs kpj on self, then calls delete on it only when bit 0 of flags is set. As with kao, self
    /// is returned either way.
    /// </summary>
    internal unsafe static void* kob(auh* self, uint flags)
    {
        kpj(self);
        if ((flags & 1u) == 0u)
        {
            return self;
        }
        delete(self);
        return self;
    }

    /// <summary>
    /// ORs the given bits into the flag word at +4 and leaves the other bits set.
    /// </summary>
    internal unsafe static void SetFlag(EvnoTec.ZaldeLix.Publishing.MgDwfMetadataManagerReactor* self, int flag)
    {
        *(int*)(((sbyte*)self) + 4) |= flag;
    }

    /// <summary>
    /// Clears the given bits and reports whether none remain. With 0b101, clearing 0b001 leaves
    /// 0b100 and returns false; clearing 0b100 next leaves 0 and returns true.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal unsafe static bool ClearFlag(EvnoTec.ZaldeLix.Publishing.MgDwfMetadataManagerReactor* self, int flag)
    {
        *(int*)(((sbyte*)self) + 4) &= ~flag;
        return *(int*)(((sbyte*)self) + 4) == 0;
    }

    /// <summary>
    /// Same flag word at +4 and the same logic as the MgDwfMetadataManagerReactor overloads, here
    /// and in the MgPublishUIReactor pair.
    /// </summary>
    internal unsafe static void SetFlag(EvnoTec.ZaldeLix.Publishing.MgPublishReactor* self, int flag)
    {
        *(int*)(((sbyte*)self) + 4) |= flag;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal unsafe static bool ClearFlag(EvnoTec.ZaldeLix.Publishing.MgPublishReactor* self, int flag)
    {
        *(int*)(((sbyte*)self) + 4) &= ~flag;
        return *(int*)(((sbyte*)self) + 4) == 0;
    }

    internal unsafe static void SetFlag(EvnoTec.ZaldeLix.Publishing.MgPublishUIReactor* self, int flag)
    {
        *(int*)(((sbyte*)self) + 4) |= flag;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal unsafe static bool ClearFlag(EvnoTec.ZaldeLix.Publishing.MgPublishUIReactor* self, int flag)
    {
        *(int*)(((sbyte*)self) + 4) &= ~flag;
        return *(int*)(((sbyte*)self) + 4) == 0;
    }

    /// <summary>
    /// Same handle pattern as the other roots, for a Publisher target.
    /// </summary>
    [DebuggerStepThrough, SecuritySafeCritical]
    internal unsafe static avd* PublisherRootConstruct(avd* self)
    {
        IntPtr intPtr;
        intPtr = (IntPtr)GCHandle.Alloc(null);
        *(int*)self = (int)intPtr.ToPointer();
        return self;
    }

    /// <summary>
    /// Frees and zeroes the slot; Get or Assign afterwards would throw.
    /// </summary>
    [DebuggerStepThrough, SecurityCritical]
    internal unsafe static void PublisherRootDestroy(avd* self)
    {
        IntPtr intPtr;
        GCHandle gCHandle;
        intPtr = new IntPtr(*(int*)self);
        gCHandle = (GCHandle)intPtr;
        gCHandle.Free();
        *(int*)self = 0;
    }

    [DebuggerStepThrough, SecurityCritical]
    internal unsafe static avd* PublisherRootAssign(avd* self, EvnoTec.ZaldeLix.Publishing.Publisher target)
    {
        IntPtr intPtr;
        GCHandle gCHandle;
        intPtr = new IntPtr(*(int*)self);
        gCHandle = (GCHandle)intPtr;
        gCHandle.Target = target;
        return self;
    }

    [SecuritySafeCritical]
    internal unsafe static EvnoTec.ZaldeLix.Publishing.Publisher PublisherRootGet(avd* self)
    {
        IntPtr intPtr;
        GCHandle gCHandle;
        intPtr = new IntPtr(*(int*)self);
        gCHandle = (GCHandle)intPtr;
        return (EvnoTec.ZaldeLix.Publishing.Publisher)gCHandle.Target;
    }

    internal unsafe static void kqr()
    {
        _atexit_m((delegate*<void>)(&kqs));
    }

    internal unsafe static void krz()
    {
        _atexit_m((delegate*<void>)(&ksa));
    }

    /// <summary>
    /// Counts UTF-16 units up to the terminator and copies the string into a new buffer from pmf.
    /// For an empty string nothing is written, so the fields keep whatever they held.
    /// </summary>
    internal unsafe static void jdb(ZcDMMWideString* self, char* pwsz)
    {
        uint length;
        char* end;
        end = pwsz;
        if (*(short*)pwsz != 0)
        {
            do
            {
                end = (char*)(((sbyte*)end) + 2);
            }
            while (*(short*)end != 0);
        }
        // The byte distance halved gives the unit count: "abc" spans 6 bytes, giving 3.
        length = (uint)(((nint)end - (nint)pwsz) >> 1);
        if (length > 0)
        {
            *(int*)(((sbyte*)self) + 8) = (int)length;
            // The terminator adds one unit, so "abc" needs 4 units, or 8 bytes. A count above
            // 2147483647 would overflow when doubled, so uint.MaxValue is requested.
            uint lengthWithTerminator = length + 1;
            uint size = (lengthWithTerminator <= 2147483647u) ? (lengthWithTerminator << 1) : uint.MaxValue;
            void* buffer = pmf(size);
            *(int*)(((sbyte*)self) + 4) = (int)buffer;
            // Copies length * 2 + 2 bytes so the terminator comes along, the same size just
            // allocated.
            memmove(buffer, pwsz, (length << 1) + 2);
        }
    }

    /// <summary>
    /// The default form zeroes the number and the name pointer.
    /// </summary>
    internal unsafe static ZcDMMNode* jdd(ZcDMMNode* self)
    {
        *(int*)self = 0;
        *(int*)(((sbyte*)self) + 4) = 0;
        return self;
    }

    /// <summary>
    /// Stores the number and copies name into its own pmf buffer. A null name stores a zero
    /// pointer.
    /// </summary>
    internal unsafe static ZcDMMNode* jdd(ZcDMMNode* self, int number, char* name)
    {
        *(int*)self = number;
        if (name != null)
        {
            char* end;
            end = name;
            if (*(short*)name != 0)
            {
                do
                {
                    end = (char*)(((sbyte*)end) + 2);
                }
                while (*(short*)end != 0);
            }
            uint length, size;
            short unit;
            void* destination;
            // "ab" has 2 units plus the terminator, giving 3 units and a 6-byte buffer.
            length = (uint)(int)((((nint)end - (nint)name) >> 1) + 1);
            size = (length <= 2147483647u) ? (length << 1) : uint.MaxValue;
            destination = pmf(size);
            *(int*)(((sbyte*)self) + 4) = (int)destination;
            char* source = name;
            // The loop tests after writing, so the terminating zero is copied too.
            do
            {
                unit = *(short*)source;
                *(short*)destination = unit;
                source = (char*)(((sbyte*)source) + 2);
                destination = (char*)(((sbyte*)destination) + 2);
            }
            while (unit != 0);
        }
        else
        {
            *(int*)(((sbyte*)self) + 4) = 0;
        }
        return self;
    }

    /// <summary>
    /// A nonzero name pointer is passed to delete; the field itself is not cleared.
    /// </summary>
    internal unsafe static void ksb(ZcDMMNode* self)
    {
        uint name = (uint)(*(int*)(((sbyte*)self) + 4));
        if (0u != name)
        {
            delete(name);
        }
    }

    internal unsafe static int ksc(ZcDMMNode* self)
    {
        return *(int*)self;
    }

    internal unsafe static char* ksd(ZcDMMNode* self)
    {
        return (char*)(*(int*)(((sbyte*)self) + 4));
    }

    /// <summary>
    /// Zeroing all three pointers makes kse skip each of them on a fresh value.
    /// </summary>
    internal unsafe static ZcDMMResourceInfo* jdh(ZcDMMResourceInfo* self)
    {
        *(int*)self = 0;
        *(int*)(((sbyte*)self) + 4) = 0;
        *(int*)(((sbyte*)self) + 8) = 0;
        return self;
    }

    /// <summary>
    /// Each of the three pointers is passed to delete only when nonzero.
    /// </summary>
    internal unsafe static void kse(ZcDMMResourceInfo* self)
    {
        uint firstBuffer = (uint)(*(int*)self);
        if (0u != firstBuffer)
        {
            delete(firstBuffer);
        }
        uint secondBuffer = (uint)(*(int*)(((sbyte*)self) + 4));
        if (0u != secondBuffer)
        {
            delete(secondBuffer);
        }
        uint thirdBuffer = (uint)(*(int*)(((sbyte*)self) + 8));
        if (0u != thirdBuffer)
        {
            delete(thirdBuffer);
        }
    }

    /// <summary>
    /// The name and value buffers go to pme separately, each only when nonzero.
    /// </summary>
    internal unsafe static void ksf(ZcNameValuePair* self)
    {
        uint nameBuffer = (uint)(*(int*)self);
        if (0u != nameBuffer)
        {
            pme(nameBuffer);
        }
        uint valueBuffer = (uint)(*(int*)(((sbyte*)self) + 4));
        if (0u != valueBuffer)
        {
            pme(valueBuffer);
        }
    }

    /// <summary>
    /// Copies name to +0 and value to +4, each into its own pmf buffer with the terminator. A null
    /// argument stores 0, while an empty string still gets a one-unit buffer holding only the
    /// terminator.
    /// </summary>
    internal unsafe static ZcNameValuePair* jeg(ZcNameValuePair* self, char* name, char* value)
    {
        char* valueEnd;
        char* nameEnd;
        void* nameDestination;
        char* source;
        void* valueDestination;
        uint valueLength;
        if (name != null)
        {
            nameEnd = name;
            if (*(short*)name != 0)
            {
                do
                {
                    nameEnd = (char*)(((sbyte*)nameEnd) + 2);
                }
                while (*(short*)nameEnd != 0);
            }
            uint nameLength, nameSize;
            short unit;
            void* nameBuffer;
            nameLength = (uint)(int)((((nint)nameEnd - (nint)name) >> 1) + 1);
            nameSize = (nameLength <= 2147483647u) ? (nameLength << 1) : uint.MaxValue;
            nameBuffer = pmf(nameSize);
            *(int*)self = (int)nameBuffer;
            source = name;
            nameDestination = nameBuffer;
            do
            {
                unit = *(short*)source;
                *(short*)nameDestination = unit;
                source = (char*)(((sbyte*)source) + 2);
                nameDestination = (char*)(((sbyte*)nameDestination) + 2);
            }
            while (unit != 0);
        }
        else
        {
            *(int*)self = 0;
        }
        if (value != null)
        {
            valueEnd = value;
            if (*(short*)value != 0)
            {
                do
                {
                    valueEnd = (char*)(((sbyte*)valueEnd) + 2);
                }
                while (*(short*)valueEnd != 0);
            }
            valueLength = (uint)(int)((((nint)valueEnd - (nint)value) >> 1) + 1);
            uint valueSize;
            short unit;
            void* valueBuffer;
            valueSize = (valueLength <= 2147483647u) ? (valueLength << 1) : uint.MaxValue;
            valueBuffer = pmf(valueSize);
            *(int*)(((sbyte*)self) + 4) = (int)valueBuffer;
            source = value;
            valueDestination = valueBuffer;
            do
            {
                unit = *(short*)source;
                *(short*)valueDestination = unit;
                source = (char*)(((sbyte*)source) + 2);
                valueDestination = (char*)(((sbyte*)valueDestination) + 2);
            }
            while (unit != 0);
            return self;
        }
        *(int*)(((sbyte*)self) + 4) = 0;
        return self;
    }

    internal unsafe static char* ksg(ZcNameValuePair* self)
    {
        return (char*)(*(int*)self);
    }

    internal unsafe static char* ksh(ZcNameValuePair* self)
    {
        return (char*)(*(int*)(((sbyte*)self) + 4));
    }

    /// <summary>
    /// A null property is ignored; otherwise self is treated as std.iy and the property is appended
    /// through ksk.
    /// </summary>
    internal unsafe static void ksj(ZcDMMEPlotProperties* self, ZcDMMEPlotProperty* property)
    {
        if (property != null)
        {
            ksk((std.iy*)self, property);
        }
    }

    /// <summary>
    /// The layout read here is begin at +0, end at +4 and a limit at +8, with 36-byte elements. The
    /// end pointer always advances by 36 after the element is placed.
    /// </summary>
    internal unsafe static void ksk(std.iy* self, ZcDMMEPlotProperty* value)
    {
        uint end;
        bool valueInside;
        end = (uint)(*(int*)(((sbyte*)self) + 4));
        // valueInside is true only when value lies in the range from begin up to, but not
        // including, end.
        if ((nuint)(nint)value >= end || (uint)(*(int*)self) > (nuint)(nint)value)
        {
            valueInside = false;
        }
        else
        {
            valueInside = true;
        }
        if (valueInside)
        {
            uint offset;
            // The offset is taken before kta, which runs only when end equals the limit, and the
            // source is then re-addressed from begin read after kta. A value at begin + 72 gives
            // offset 72, the element at index 2.
            offset = (uint)((((nint)value - *(int*)self) / 36) * 36);
            if ((int)end == *(int*)(((sbyte*)self) + 8))
            {
                kta(self, 1u);
            }
            // kuz receives the field at +12, the current end, and the re-addressed source.
            kuz((std.jg*)(((sbyte*)self) + 12), *(int*)(((sbyte*)self) + 4), (int)offset + *(int*)self);
            *(int*)(((sbyte*)self) + 4) = *(int*)(((sbyte*)self) + 4) + 36;
        }
        else
        {
            if ((int)end == *(int*)(((sbyte*)self) + 8))
            {
                kta(self, 1u);
            }
            // A value outside the array is passed to jji as it is.
            jji((std.jg*)(((sbyte*)self) + 12), *(int*)(((sbyte*)self) + 4), value);
            *(int*)(((sbyte*)self) + 4) = *(int*)(((sbyte*)self) + 4) + 36;
        }
    }

    /// <summary>
    /// Same append scheme as ksk, with 12-byte elements, ktc for the full case and jne in both
    /// branches.
    /// </summary>
    internal unsafe static void ksm(std.gj* self, ZcDMMWideString* value)
    {
        uint end;
        bool valueInside;
        end = (uint)(*(int*)(((sbyte*)self) + 4));
        if ((nuint)(nint)value >= end || (uint)(*(int*)self) > (nuint)(nint)value)
        {
            valueInside = false;
        }
        else
        {
            valueInside = true;
        }
        if (valueInside)
        {
            uint offset;
            // A value at begin + 24 gives offset 24, the element at index 2.
            offset = (uint)((((nint)value - *(int*)self) / 12) * 12);
            if ((int)end == *(int*)(((sbyte*)self) + 8))
            {
                ktc(self, 1u);
            }
            jne((std.ji*)(((sbyte*)self) + 12), *(int*)(((sbyte*)self) + 4), (int)offset + *(int*)self);
            *(int*)(((sbyte*)self) + 4) = *(int*)(((sbyte*)self) + 4) + 12;
        }
        else
        {
            if ((int)end == *(int*)(((sbyte*)self) + 8))
            {
                ktc(self, 1u);
            }
            jne((std.ji*)(((sbyte*)self) + 12), *(int*)(((sbyte*)self) + 4), value);
            *(int*)(((sbyte*)self) + 4) = *(int*)(((sbyte*)self) + 4) + 12;
        }
    }

    /// <summary>
    /// Zeroes the three fields at offsets 0, 4 and 8, the same positions ksk and ksm read as begin,
    /// end and limit.
    /// </summary>
    internal unsafe static std.ays* ksn(std.ays* self)
    {
        *(int*)self = 0;
        *(int*)(((sbyte*)self) + 4) = 0;
        *(int*)(((sbyte*)self) + 8) = 0;
        return self;
    }
}
