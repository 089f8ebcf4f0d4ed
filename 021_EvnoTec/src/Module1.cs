/*
 * Implements pointer-level helpers over native structures whose pointers are stored in 32-bit int
 * fields. These include string setters that replace an owned wide-character copy, and bookkeeping
 * for three-word vectors (first, last and end-of-storage pointers at offsets 0, 4 and 8) holding
 * 16-, 36- and 12-byte elements. There is also a string whose size and capacity words sit at
 * offsets 16 and 20. A reactor implementation passes native view, unload and configuration
 * notifications to a managed Manager, which it reaches through a GCHandle created, assigned and
 * freed by the ManagerRoot functions. Each of those events is raised only while the handle has a
 * target, and several other members only add an iterator tag or the allocator at offset 12 before
 * calling another function.
 */
using Microsoft.VisualC;
using std;
using System;
using System.Diagnostics;
using System.Runtime;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using System.Runtime.InteropServices;
using System.Runtime.Versioning;
using System.Security;
using System.Security.Permissions;
using EvnoTec.ZaldeLix.DatabaseServices;
using EvnoTec.ZaldeLix.GraphicsInterface;
using EvnoTec.ZaldeLix.GraphicsSystem;
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.Geometry;

internal partial class Module1
{
    /// <summary>
    /// Replaces the string pointer in the first word of self with a fresh copy of name. Any
    /// previous pointer is passed to pme first, and a null name leaves the word 0. The length
    /// counts the terminator: for ab the scan stops 4 bytes past name, 4 &gt;&gt; 1 = 2, plus 1
    /// gives 3 units, so pmf is asked for 6 bytes.
    /// </summary>
    internal static unsafe void jeh(ZcNameValuePair* self, char* name)
    {
        char* end;
        void* destination;
        char* source;
        short unit;
        void* buffer;
        uint length;
        uint previous;
        previous = (uint)(*(int*)self);
        if (0u != previous)
        {
            pme((void*)previous);
        }
        if (name != null)
        {
            end = name;
            // An empty name leaves end at name, which gives length 1 and a 2-byte buffer holding
            // only the terminator.
            if (*(short*)name != default(short))
            {
                do
                {
                    end++;
                }
                while (*(short*)end != default(short));
            }
            length = (uint)(int)(((long)end - (long)(void*)name >> 1) + 1);
            uint size;
            // Counts above 2147483647 would wrap when doubled, so the byte size saturates at
            // uint.MaxValue instead.
            if (length <= 2147483647u)
            {
                size = length << 1;
            }
            else
            {
                size = uint.MaxValue;
            }
            // The returned address is kept as a 32-bit int, so this layout relies on 32-bit
            // pointers.
            buffer = pmf(size);
            *(int*)self = (int)buffer;
            source = name;
            destination = buffer;
            // The unit is tested after it is written, so the terminating zero is copied too.
            do
            {
                unit = *(short*)source;
                *(short*)destination = unit;
                source++;
                destination = (void*)((long)destination + 2);
            }
            while (unit != default(short));
        }
        else
        {
            *(int*)self = 0;
        }
        return;
    }

    /// <summary>
    /// Does the same replace-and-copy as jeh, but on the second word of self at offset 4.
    /// </summary>
    internal static unsafe void jei(ZcNameValuePair* self, char* value)
    {
        char* end;
        void* destination;
        char* source;
        short unit;
        void* buffer;
        uint length;
        uint previous;
        previous = (uint)(*(int*)((byte*)self + 4));
        if (0u != previous)
        {
            pme((void*)previous);
        }
        if (value != null)
        {
            end = value;
            if (*(short*)value != default(short))
            {
                do
                {
                    end++;
                }
                while (*(short*)end != default(short));
            }
            length = (uint)(int)(((long)end - (long)(void*)value >> 1) + 1);
            uint size;
            if (length <= 2147483647u)
            {
                size = length << 1;
            }
            else
            {
                size = uint.MaxValue;
            }
            buffer = pmf(size);
            *(int*)((byte*)self + 4) = (int)buffer;
            source = value;
            destination = buffer;
            do
            {
                unit = *(short*)source;
                *(short*)destination = unit;
                source++;
                destination = (void*)((long)destination + 2);
            }
            while (unit != default(short));
        }
        else
        {
            *(int*)((byte*)self + 4) = 0;
        }
        return;
    }

    /// <summary>
    /// Copy-assigns a pair by running both setters with src's two string pointers. The self != src
    /// tests matter because each setter hands self's current buffer to pme before copying, so
    /// self-assignment would otherwise copy from a buffer that was just released.
    /// </summary>
    internal static unsafe ZcNameValuePair* jej(ZcNameValuePair* self, ZcNameValuePair* src)
    {
        if (self != src)
        {
            jeh(self, (char*)(*(int*)src));
        }
        if (self != src)
        {
            jei(self, (char*)(*(int*)((byte*)src + 4)));
        }
        return self;
    }

    /// <summary>
    /// Uses the same copy logic for the string pointer at offset 16, but the previous buffer goes
    /// to delete rather than pme.
    /// </summary>
    internal static unsafe void jel(ZcDMMEPlotProperties* self, char* id)
    {
        char* end;
        void* destination;
        char* source;
        short unit;
        void* buffer;
        uint length;
        uint previous;
        previous = (uint)(*(int*)((byte*)self + 16));
        if (0u != previous)
        {
            delete((void*)previous);
        }
        if (id != null)
        {
            end = id;
            if (*(short*)id != default(short))
            {
                do
                {
                    end++;
                }
                while (*(short*)end != default(short));
            }
            length = (uint)(int)(((long)end - (long)(void*)id >> 1) + 1);
            uint size;
            if (length <= 2147483647u)
            {
                size = length << 1;
            }
            else
            {
                size = uint.MaxValue;
            }
            buffer = pmf(size);
            *(int*)((byte*)self + 16) = (int)buffer;
            source = id;
            destination = buffer;
            do
            {
                unit = *(short*)source;
                *(short*)destination = unit;
                source++;
                destination = (void*)((long)destination + 2);
            }
            while (unit != default(short));
        }
        else
        {
            *(int*)((byte*)self + 16) = 0;
        }
        return;
    }

    /// <summary>
    /// jeq, jer, jes and jet take the same arguments as the CGsReactorImpl handlers below, but
    /// their bodies are empty, so nothing is forwarded through them.
    /// </summary>
    internal static unsafe void jeq(ZcGsReactor* self, ZcGsView* pView)
    {
    }

    internal static unsafe void jer(ZcGsReactor* self, ZcGsView* pView)
    {
    }

    internal static unsafe void jes(ZcGsReactor* self, ZcGsClassFactory* pClassFactory)
    {
    }

    internal static unsafe void jet(ZcGsReactor* self)
    {
    }

    /// <summary>
    /// ORs flag into the bit set at offset 12. Bits that are already set stay set, so repeating a
    /// call changes nothing.
    /// </summary>
    internal static unsafe void SetFlag(CGsReactorImpl* self, int flag)
    {
        *(int*)((byte*)self + 12) = *(int*)((byte*)self + 12) | flag;
        return;
    }

    /// <summary>
    /// Clears flag's bits at offset 12 and reports whether the set is now empty. With 0b0110,
    /// clearing 0b0100 leaves 0b0010 and returns false; clearing 0b0010 next returns true.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool ClearFlag(CGsReactorImpl* self, int flag)
    {
        *(int*)((byte*)self + 12) = *(int*)((byte*)self + 12) & ~flag;
        return *(int*)((byte*)self + 12) == 0;
    }

    /// <summary>
    /// Passes a native view-created notification to the Manager. The word at offset 4 holds the
    /// handle from ManagerRootConstruct. When that handle has no target, for example before
    /// ManagerRootAssign or after null is assigned, the notification is dropped.
    /// </summary>
    internal static unsafe void OnViewWasCreated(CGsReactorImpl* self, ZcGsView* pView)
    {
        iz* handle = (iz*)((byte*)self + 4);
        if ((DisposableWrapper)ManagerRootGet(handle) != null)
        {
            // The raw view pointer is wrapped by View.Create before it goes into the event
            // arguments.
            IntPtr v = new IntPtr(pView);
            ManagerRootArrow(handle).FireViewWasCreated(new ViewEventArgs(View.Create(v, false, true)));
        }
    }

    /// <summary>
    /// Forwards like OnViewWasCreated, but raises FireViewToBeDestroyed for the view that is going
    /// away.
    /// </summary>
    internal static unsafe void OnViewToBeDestroyed(CGsReactorImpl* self, ZcGsView* pView)
    {
        iz* handle = (iz*)((byte*)self + 4);
        if ((DisposableWrapper)ManagerRootGet(handle) != null)
        {
            IntPtr v = new IntPtr(pView);
            ManagerRootArrow(handle).FireViewToBeDestroyed(new ViewEventArgs(View.Create(v, false, true)));
        }
    }

    /// <summary>
    /// Forwards the unload notification with EventArgs.Empty; pClassFactory is not passed on.
    /// </summary>
    internal static unsafe void OnGsToBeUnloaded(CGsReactorImpl* self, ZcGsClassFactory* pClassFactory)
    {
        iz* handle = (iz*)((byte*)self + 4);
        if ((DisposableWrapper)ManagerRootGet(handle) != null)
        {
            ManagerRootArrow(handle).FireGsToBeUnloaded(EventArgs.Empty);
        }
    }

    /// <summary>
    /// Forwards a configuration change with EventArgs.Empty, again only when the handle has a
    /// target.
    /// </summary>
    internal static unsafe void OnConfigWasModified(CGsReactorImpl* self)
    {
        iz* handle = (iz*)((byte*)self + 4);
        if ((DisposableWrapper)ManagerRootGet(handle) != null)
        {
            ManagerRootArrow(handle).FireConfigWasModified(EventArgs.Empty);
        }
    }

    /// <summary>
    /// Sets self to the same empty in-place state that jfk leaves (capacity word 7, size 0, first
    /// unit 0). Only then does it pass _Right to jgh with start 0 and count uint.MaxValue, so jgh
    /// works on known field values rather than raw memory.
    /// </summary>
    [SpecialName]
    internal static unsafe gg* jfj(gg* self, gg* _Right)
    {
        *(int*)((byte*)self + 20) = 7;
        *(int*)((byte*)self + 16) = 0;
        *(short*)self = 0;
        jgh(self, _Right, 0u, uint.MaxValue);
        return self;
    }

    /// <summary>
    /// A capacity word of 8 or more means the characters live in a separate block addressed by the
    /// first word, so only then is that block deleted. Smaller capacities keep the characters
    /// inside self. In both cases self ends empty.
    /// </summary>
    internal static unsafe void jfk(gg* self)
    {
        if (8u <= (uint)(*(int*)((byte*)self + 20)))
        {
            delete((void*)(*(int*)self));
        }
        *(int*)((byte*)self + 20) = 7;
        *(int*)((byte*)self + 16) = 0;
        *(short*)self = 0;
    }

    /// <summary>
    /// Reads the size word at offset 16, which is the value jhm stores.
    /// </summary>
    internal static unsafe uint jfl(gg* self)
    {
        return (uint)(*(int*)((byte*)self + 16));
    }

    /// <summary>
    /// Zeroes all three words, which jgs and the size functions treat as an empty vector with no
    /// storage; jfp and jfu do the same.
    /// </summary>
    internal static unsafe ix* jfm(ix* self)
    {
        *(int*)self = 0;
        *(int*)((byte*)self + 4) = 0;
        *(int*)((byte*)self + 8) = 0;
        return self;
    }

    internal static unsafe void jfn(ix* self)
    {
        jgs(self);
    }

    internal static unsafe iy* jfp(iy* self)
    {
        *(int*)self = 0;
        *(int*)((byte*)self + 4) = 0;
        *(int*)((byte*)self + 8) = 0;
        return self;
    }

    internal static unsafe void jfq(iy* self)
    {
        jgy(self);
    }

    /// <summary>
    /// Copies the first-element pointer into result. jfs copies the last pointer at offset 4, and
    /// together they bound the elements in use.
    /// </summary>
    internal static unsafe cf* jfr(iy* self, cf* result)
    {
        *(int*)result = *(int*)self;
        return result;
    }

    internal static unsafe cf* jfs(iy* self, cf* result)
    {
        *(int*)result = *(int*)((byte*)self + 4);
        return result;
    }

    /// <summary>
    /// Divides the used byte span by the 36-byte stride to get the element count; 72 bytes between
    /// first and last gives 2.
    /// </summary>
    internal static unsafe uint jft(iy* self)
    {
        return (uint)((*(int*)((byte*)self + 4) - *(int*)self) / 36);
    }

    internal static unsafe gj* jfu(gj* self)
    {
        *(int*)self = 0;
        *(int*)((byte*)self + 4) = 0;
        *(int*)((byte*)self + 8) = 0;
        return self;
    }

    internal static unsafe void jfv(gj* self)
    {
        jhe(self);
    }

    internal static unsafe ce* jfw(gj* self, ce* result)
    {
        *(int*)result = *(int*)self;
        return result;
    }

    internal static unsafe ce* jfx(gj* self, ce* result)
    {
        *(int*)result = *(int*)((byte*)self + 4);
        return result;
    }

    /// <summary>
    /// Allocates a GCHandle with no target and keeps its IntPtr, cut to 32 bits, in the first word.
    /// ManagerRootAssign sets the target later, and only ManagerRootDestroy frees the handle.
    /// </summary>
    [SecuritySafeCritical, DebuggerStepThrough]
    internal static unsafe iz* ManagerRootConstruct(iz* self)
    {
        GCHandle gCHandle = GCHandle.Alloc(null);
        *(int*)self = (int)(IntPtr)gCHandle;
        return self;
    }

    /// <summary>
    /// Frees the handle and zeroes the word. Converting a zero IntPtr back to a GCHandle throws
    /// InvalidOperationException, so no ManagerRoot function may run on self afterwards, and that
    /// includes a second Destroy.
    /// </summary>
    [SecurityCritical, DebuggerStepThrough]
    internal static unsafe void ManagerRootDestroy(iz* self)
    {
        IntPtr intPtr = new IntPtr(*(int*)self);
        GCHandle gCHandle = (GCHandle)intPtr;
        gCHandle.Free();
        *(int*)self = 0;
    }

    /// <summary>
    /// Sets the handle's target. A normal handle keeps that Manager reachable until it is replaced
    /// or freed. Passing null clears the target, after which the reactor handlers skip their
    /// events.
    /// </summary>
    [SecurityCritical, DebuggerStepThrough]
    internal static unsafe iz* ManagerRootAssign(iz* self, Manager t)
    {
        IntPtr intPtr = new IntPtr(*(int*)self);
        GCHandle gCHandle = (GCHandle)intPtr;
        gCHandle.Target = t;
        return self;
    }

    /// <summary>
    /// Returns the handle's current target, or null when none is set; the reactor handlers use this
    /// as their liveness test.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe Manager ManagerRootGet(iz* self)
    {
        IntPtr intPtr = new IntPtr(*(int*)self);
        GCHandle gCHandle = (GCHandle)intPtr;
        return (Manager)gCHandle.Target;
    }

    /// <summary>
    /// Performs the same lookup as ManagerRootGet. The handlers call it after the null check to
    /// reach the manager that raises the event.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe Manager ManagerRootArrow(iz* self)
    {
        IntPtr intPtr = new IntPtr(*(int*)self);
        GCHandle gCHandle = (GCHandle)intPtr;
        return (Manager)gCHandle.Target;
    }

    /// <summary>
    /// jgg, jgm and the two-argument jgv and jhc, like jgk, return self without reading their other
    /// argument.
    /// </summary>
    [SpecialName]
    internal static unsafe ja* jgg(ja* self, ja* other)
    {
        return self;
    }

    internal static unsafe jq* jgk(jq* self, jc* _Al)
    {
        return self;
    }

    internal static unsafe void jgl(jq* self)
    {
    }

    [SpecialName]
    internal static unsafe jc* jgm(jc* self, jc* other)
    {
        return self;
    }

    /// <summary>
    /// Gives the capacity in 16-byte elements as end-of-storage minus first, shifted right by 4, so
    /// a 64-byte block gives 4. jgo uses the last pointer instead, which gives the count in use.
    /// </summary>
    internal static unsafe uint jgn(ix* self)
    {
        return (uint)((*(int*)((byte*)self + 8) - *(int*)self) >> 4);
    }

    internal static unsafe uint jgo(ix* self)
    {
        return (uint)((*(int*)((byte*)self + 4) - *(int*)self) >> 4);
    }

    /// <summary>
    /// Calls jki through the allocator at offset 12 on each 16-byte element from _First up to, but
    /// not including, _Last. Equal bounds do nothing.
    /// </summary>
    internal static unsafe void jgr(ix* self, ZcDMMXMLAttribute* _First, ZcDMMXMLAttribute* _Last)
    {
        ZcDMMXMLAttribute* i_Dest_iterator = _First;
        if (_First != _Last)
        {
            je* _Al = (je*)((byte*)self + 12);
            do
            {
                jki(_Al, i_Dest_iterator);
                i_Dest_iterator = (ZcDMMXMLAttribute*)((byte*)i_Dest_iterator + 16);
            }
            while (i_Dest_iterator != _Last);
        }
        return;
    }

    /// <summary>
    /// Tears the vector down. When storage exists, pma runs on self, jki is applied to each element
    /// in use, and the block is deleted. The three words are zeroed in every case, so calling it
    /// again only zeroes them again.
    /// </summary>
    internal static unsafe void jgs(ix* self)
    {
        if (*(int*)self != 0)
        {
            pma((_Container_base0*)self);
            ZcDMMXMLAttribute* i_Dest_iterator;
            ZcDMMXMLAttribute* current = (ZcDMMXMLAttribute*)(*(int*)((byte*)self + 4));
            i_Dest_iterator = (ZcDMMXMLAttribute*)(*(int*)self);
            // The walk stops at the last pointer, not at end-of-storage, so only elements in use
            // reach jki.
            if (i_Dest_iterator != current)
            {
                je* _Al = (je*)((byte*)self + 12);
                do
                {
                    jki(_Al, i_Dest_iterator);
                    i_Dest_iterator = (ZcDMMXMLAttribute*)((byte*)i_Dest_iterator + 16);
                }
                while (i_Dest_iterator != current);
            }
            delete((void*)(*(int*)self));
        }
        *(int*)self = 0;
        *(int*)((byte*)self + 4) = 0;
        *(int*)((byte*)self + 8) = 0;
    }

    /// <summary>
    /// Zeroes three words and ignores _Al; jha and jhf do the same.
    /// </summary>
    internal static unsafe jr* jgt(jr* self, je* _Al)
    {
        *(int*)self = 0;
        *(int*)((byte*)self + 4) = 0;
        *(int*)((byte*)self + 8) = 0;
        return self;
    }

    internal static unsafe void jgu(jr* self)
    {
    }

    internal static unsafe je* jgv(je* self)
    {
        return self;
    }

    [SpecialName]
    internal static unsafe je* jgv(je* self, je* other)
    {
        return self;
    }

    /// <summary>
    /// Hands the block to delete and ignores the count; jhp, jic and jif behave the same way for
    /// their element types.
    /// </summary>
    internal static unsafe void jgw(je* self, ZcDMMXMLAttribute* _Ptr, uint __unnamed001)
    {
        delete(_Ptr);
    }

    internal static unsafe js* jfr(iy* self, js* result)
    {
        *(int*)result = *(int*)self;
        return result;
    }

    internal static unsafe js* jfs(iy* self, js* result)
    {
        *(int*)result = *(int*)((byte*)self + 4);
        return result;
    }

    /// <summary>
    /// Performs the same teardown as jgs for 36-byte elements, calling jko through the allocator at
    /// offset 12.
    /// </summary>
    internal static unsafe void jgy(iy* self)
    {
        if (*(int*)self != 0)
        {
            pma((_Container_base0*)self);
            ZcDMMEPlotProperty* i_Dest_iterator;
            ZcDMMEPlotProperty* current = (ZcDMMEPlotProperty*)(*(int*)((byte*)self + 4));
            i_Dest_iterator = (ZcDMMEPlotProperty*)(*(int*)self);
            if (i_Dest_iterator != current)
            {
                jg* _Al = (jg*)((byte*)self + 12);
                do
                {
                    jko(_Al, i_Dest_iterator);
                    i_Dest_iterator = (ZcDMMEPlotProperty*)((byte*)i_Dest_iterator + 36);
                }
                while (i_Dest_iterator != current);
            }
            delete((void*)(*(int*)self));
        }
        *(int*)self = 0;
        *(int*)((byte*)self + 4) = 0;
        *(int*)((byte*)self + 8) = 0;
    }

    internal static unsafe void jgz(iy* self, ZcDMMEPlotProperty* first, ZcDMMEPlotProperty* last)
    {
    }

    internal static unsafe jt* jha(jt* self, jg* _Al)
    {
        *(int*)self = 0;
        *(int*)((byte*)self + 4) = 0;
        *(int*)((byte*)self + 8) = 0;
        return self;
    }

    internal static unsafe void jhb(jt* self)
    {
    }

    internal static unsafe jg* jhc(jg* self)
    {
        return self;
    }

    [SpecialName]
    internal static unsafe jg* jhc(jg* self, jg* other)
    {
        return self;
    }

    internal static unsafe ju* jfw(gj* self, ju* result)
    {
        *(int*)result = *(int*)self;
        return result;
    }

    internal static unsafe ju* jfx(gj* self, ju* result)
    {
        *(int*)result = *(int*)((byte*)self + 4);
        return result;
    }

    /// <summary>
    /// Performs the same teardown as jgs for 12-byte elements, calling jkp.
    /// </summary>
    internal static unsafe void jhe(gj* self)
    {
        if (*(int*)self != 0)
        {
            pma((_Container_base0*)self);
            ZcDMMWideString* i_Dest_iterator;
            ZcDMMWideString* current = (ZcDMMWideString*)(*(int*)((byte*)self + 4));
            i_Dest_iterator = (ZcDMMWideString*)(*(int*)self);
            if (i_Dest_iterator != current)
            {
                ji* _Al = (ji*)((byte*)self + 12);
                do
                {
                    jkp(_Al, i_Dest_iterator);
                    i_Dest_iterator = (ZcDMMWideString*)((byte*)i_Dest_iterator + 12);
                }
                while (i_Dest_iterator != current);
            }
            delete((void*)(*(int*)self));
        }
        *(int*)self = 0;
        *(int*)((byte*)self + 4) = 0;
        *(int*)((byte*)self + 8) = 0;
    }

    internal static unsafe jv* jhf(jv* self, ji* _Al)
    {
        *(int*)self = 0;
        *(int*)((byte*)self + 4) = 0;
        *(int*)((byte*)self + 8) = 0;
        return self;
    }

    internal static unsafe void jhg(jv* self)
    {
    }

    internal static unsafe ji* jhh(ji* self)
    {
        return self;
    }

    [SpecialName]
    internal static unsafe ji* jhh(ji* self, ji* other)
    {
        return self;
    }

    /// <summary>
    /// Builds an iterator that holds only the element pointer and ignores the container argument.
    /// jhj, jij, jik, jiu and jja do the same for their types.
    /// </summary>
    internal static unsafe ce* jhi(ce* self, ZcDMMWideString* _Parg, _Container_base0* _Pvector)
    {
        *(int*)self = (int)_Parg;
        return self;
    }

    internal static unsafe cf* jhj(cf* self, ZcDMMEPlotProperty* _Parg, _Container_base0* _Pvector)
    {
        *(int*)self = (int)_Parg;
        return self;
    }

    /// <summary>
    /// Stores the new size, then writes a zero unit right after it in whichever storage the
    /// capacity word selects. For _Newsize 3 the zero lands 6 bytes from the first character.
    /// </summary>
    internal static unsafe void jhm(gg* self, uint _Newsize)
    {
        *(int*)((byte*)self + 16) = (int)_Newsize;
        char* current;
        if (8u <= (uint)(*(int*)((byte*)self + 20)))
        {
            current = (char*)(*(int*)self);
        }
        else
        {
            current = (char*)self;
        }
        *(short*)((int)(_Newsize * 2u) + (long)current) = 0;
    }

    internal static unsafe void jhp(jc* self, char* _Ptr, uint __unnamed001)
    {
        delete(_Ptr);
    }

    internal static unsafe jx* jhq(ix* self, jx* result)
    {
        *(int*)result = *(int*)self;
        return result;
    }

    internal static unsafe jx* jhr(ix* self, jx* result)
    {
        *(int*)result = *(int*)((byte*)self + 4);
        return result;
    }

    /// <summary>
    /// Returns a fixed limit for 16-byte elements: 268435455 × 16 = 4294967280, the largest such
    /// multiple within 32 bits. jip returns the same value.
    /// </summary>
    internal static unsafe uint jhs(ix* self)
    {
        return 268435455u;
    }

    /// <summary>
    /// Passes the count to jjn with 0 as the second argument and does not use self. jiq and jiw
    /// follow the same pattern with jjr and jjs.
    /// </summary>
    internal static unsafe ZcDMMXMLAttribute* jhv(je* self, uint _Count)
    {
        return jjn(_Count, 0);
    }

    /// <summary>
    /// Gives the capacity in 36-byte elements, measured to the end-of-storage word at offset 8.
    /// </summary>
    internal static unsafe uint jhw(iy* self)
    {
        return (uint)((*(int*)((byte*)self + 8) - *(int*)self) / 36);
    }

    /// <summary>
    /// Returns the limit for 36-byte elements: 119304647 × 36 = 4294967292, the largest such
    /// multiple within 32 bits. jia caps growth against it, and jir returns the same value.
    /// </summary>
    internal static unsafe uint jhy(iy* self)
    {
        return 119304647u;
    }

    internal static unsafe void jhz(iy* self, ZcDMMEPlotProperty* _First, ZcDMMEPlotProperty* _Last)
    {
        ZcDMMEPlotProperty* i_Dest_iterator = _First;
        if (_First != _Last)
        {
            jg* _Al = (jg*)((byte*)self + 12);
            do
            {
                jko(_Al, i_Dest_iterator);
                i_Dest_iterator = (ZcDMMEPlotProperty*)((byte*)i_Dest_iterator + 36);
            }
            while (i_Dest_iterator != _Last);
        }
        return;
    }

    /// <summary>
    /// Chooses a new capacity: the current one grown by half, or _Count if that is larger. For
    /// capacity 10 and _Count 12, half is 5 and 15 wins; for _Count 20, 20 wins.
    /// </summary>
    internal static unsafe uint jia(iy* self, uint _Count)
    {
        uint grown;
        uint current = (uint)((*(int*)((byte*)self + 8) - *(int*)self) / 36);
        uint half = current >> 1;
        // The test uses subtraction so that current + half is never computed past the limit. With
        // current 100000000, 69304647 < 100000000, so grown falls to 0 and _Count is returned.
        if (119304647u - half < current)
        {
            grown = 0u;
        }
        else
        {
            grown = half + current;
        }
        uint capacity = grown;
        if (grown < _Count)
        {
            capacity = _Count;
        }
        return capacity;
    }

    internal static unsafe void jic(jg* self, ZcDMMEPlotProperty* _Ptr, uint __unnamed001)
    {
        delete(_Ptr);
    }

    internal static unsafe void jie(gj* self, ZcDMMWideString* _First, ZcDMMWideString* _Last)
    {
        ZcDMMWideString* i_Dest_iterator = _First;
        if (_First != _Last)
        {
            ji* _Al = (ji*)((byte*)self + 12);
            do
            {
                jkp(_Al, i_Dest_iterator);
                i_Dest_iterator = (ZcDMMWideString*)((byte*)i_Dest_iterator + 12);
            }
            while (i_Dest_iterator != _Last);
        }
        return;
    }

    internal static unsafe void jif(ji* self, ZcDMMWideString* _Ptr, uint __unnamed001)
    {
        delete(_Ptr);
    }

    /// <summary>
    /// Iterators compare by their stored pointer alone. jii and jiv give the same inequality, and
    /// jis, jit and jjb give the matching equality.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool jih(ce* self, ce* _Right)
    {
        return !(*(int*)self == *(int*)_Right);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool jii(cf* self, cf* _Right)
    {
        return !(*(int*)self == *(int*)_Right);
    }

    internal static unsafe js* jij(js* self, ZcDMMEPlotProperty* _Parg, _Container_base0* _Pvector)
    {
        *(int*)self = (int)_Parg;
        return self;
    }

    internal static unsafe ju* jik(ju* self, ZcDMMWideString* _Parg, _Container_base0* _Pvector)
    {
        *(int*)self = (int)_Parg;
        return self;
    }

    internal static unsafe uint jil(gg* self)
    {
        return 2147483646u;
    }

    internal static unsafe uint jip(je* self)
    {
        return 268435455u;
    }

    internal static unsafe ZcDMMEPlotProperty* jiq(jg* self, uint _Count)
    {
        return jjr(_Count, 0);
    }

    internal static unsafe uint jir(jg* self)
    {
        return 119304647u;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool jis(ce* self, ce* _Right)
    {
        return *(int*)self == *(int*)_Right;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool jit(cf* self, cf* _Right)
    {
        return *(int*)self == *(int*)_Right;
    }

    internal static unsafe jx* jiu(jx* self, ZcDMMXMLAttribute* _Parg, _Container_base0* _Pvector)
    {
        *(int*)self = (int)_Parg;
        return self;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool jiv(ck* self, ck* _Right)
    {
        return !(*(int*)self == *(int*)_Right);
    }

    internal static unsafe char* jiw(jc* self, uint _Count)
    {
        return jjs(_Count, 0);
    }

    /// <summary>
    /// Returns 2147483647; × 2 that is 4294967294, the largest 2-byte multiple within 32 bits.
    /// </summary>
    internal static unsafe uint jix(jc* self)
    {
        return 2147483647u;
    }

    internal static unsafe void jiy(ce* self, ce* other)
    {
    }

    internal static unsafe void jiz(cf* self, cf* other)
    {
    }

    internal static unsafe ck* jja(ck* self, ZcDMMXMLAttribute* _Parg, _Container_base0* _Pvector)
    {
        *(int*)self = (int)_Parg;
        return self;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool jjb(ck* self, ck* _Right)
    {
        return *(int*)self == *(int*)_Right;
    }

    internal static unsafe void jjc(ck* self, ck* other)
    {
    }

    /// <summary>
    /// Forwards the range to jjv with an input_iterator_tag; jjf does the same for cf ranges
    /// through jjx.
    /// </summary>
    internal static unsafe void jje(gj* self, ce _First, ce _Last)
    {
        input_iterator_tag tag = default(input_iterator_tag);
        jjv(self, _First, _Last, tag);
    }

    internal static unsafe void jjf(iy* self, cf _First, cf _Last)
    {
        input_iterator_tag tag = default(input_iterator_tag);
        jjx(self, _First, _Last, tag);
    }

    /// <summary>
    /// Adds the tag and calls the four-argument jjg below, which does the assignment.
    /// </summary>
    internal static unsafe ZcDMMXMLAttribute* jjg(ZcDMMXMLAttribute* _First, ZcDMMXMLAttribute* _Last, ZcDMMXMLAttribute* _Dest)
    {
        _Nonscalar_ptr_iterator_tag tag = default(_Nonscalar_ptr_iterator_tag);
        return jjg(_First, _Last, _Dest, tag);
    }

    /// <summary>
    /// Forwards to jkh with the vector's allocator at offset 12 and a tag; jjz does the same with a
    /// caller-supplied allocator.
    /// </summary>
    internal static unsafe ZcDMMXMLAttribute* jjh(ix* self, ZcDMMXMLAttribute* _First, ZcDMMXMLAttribute* _Last, ZcDMMXMLAttribute* _Ptr)
    {
        _Nonscalar_ptr_iterator_tag tag = default(_Nonscalar_ptr_iterator_tag);
        return jkh(_First, _Last, _Ptr, (je*)((byte*)self + 12), tag);
    }

    /// <summary>
    /// Runs jdy on _Pdest with _Src. If jdy throws, constructed stays false and the finally block
    /// passes the memory to delete before the exception continues. A null _Pdest skips jdy and
    /// counts as success, so nothing is deleted.
    /// </summary>
    internal static unsafe void jji(jg* _Alval, ZcDMMEPlotProperty* _Pdest, ZcDMMEPlotProperty* _Src)
    {
        ZcDMMEPlotProperty* target;
        void* memory = _Pdest;
        target = _Pdest;
        bool constructed = false;
        try
        {
            if (_Pdest != null)
            {
                jdy(_Pdest, _Src);
            }
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                delete(target, memory);
            }
        }
        return;
    }

    /// <summary>
    /// Applies jki through _Al to each 16-byte element of [_First, _Last).
    /// </summary>
    internal static unsafe void jjj(ZcDMMXMLAttribute* _First, ZcDMMXMLAttribute* _Last, je* _Al)
    {
        ZcDMMXMLAttribute* i_Dest_iterator = _First;
        if (_First != _Last)
        {
            do
            {
                jki(_Al, i_Dest_iterator);
                i_Dest_iterator = (ZcDMMXMLAttribute*)((byte*)i_Dest_iterator + 16);
            }
            while (i_Dest_iterator != _Last);
        }
        return;
    }

    /// <summary>
    /// jjk, jjl and jjm add the tag and call their four-argument overloads.
    /// </summary>
    internal static unsafe ZcDMMEPlotProperty* jjk(ZcDMMEPlotProperty* _First, ZcDMMEPlotProperty* _Last, ZcDMMEPlotProperty* _Dest)
    {
        _Nonscalar_ptr_iterator_tag tag = default(_Nonscalar_ptr_iterator_tag);
        return jjk(_First, _Last, _Dest, tag);
    }

    internal static unsafe ZcDMMWideString* jjl(ZcDMMWideString* _First, ZcDMMWideString* _Last, ZcDMMWideString* _Dest)
    {
        _Nonscalar_ptr_iterator_tag tag = default(_Nonscalar_ptr_iterator_tag);
        return jjl(_First, _Last, _Dest, tag);
    }

    internal static unsafe ZcDMMXMLAttribute* jjm(ZcDMMXMLAttribute* _First, ZcDMMXMLAttribute* _Last, ZcDMMXMLAttribute* _Dest)
    {
        _Nonscalar_ptr_iterator_tag tag = default(_Nonscalar_ptr_iterator_tag);
        return jjm(_First, _Last, _Dest, tag);
    }

    /// <summary>
    /// Forwards to jkn with the allocator at offset 12, the value 0 and a tag.
    /// </summary>
    internal static unsafe ZcDMMEPlotProperty* jjo(iy* self, ZcDMMEPlotProperty* _First, ZcDMMEPlotProperty* _Last, ZcDMMEPlotProperty* _Ptr)
    {
        _Nonscalar_ptr_iterator_tag tag = default(_Nonscalar_ptr_iterator_tag);
        return jkn(_First, _Last, _Ptr, (jg*)((byte*)self + 12), 0, tag);
    }

    /// <summary>
    /// Applies jko to each 36-byte element of the range; jjq does the same with jkp on 12-byte
    /// elements.
    /// </summary>
    internal static unsafe void jjp(ZcDMMEPlotProperty* _First, ZcDMMEPlotProperty* _Last, jg* _Al)
    {
        ZcDMMEPlotProperty* i_Dest_iterator = _First;
        if (_First != _Last)
        {
            do
            {
                jko(_Al, i_Dest_iterator);
                i_Dest_iterator = (ZcDMMEPlotProperty*)((byte*)i_Dest_iterator + 36);
            }
            while (i_Dest_iterator != _Last);
        }
        return;
    }

    internal static unsafe void jjq(ZcDMMWideString* _First, ZcDMMWideString* _Last, ji* _Al)
    {
        ZcDMMWideString* i_Dest_iterator = _First;
        if (_First != _Last)
        {
            do
            {
                jkp(_Al, i_Dest_iterator);
                i_Dest_iterator = (ZcDMMWideString*)((byte*)i_Dest_iterator + 12);
            }
            while (i_Dest_iterator != _Last);
        }
        return;
    }

    /// <summary>
    /// Makes the same guarded jdy call as jji: on an exception, the memory at _Ptr goes to delete
    /// before the exception propagates.
    /// </summary>
    internal static unsafe void jjt(jg* self, ZcDMMEPlotProperty* _Ptr, ZcDMMEPlotProperty* _Val)
    {
        ZcDMMEPlotProperty* target;
        void* memory = _Ptr;
        target = _Ptr;
        bool constructed = false;
        try
        {
            if (_Ptr != null)
            {
                jdy(_Ptr, _Val);
            }
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                delete(target, memory);
            }
        }
        return;
    }

    internal static unsafe random_access_iterator_tag* jju(random_access_iterator_tag* self, ce* __unnamed001)
    {
        return self;
    }

    internal static unsafe random_access_iterator_tag* jjw(random_access_iterator_tag* self, cf* __unnamed001)
    {
        return self;
    }

    internal static unsafe _Nonscalar_ptr_iterator_tag jjy(ZcDMMXMLAttribute* first, ZcDMMXMLAttribute* __unnamed001)
    {
        return default(_Nonscalar_ptr_iterator_tag);
    }

    /// <summary>
    /// Assigns each 16-byte source element onto the matching destination element through four
    /// setters, one for each string word at offsets 0, 4, 8 and 12. Returns the destination just
    /// past the last element written: copying 2 elements returns _Dest + 32, and an empty range
    /// returns _Dest unchanged.
    /// </summary>
    internal static unsafe ZcDMMXMLAttribute* jjg(ZcDMMXMLAttribute* _First, ZcDMMXMLAttribute* _Last, ZcDMMXMLAttribute* _Dest, _Nonscalar_ptr_iterator_tag __unnamed003)
    {
        if (_First != _Last)
        {
            ZcDMMXMLAttribute* i_Source_iterator = _First;
            do
            {
                // The destination is a live attribute, so the setters below free its old string
                // buffers before taking copies of the source's.
                if (_Dest != i_Source_iterator)
                {
                    jdp(_Dest, (char*)(*(int*)i_Source_iterator));
                    jdr(_Dest, (char*)(*(int*)((byte*)i_Source_iterator + 8 - 4)));
                    jdt(_Dest, (char*)(*(int*)((byte*)i_Source_iterator + 8)));
                    jdv(_Dest, (char*)(*(int*)((byte*)i_Source_iterator + 8 + 4)));
                }
                // Both pointers advance even when an element is skipped as a self-assignment,
                // which keeps source and destination in step.
                _Dest = (ZcDMMXMLAttribute*)((byte*)_Dest + 16);
                i_Source_iterator = (ZcDMMXMLAttribute*)((byte*)i_Source_iterator + 16);
            }
            while (i_Source_iterator != _Last);
        }
        return _Dest;
    }

    internal static unsafe ZcDMMXMLAttribute* jjz(ZcDMMXMLAttribute* _First, ZcDMMXMLAttribute* _Last, ZcDMMXMLAttribute* _Dest, je* _Al)
    {
        _Nonscalar_ptr_iterator_tag tag = default(_Nonscalar_ptr_iterator_tag);
        return jkh(_First, _Last, _Dest, _Al, tag);
    }

    internal static unsafe ZcDMMEPlotProperty* jka(ZcDMMEPlotProperty* _Arg)
    {
        return _Arg;
    }

    /// <summary>
    /// Runs the same loop as the three-argument jjj, but advances _First itself rather than a copy.
    /// </summary>
    internal static unsafe void jjj(ZcDMMXMLAttribute* _First, ZcDMMXMLAttribute* _Last, je* _Al, _Nonscalar_ptr_iterator_tag __unnamed003)
    {
        if (_First != _Last)
        {
            do
            {
                jki(_Al, _First);
                _First = (ZcDMMXMLAttribute*)((byte*)_First + 16);
            }
            while (_First != _Last);
        }
        return;
    }

    /// <summary>
    /// Returns a default tag whatever the pointers are, as jjy does, so the overloads taking
    /// _Nonscalar_ptr_iterator_tag are chosen.
    /// </summary>
    internal static unsafe _Nonscalar_ptr_iterator_tag jkb(ZcDMMEPlotProperty* first, ZcDMMEPlotProperty* __unnamed001)
    {
        return default(_Nonscalar_ptr_iterator_tag);
    }
}
