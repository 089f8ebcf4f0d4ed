/*
 * Lets native window, menu and palette objects host managed Windows Forms controls, WPF content
 * and context-menu extensions by reading and writing raw object memory at fixed byte offsets.
 * Managed objects are reached from native memory through GCHandle values kept as 32-bit ints in a
 * slot. The *Root helpers allocate that handle in Construct, set or read its Target in Assign, Get
 * and Arrow, and free it in Destroy, so Construct must run first and Destroy last. Palette and
 * site methods pass size, focus and creation messages on to the hosted control or HwndSource, and
 * the context-menu methods create their extension lazily from a stored Type.
 */
using ATL;
using Gdiplus;
using Microsoft.VisualC.MFC;
using std;
using System;
using System.Collections;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security;
using System.Windows.Forms;
using System.Windows.Interop;
using System.Windows.Media;
using EvnoTec.ZaldeLix.Runtime;
using EvnoTec.ZaldeLix.Windows;
using MenuItem = EvnoTec.ZaldeLix.Windows.MenuItem;

internal partial class Module1
{
    /// <summary>
    /// Builds a two-int value at _Ptr from _Val. It zeroes both ints first, then passes _Val's
    /// first and second ints to jeh and jei.
    /// </summary>
    internal unsafe static void ConstructNameValuePair(ZcNameValuePair* _Ptr, ZcNameValuePair* _Val)
    {
        void* memory = _Ptr;
        ZcNameValuePair* target = _Ptr;
        bool constructed = false;
        try
        {
            // A null destination is a no-op that counts as success, so the finally block frees
            // nothing.
            if (_Ptr == null)
            {
                constructed = true;
                return;
            }
            *(int*)_Ptr = 0;
            *(int*)((nint)_Ptr + 4) = 0;
            // When source and destination are the same object, the method returns after zeroing,
            // and jeh and jei are not called.
            if (_Ptr == _Val)
            {
                constructed = true;
                return;
            }
            jeh(_Ptr, *(int*)_Val);
            jei(_Ptr, *(int*)((nint)_Val + 4));
            constructed = true;
        }
        finally
        {
            // Runs only if jeh or jei throws. The destination is then handed to two-argument
            // delete and the exception keeps propagating.
            if (!constructed)
            {
                delete((void*)target, memory);
            }
        }
    }

    /// <summary>
    /// Each RegisterStaticCleanup method registers one function with _atexit_m so that it runs at
    /// process exit. Calling one of them twice registers its function twice.
    /// </summary>
    internal unsafe static void RegisterStaticCleanup1()
    {
        _atexit_m((delegate*<void>)(&kyl));
    }

    internal unsafe static void RegisterStaticCleanup2()
    {
        _atexit_m((delegate*<void>)(&kzt));
    }

    internal unsafe static void RegisterStaticCleanup3()
    {
        _atexit_m((delegate*<void>)(&lbb));
    }

    internal unsafe static void RegisterStaticCleanup4()
    {
        _atexit_m((delegate*<void>)(&lcj));
    }

    internal unsafe static void RegisterStaticCleanup5()
    {
        _atexit_m((delegate*<void>)(&ldr));
    }

    internal unsafe static void RegisterStaticCleanup6()
    {
        _atexit_m((delegate*<void>)(&lfa));
    }

    internal unsafe static void RegisterStaticCleanup7()
    {
        _atexit_m((delegate*<void>)(&lgi));
    }

    internal unsafe static void RegisterStaticCleanup8()
    {
        _atexit_m((delegate*<void>)(&lhq));
    }

    internal unsafe static void RegisterStaticCleanup9()
    {
        _atexit_m((delegate*<void>)(&liy));
    }

    internal unsafe static void RegisterStaticCleanup10()
    {
        _atexit_m((delegate*<void>)(&lkg));
    }

    internal unsafe static void RegisterStaticCleanup11()
    {
        _atexit_m((delegate*<void>)(&llo));
    }

    internal unsafe static void RegisterStaticCleanup12()
    {
        _atexit_m((delegate*<void>)(&lmw));
    }

    internal unsafe static void RegisterStaticCleanup13()
    {
        _atexit_m((delegate*<void>)(&loe));
    }

    /// <summary>
    /// The holder's first word is the only state. Construct, Get and Dereference all read or write
    /// that single pointer.
    /// </summary>
    internal unsafe static bvp* ColorPtrConstruct(bvp* holder, ZcCmColor* _Ptr)
    {
        *(ZcCmColor**)holder = _Ptr;
        return holder;
    }

    internal unsafe static ZcCmColor* ColorPtrGet(bvp* holder)
    {
        return *(ZcCmColor**)holder;
    }

    /// <summary>
    /// Returns the held pointer and then clears the holder's first four bytes, so the caller now
    /// owns the result and a later Get on this holder no longer returns it.
    /// </summary>
    internal unsafe static ZcCmColor* ColorPtrRelease(bvp* holder)
    {
        ZcCmColor* result = *(ZcCmColor**)holder;
        *(int*)holder = 0;
        return result;
    }

    internal unsafe static ZcCmColor* ColorPtrDereference(bvp* holder)
    {
        return *(ZcCmColor**)holder;
    }

    /// <summary>
    /// Construction leaves the object unchanged. The Destroy, Serialize, AssertValid and Dump
    /// helpers below are also no-ops.
    /// </summary>
    internal unsafe static CObject* ObjectConstruct(CObject* obj)
    {
        return obj;
    }

    internal unsafe static void ObjectDestroy(CObject* obj)
    {
    }

    internal unsafe static void ObjectSerialize(CObject* obj, CArchive* ar)
    {
    }

    internal unsafe static void ObjectDelete(void* p)
    {
        delete(p);
    }

    /// <summary>
    /// Memory from ObjectNew is released through ObjectDelete. WinformPaletteCreateControlSite
    /// passes ObjectDelete as the unwind deleter for this reason.
    /// </summary>
    internal unsafe static void* ObjectNew(uint nSize)
    {
        return @new(nSize);
    }

    internal unsafe static void ObjectAssertValid(CObject* obj)
    {
    }

    internal unsafe static void ObjectDump(CObject* obj, CDumpContext* dc)
    {
    }

    internal unsafe static void RegisterStaticCleanup14()
    {
        _atexit_m((delegate*<void>)(&lpy));
    }

    internal unsafe static void DestroyUIContext(ZcEdUIContext* context)
    {
    }

    /// <summary>
    /// Makes sure the managed extension exists, calls lqj on impl, and returns the address 8 bytes
    /// into impl. That address is what the caller receives as the menu context.
    /// </summary>
    internal unsafe static void* GetMenuContext(ContextMenuExtImpl* impl, ZcRxClass* classType, kc* selectedObjs)
    {
        bxk* extensionRoot = (bxk*)((nint)impl + 12);
        // The extension is created lazily on first use. Factory.Create builds it from the Type
        // held in the handle at impl+16, and the result is stored in the handle at impl+12.
        // OnMenuPopup repeats the same check, so whichever runs first creates it.
        if (ExtensionRootGet(extensionRoot) == null)
        {
            ContextMenuExtension extension = (ContextMenuExtension)Factory.Create(TypeRootGet((bxl*)((nint)impl + 16)));
            ExtensionRootAssign(extensionRoot, extension);
        }

        // lqj is called only after the extension exists.
        lqj(impl);
        return (void*)((nint)impl + 8);
    }

    /// <summary>
    /// Sends cmdId to every MenuItem in the extension's m_menuItems in enumeration order. This
    /// method does not create the extension, so GetMenuContext or OnMenuPopup must have run first.
    /// </summary>
    internal unsafe static void OnMenuCommand(ContextMenuExtImpl* impl, uint cmdId)
    {
        IEnumerator enumerator = ExtensionRootArrow((bxk*)((nint)impl + 12)).m_menuItems.GetEnumerator();
        if (enumerator.MoveNext())
        {
            do
            {
                ((MenuItem)enumerator.Current).OnCommand(cmdId);
            } while (enumerator.MoveNext());
        }
    }

    /// <summary>
    /// Creates the extension if it is still missing, then raises its popup event with
    /// EventArgs.Empty.
    /// </summary>
    internal unsafe static void OnMenuPopup(ContextMenuExtImpl* impl)
    {
        bxk* extensionRoot = (bxk*)((nint)impl + 12);
        if (ExtensionRootGet(extensionRoot) == null)
        {
            ContextMenuExtension extension = (ContextMenuExtension)Factory.Create(TypeRootGet((bxl*)((nint)impl + 16)));
            ExtensionRootAssign(extensionRoot, extension);
        }

        ExtensionRootArrow(extensionRoot).FirePopup(EventArgs.Empty);
    }

    /// <summary>
    /// Allocates a normal GCHandle with no target and stores it as an int in the root's first slot.
    /// ExtensionRootAssign, ExtensionRootGet and ExtensionRootArrow all expect this to have
    /// happened.
    /// </summary>
    [SecuritySafeCritical]
    [DebuggerStepThrough]
    internal unsafe static bxk* ExtensionRootConstruct(bxk* root)
    {
        int* slot = (int*)root;
        IntPtr handle = (IntPtr)GCHandle.Alloc(null);
        *slot = handle.ToInt32();
        return root;
    }

    /// <summary>
    /// Frees the handle and writes 0 to the slot. Converting a zero IntPtr back to a GCHandle
    /// throws InvalidOperationException, so any accessor called afterwards fails.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal unsafe static void ExtensionRootDestroy(bxk* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        handle.Free();
        *slot = 0;
    }

    /// <summary>
    /// Replaces the handle's target in place. The slot value stays the same, so other copies of the
    /// slot still see the new extension.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal unsafe static bxk* ExtensionRootAssign(bxk* root, ContextMenuExtension t)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        handle.Target = t;
        return root;
    }

    /// <summary>
    /// Returns null while nothing has been assigned. GetMenuContext and OnMenuPopup rely on this to
    /// decide when to create the extension.
    /// </summary>
    [SecuritySafeCritical]
    internal unsafe static ContextMenuExtension ExtensionRootGet(bxk* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        return (ContextMenuExtension)handle.Target;
    }

    /// <summary>
    /// Reads the same handle target as ExtensionRootGet without a null check, so callers use it
    /// once the extension is known to exist.
    /// </summary>
    [SecuritySafeCritical]
    internal unsafe static ContextMenuExtension ExtensionRootArrow(bxk* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        return (ContextMenuExtension)handle.Target;
    }

    /// <summary>
    /// Same handle-slot scheme as the extension root, but holding the Type that the context-menu
    /// methods pass to Factory.Create.
    /// </summary>
    [SecuritySafeCritical]
    [DebuggerStepThrough]
    internal unsafe static bxl* TypeRootConstruct(bxl* root)
    {
        int* slot = (int*)root;
        IntPtr handle = (IntPtr)GCHandle.Alloc(null);
        *slot = handle.ToInt32();
        return root;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal unsafe static void TypeRootDestroy(bxl* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        handle.Free();
        *slot = 0;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal unsafe static bxl* TypeRootAssign(bxl* root, Type t)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        handle.Target = t;
        return root;
    }

    [SecuritySafeCritical]
    internal unsafe static Type TypeRootGet(bxl* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        return (Type)handle.Target;
    }

    /// <summary>
    /// The list head is the first word of the list object, and this frees only that one node.
    /// </summary>
    internal unsafe static void FreeListHead(bxp* list)
    {
        delete(*(void**)list);
    }

    /// <summary>
    /// A node's first word holds the next-node pointer, the word at offset 4 holds the
    /// previous-node pointer, and NodeValue reads the payload at offset 8.
    /// </summary>
    internal unsafe static bxq._Node** NextNodeSlot(bxq._Node* _Pnode)
    {
        return (bxq._Node**)_Pnode;
    }

    internal unsafe static bxq._Node** PrevNodeSlot(bxq._Node* _Pnode)
    {
        return (bxq._Node**)((nint)_Pnode + 4);
    }

    internal unsafe static bxm* AllocatorConstruct(bxm* allocator)
    {
        return allocator;
    }

    [SpecialName]
    internal unsafe static bxm* AllocatorConstruct(bxm* allocator, bxm* other)
    {
        return allocator;
    }

    /// <summary>
    /// Frees the single node and ignores count.
    /// </summary>
    internal unsafe static void NodeAllocatorDeallocate(bxr* allocator, bxq._Node* _Ptr, uint count)
    {
        delete(_Ptr);
    }

    internal unsafe static bxq* ListValConstruct(bxq* listVal, bxm* _Al)
    {
        return listVal;
    }

    /// <summary>
    /// Delegates to lrk with the requested count and 0.
    /// </summary>
    internal unsafe static bxq._Node* NodeAllocatorAllocate(bxr* allocator, uint _Count)
    {
        return lrk(_Count, 0);
    }

    internal unsafe static void DestroyNodeSlot(bxr* _Alval, bxq._Node* _Pdest)
    {
    }

    internal unsafe static bxr* NodeAllocatorConstruct(bxr* allocator, bxm* other)
    {
        return allocator;
    }

    internal unsafe static void NodeAllocatorDestroy(bxr* allocator, bxq._Node* _Ptr)
    {
    }

    internal unsafe static void DestroyNode(bxq._Node* _Ptr)
    {
    }

    internal unsafe static void RegisterStaticCleanup15()
    {
        _atexit_m((delegate*<void>)(&lsu));
    }

    internal unsafe static void RegisterStaticCleanup16()
    {
        _atexit_m((delegate*<void>)(&luc));
    }

    internal unsafe static void RegisterStaticCleanup17()
    {
        _atexit_m((delegate*<void>)(&lvk));
    }

    internal unsafe static void RegisterStaticCleanup18()
    {
        _atexit_m((delegate*<void>)(&lws));
    }

    internal unsafe static void RegisterStaticCleanup19()
    {
        _atexit_m((delegate*<void>)(&lya));
    }

    internal unsafe static void GdiplusDelete(void* in_pVoid)
    {
        GdipFree(in_pVoid);
    }

    internal unsafe static void* GdiplusNew(uint in_size)
    {
        return GdipAlloc(in_size);
    }

    internal unsafe static void ImageSetNative(Image* image, GpImage* nativeImage)
    {
        *(GpImage**)((nint)image + 4) = nativeImage;
    }

    /// <summary>
    /// Copies only the first int of the source iterator, which is its node pointer.
    /// </summary>
    internal unsafe static cgm* IteratorConvert(bwo* source, cgm* result)
    {
        *(int*)result = *(int*)source;
        return result;
    }

    /// <summary>
    /// Stores the node pointer in the iterator's first word. _Plist is not recorded, and the same
    /// holds for the base and const variants below.
    /// </summary>
    internal unsafe static cgm* IteratorConstruct(cgm* iterator, bxq._Node* _Pnode, bxp* _Plist)
    {
        *(bxq._Node**)iterator = _Pnode;
        return iterator;
    }

    internal unsafe static bxq._Node* ConstIteratorNode(cgn* iterator)
    {
        return *(bxq._Node**)iterator;
    }

    /// <summary>
    /// Returns a fixed constant whatever list is passed. AllocatorMaxSize returns the same value.
    /// </summary>
    internal unsafe static uint ListMaxSize(bwo* list)
    {
        return 1073741823u;
    }

    /// <summary>
    /// Returns the address of the payload slot 8 bytes into the node, which holds one Bitmap
    /// pointer.
    /// </summary>
    internal unsafe static Bitmap** NodeValue(bxq._Node* _Pnode)
    {
        return (Bitmap**)((nint)_Pnode + 8);
    }

    internal unsafe static cfq* IteratorBaseConstruct(cfq* iterator, bxq._Node* _Pnode, bxp* _Plist)
    {
        *(bxq._Node**)iterator = _Pnode;
        return iterator;
    }

    internal unsafe static uint AllocatorMaxSize(bxm* allocator)
    {
        return 1073741823u;
    }

    internal unsafe static cgn* ConstIteratorConstruct(cgn* iterator, bxq._Node* _Pnode, bxp* _Plist)
    {
        *(bxq._Node**)iterator = _Pnode;
        return iterator;
    }

    /// <summary>
    /// Returns its argument unchanged, as MoveBitmap does.
    /// </summary>
    internal unsafe static Bitmap** ForwardBitmap(Bitmap** _Val)
    {
        return _Val;
    }

    /// <summary>
    /// Copies one 32-bit Bitmap pointer from _Src into the slot at _Pdest. A null _Pdest is skipped
    /// and treated as success. If the copy throws, the finally block passes the slot to
    /// two-argument delete.
    /// </summary>
    internal unsafe static void ConstructBitmapSlot(bxm* _Alval, Bitmap** _Pdest, Bitmap** _Src)
    {
        void* memory = _Pdest;
        Bitmap** target = _Pdest;
        bool constructed = false;
        try
        {
            if (_Pdest == null)
            {
                constructed = true;
                return;
            }
            *(int*)_Pdest = *(int*)_Src;
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                delete((void*)target, memory);
            }
        }
    }

    /// <summary>
    /// Same copy as ConstructBitmapSlot, with the allocator argument unused.
    /// </summary>
    internal unsafe static void AllocatorConstructBitmap(bxm* allocator, Bitmap** _Ptr, Bitmap** _Val)
    {
        void* memory = _Ptr;
        Bitmap** target = _Ptr;
        bool constructed = false;
        try
        {
            if (_Ptr == null)
            {
                constructed = true;
                return;
            }
            *(int*)_Ptr = *(int*)_Val;
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                delete((void*)target, memory);
            }
        }
    }

    internal unsafe static Bitmap** MoveBitmap(Bitmap** _Arg)
    {
        return _Arg;
    }

    /// <summary>
    /// Same single-pointer copy without an allocator parameter. A null _Ptr returns without
    /// writing.
    /// </summary>
    internal unsafe static void ConstructBitmap(Bitmap** _Ptr, Bitmap** _Val)
    {
        void* memory = _Ptr;
        Bitmap** target = _Ptr;
        bool constructed = false;
        try
        {
            if (_Ptr == null)
            {
                constructed = true;
                return;
            }
            *(int*)_Ptr = *(int*)_Val;
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                delete((void*)target, memory);
            }
        }
    }

    internal unsafe static void RegisterStaticCleanup20()
    {
        _atexit_m((delegate*<void>)(&maj));
    }

    internal unsafe static void RegisterStaticCleanup21()
    {
        _atexit_m((delegate*<void>)(&mbs));
    }

    /// <summary>
    /// Stores cx at offset 0 and cy at offset 4, here both set to 0. The overload below takes
    /// explicit values.
    /// </summary>
    internal unsafe static CSize* SizeConstruct(CSize* size)
    {
        *(int*)size = 0;
        *(int*)((nint)size + 4) = 0;
        return size;
    }

    internal unsafe static CSize* SizeConstruct(CSize* size, int initCX, int initCY)
    {
        *(int*)size = initCX;
        *(int*)((nint)size + 4) = initCY;
        return size;
    }

    /// <summary>
    /// Zeroes the point's x at offset 0 and y at offset 4.
    /// </summary>
    internal unsafe static CPoint* PointConstruct(CPoint* point)
    {
        *(int*)point = 0;
        *(int*)((nint)point + 4) = 0;
        return point;
    }

    /// <summary>
    /// Copies all four edges from srcRect through CopyRect into the rectangle's storage.
    /// </summary>
    internal unsafe static CRect* RectConstruct(CRect* rect, tagRECT* srcRect)
    {
        CopyRect((tagRECT*)rect, srcRect);
        return rect;
    }

    /// <summary>
    /// Width is right minus left (offsets 8 and 0), and height is bottom minus top (offsets 12 and
    /// 4). For example, left 10, top 20, right 110, bottom 70 gives a size of 100 by 50. Negative
    /// results are returned unchanged for inverted rectangles.
    /// </summary>
    internal unsafe static CSize* RectSize(CRect* rect, CSize* size)
    {
        *(int*)size = *(int*)((nint)rect + 8) - *(int*)rect;
        *(int*)((nint)size + 4) = *(int*)((nint)rect + 12) - *(int*)((nint)rect + 4);
        return size;
    }

    /// <summary>
    /// The top-left point shares storage with the first two ints of the rectangle, so writing
    /// through the result changes the rectangle.
    /// </summary>
    internal unsafe static CPoint* RectTopLeft(CRect* rect)
    {
        return (CPoint*)rect;
    }

    internal unsafe static tagRECT* RectToRect(CRect* rect)
    {
        return (tagRECT*)rect;
    }

    internal unsafe static void RegisterStaticCleanup22()
    {
        _atexit_m((delegate*<void>)(&mdf));
    }

    /// <summary>
    /// The int at offset 32 of the window object is passed as the window handle. EnableWindow,
    /// GetWindowRect, RedrawWindow and GetParent below read it the same way.
    /// </summary>
    internal unsafe static void GetClientRectangle(CWnd* window, tagRECT* lpRect)
    {
        GetClientRect(*(int*)((nint)window + 32), lpRect);
    }

    internal unsafe static void DoDataExchange(CWnd* window, CDataExchange* pDX)
    {
    }

    /// <summary>
    /// EnableWindow receives 0 here and 1 in WindowEnable.
    /// </summary>
    internal unsafe static void WindowDisable(CWnd* window)
    {
        EnableWindow(*(int*)((nint)window + 32), 0);
    }

    internal unsafe static void WindowEnable(CWnd* window)
    {
        EnableWindow(*(int*)((nint)window + 32), 1);
    }

    /// <summary>
    /// Ignores sender and e and calls ppj on the address 236 bytes before site. ForwardOleSiteEvent
    /// does the same with ppa.
    /// </summary>
    internal unsafe static void ForwardSiteHandleEvent(CWinFormsControlSite* site, object sender, EventArgs e)
    {
        ppj((CWinFormsControlSite*)((nint)site - 236));
    }

    internal unsafe static void ForwardOleSiteEvent(CWinFormsControlSite* site, object sender, EventArgs e)
    {
        ppa((COleControlSite*)((nint)site - 236));
    }

    /// <summary>
    /// Sets the target of the GCHandle stored at offset 4 to p and writes the handle kind as an int
    /// at offset 0. CreationInfoConstruct must have allocated that handle first.
    /// </summary>
    internal unsafe static void CreationInfoSetHandle(CControlCreationInfoEx* info, object p, CControlCreationInfo.HandleKind hk)
    {
        GCHandle handle = (GCHandle)new IntPtr(*(int*)((nint)info + 4));
        handle.Target = p;
        *(int*)info = (int)hk;
    }

    /// <summary>
    /// Reads m_pControl from the events helper held in the handle at site+240. A null control is
    /// reported through AfxThrowInvalidArgException instead of being returned.
    /// </summary>
    internal unsafe static Control ControlSiteGetControl(CWinFormsControlSite* site)
    {
        clx* helperRoot = (clx*)((nint)site + 240);
        Control control = EventsHelperRootArrow(helperRoot).m_pControl;
        if (EventsHelperRootGet(helperRoot) == null || control == null)
        {
            AfxThrowInvalidArgException();
        }

        return control;
    }

    internal unsafe static void ReleaseControlWindow(clt* controlHost)
    {
        pok((CWnd*)controlHost);
    }

    /// <summary>
    /// Runs pou on the base part first, then allocates the empty GCHandle at offset 4 that
    /// CreationInfoSetHandle later fills in.
    /// </summary>
    internal unsafe static CControlCreationInfoEx* CreationInfoConstruct(CControlCreationInfoEx* info)
    {
        pou((CControlCreationInfo*)info);
        IntPtr handle = (IntPtr)GCHandle.Alloc(null);
        *(int*)((nint)info + 4) = (int)handle;
        return info;
    }

    /// <summary>
    /// Frees the handle at offset 4 and clears it, so the info must not be used with
    /// CreationInfoSetHandle afterwards.
    /// </summary>
    internal unsafe static void CreationInfoDestroy(CControlCreationInfoEx* info)
    {
        GCHandle handle = (GCHandle)new IntPtr(*(int*)((nint)info + 4));
        handle.Free();
        *(int*)((nint)info + 4) = 0;
    }

    internal unsafe static CRuntimeClass* GetControlRuntimeClass()
    {
        return poo();
    }

    /// <summary>
    /// Creates the site object this palette hosts controls through. It returns 0 only when ppSite
    /// is null. Otherwise it stores the new site in *ppSite and returns 1.
    /// </summary>
    internal unsafe static int WinformPaletteCreateControlSite(ZcMgWinformPalette* palette, COleControlContainer* pContainer, COleControlSite** ppSite, uint nID, _GUID* clsid)
    {
        if (ppSite == null)
        {
            return 0;
        }

        // 244 raw bytes come from @new. The site pointer is later offset by up to 240 bytes to
        // reach its events helper.
        CWinFormsControlSite* site = (CWinFormsControlSite*)@new(244u);
        bool constructed = false;
        CWinFormsControlSite* created;
        try
        {
            // mdr runs only when allocation succeeded, with pol applied to the palette. If
            // allocation returned null, created stays null, so *ppSite is set to null while the
            // method still returns 1.
            created = (site != null) ? mdr(site, pol((CWnd*)palette)) : null;
            constructed = true;
        }
        finally
        {
            // Runs only if mdr throws. The raw memory is then released through ObjectDelete during
            // unwinding, so a failed construction does not leak the 244 bytes.
            if (!constructed)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&ObjectDelete), site);
            }
        }

        *ppSite = (COleControlSite*)created;
        return 1;
    }

    /// <summary>
    /// poj runs on the palette before the hosted window is resized. The hosted object at offset 156
    /// is only sized when the int at offset 188 is nonzero. It then gets origin 0,0 and the new cx
    /// by cy.
    /// </summary>
    internal unsafe static void WinformPaletteOnSize(ZcMgWinformPalette* palette, uint nType, int cx, int cy)
    {
        poj((CWnd*)palette);
        if (*(int*)((nint)palette + 188) != 0)
        {
            pof((CWnd*)((nint)palette + 156), 0, 0, cx, cy, 1);
        }
    }

    /// <summary>
    /// After poi handles the palette itself, keyboard focus moves to the hosted WinForms control.
    /// If the host at offset 156 has no site yet, focus does not move.
    /// </summary>
    internal unsafe static void WinformPaletteOnSetFocus(ZcMgWinformPalette* palette, CWnd* pOldWnd)
    {
        poi((CWnd*)palette, pOldWnd);
        Control control = WinFormsControlGet((clt*)((nint)palette + 156));
        if (control != null)
        {
            control.Focus();
        }
    }

    internal unsafe static AFX_MSGMAP* WinformPaletteGetMessageMap(ZcMgWinformPalette* palette)
    {
        return mem();
    }

    /// <summary>
    /// Creation is passed directly to por on the palette and pParent, and its result is returned
    /// unchanged.
    /// </summary>
    internal unsafe static int WpfPaletteCreate(ZcMgWPFPalette* palette, CZdUiPaletteSet* pParent)
    {
        return por((CZdUiPalette*)palette, pParent);
    }

    internal unsafe static void WpfPaletteDestroy(ZcMgWPFPalette* palette)
    {
    }

    /// <summary>
    /// Resizes the WPF content's window to fill the palette at 0,0 with cx by cy, with repainting
    /// requested. poj runs afterwards, which is the reverse of the WinForms palette's order.
    /// </summary>
    internal unsafe static void WpfPaletteOnSize(ZcMgWPFPalette* palette, uint nType, int cx, int cy)
    {
        cmb* sourceRoot = (cmb*)((nint)palette + 160);
        // Both the HwndSource and its handle must exist. Before content is attached, or while its
        // window handle is zero, only poj runs.
        if ((object)HwndSourceRootGet(sourceRoot) != null && HwndSourceRootArrow(sourceRoot).Handle != IntPtr.Zero)
        {
            IntPtr handle = HwndSourceRootArrow(sourceRoot).Handle;
            MoveWindow((HWND__*)handle.ToPointer(), 0, 0, cx, cy, 1);
        }

        poj((CWnd*)palette);
    }

    /// <summary>
    /// Focus handling is entirely delegated to pog with the previous window.
    /// </summary>
    internal unsafe static void WpfPaletteOnSetFocus(ZcMgWPFPalette* palette, CWnd* pOldWnd)
    {
        pog(pOldWnd);
    }

    internal unsafe static AFX_MSGMAP* WpfPaletteGetMessageMap(ZcMgWPFPalette* palette)
    {
        return mew();
    }

    /// <summary>
    /// The wrapper keeps its control in the GCHandle slot at offset 116, so ControlRootConstruct
    /// must already have run on that slot.
    /// </summary>
    internal unsafe static void WrapperSetControl(CWFControlWrapper* wrapper, Control control)
    {
        ControlRootAssign((clz*)((nint)wrapper + 116), control);
    }

    internal unsafe static Control WrapperGetControl(CWFControlWrapper* wrapper)
    {
        return ControlRootGet((clz*)((nint)wrapper + 116));
    }

    /// <summary>
    /// Disposes the stored control when there is one. The handle at offset 116 still refers to it
    /// afterwards.
    /// </summary>
    internal unsafe static void WrapperDisposeControl(CWFControlWrapper* wrapper)
    {
        IDisposable control = ControlRootGet((clz*)((nint)wrapper + 116));
        if (control != null)
        {
            control.Dispose();
        }
    }

    /// <summary>
    /// Stores the raw site pointer at offset 108, the same offset WinFormsControlGet reads on a
    /// control host.
    /// </summary>
    internal unsafe static void WrapperSetSite(CWFControlWrapper* wrapper, COleControlSite* pSite)
    {
        *(COleControlSite**)((nint)wrapper + 108) = pSite;
    }

    /// <summary>
    /// Returns 0 and leaves *ppSite unchanged.
    /// </summary>
    internal unsafe static int SiteCreateControl(CWFControlSite* site, COleControlContainer* pContainer, COleControlSite** ppSite, uint nID, _GUID* clsid)
    {
        return 0;
    }

    /// <summary>
    /// Casts pWndCtrl to the runtime class returned by poa. The wrapper is recorded at site+40 and
    /// the site at wrapper+108, so each side points to the other.
    /// </summary>
    internal unsafe static void SiteAttachWindow(CWFControlSite* site, CWnd* pWndCtrl)
    {
        CWFControlWrapper* wrapper = (CWFControlWrapper*)AfxDynamicDownCast(poa(), (CObject*)pWndCtrl);
        *(CWFControlWrapper**)((nint)site + 40) = wrapper;
        WrapperSetSite(wrapper, (COleControlSite*)site);
    }

    /// <summary>
    /// Unlike the other root constructors, this one allocates the handle with t as its target right
    /// away. There is no Assign for this root.
    /// </summary>
    internal unsafe static clx* EventsHelperRootConstruct(clx* root, CWinFormsEventsHelper t)
    {
        IntPtr handle = (IntPtr)GCHandle.Alloc((object)t);
        int* slot = (int*)root;
        *slot = handle.ToInt32();
        return root;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal unsafe static void EventsHelperRootDestroy(clx* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        handle.Free();
        *slot = 0;
    }

    [SecuritySafeCritical]
    internal unsafe static CWinFormsEventsHelper EventsHelperRootGet(clx* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        return (CWinFormsEventsHelper)handle.Target;
    }

    [SecuritySafeCritical]
    internal unsafe static CWinFormsEventsHelper EventsHelperRootArrow(clx* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        return (CWinFormsEventsHelper)handle.Target;
    }

    /// <summary>
    /// DestroyHandleRootA and DestroyHandleRootB free their handle and zero the slot in the same
    /// way as the other Destroy methods.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal unsafe static void DestroyHandleRootA(clu* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        handle.Free();
        *slot = 0;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal unsafe static void DestroyHandleRootB(clv* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        handle.Free();
        *slot = 0;
    }

    /// <summary>
    /// Holds a WinForms Control in the shared handle-slot scheme: Construct with no target, Assign,
    /// Get, then Destroy.
    /// </summary>
    [SecuritySafeCritical]
    [DebuggerStepThrough]
    internal unsafe static clz* ControlRootConstruct(clz* root)
    {
        int* slot = (int*)root;
        IntPtr handle = (IntPtr)GCHandle.Alloc(null);
        *slot = handle.ToInt32();
        return root;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal unsafe static void ControlRootDestroy(clz* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        handle.Free();
        *slot = 0;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal unsafe static clz* ControlRootAssign(clz* root, Control t)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        handle.Target = t;
        return root;
    }

    [SecuritySafeCritical]
    internal unsafe static Control ControlRootGet(clz* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        return (Control)handle.Target;
    }

    /// <summary>
    /// Same handle-slot lifecycle for a WPF Visual.
    /// </summary>
    [SecuritySafeCritical]
    [DebuggerStepThrough]
    internal unsafe static cma* VisualRootConstruct(cma* root)
    {
        int* slot = (int*)root;
        IntPtr handle = (IntPtr)GCHandle.Alloc(null);
        *slot = handle.ToInt32();
        return root;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal unsafe static void VisualRootDestroy(cma* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        handle.Free();
        *slot = 0;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal unsafe static cma* VisualRootAssign(cma* root, Visual t)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        handle.Target = t;
        return root;
    }

    [SecuritySafeCritical]
    internal unsafe static Visual VisualRootGet(cma* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        return (Visual)handle.Target;
    }

    /// <summary>
    /// Same handle-slot lifecycle for an HwndSource. WpfPaletteOnSize reads it from the palette at
    /// offset 160.
    /// </summary>
    [SecuritySafeCritical]
    [DebuggerStepThrough]
    internal unsafe static cmb* HwndSourceRootConstruct(cmb* root)
    {
        int* slot = (int*)root;
        IntPtr handle = (IntPtr)GCHandle.Alloc(null);
        *slot = handle.ToInt32();
        return root;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal unsafe static void HwndSourceRootDestroy(cmb* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        handle.Free();
        *slot = 0;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal unsafe static cmb* HwndSourceRootAssign(cmb* root, HwndSource t)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        handle.Target = t;
        return root;
    }

    [SecuritySafeCritical]
    internal unsafe static HwndSource HwndSourceRootGet(cmb* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        return (HwndSource)handle.Target;
    }

    [SecuritySafeCritical]
    internal unsafe static HwndSource HwndSourceRootArrow(cmb* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        return (HwndSource)handle.Target;
    }

    internal unsafe static IAtlStringMgr* GetStringManager()
    {
        return AfxGetStringManager();
    }

    /// <summary>
    /// This root has only Construct and Destroy, so its handle target stays null here.
    /// </summary>
    [SecuritySafeCritical]
    [DebuggerStepThrough]
    internal unsafe static cmf* ObjectRootConstruct(cmf* root)
    {
        int* slot = (int*)root;
        IntPtr handle = (IntPtr)GCHandle.Alloc(null);
        *slot = handle.ToInt32();
        return root;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal unsafe static void ObjectRootDestroy(cmf* root)
    {
        int* slot = (int*)root;
        GCHandle handle = (GCHandle)new IntPtr(*slot);
        handle.Free();
        *slot = 0;
    }

    /// <summary>
    /// Returns the WinForms control behind a control host, or null if the host has no site at
    /// offset 108 yet.
    /// </summary>
    internal unsafe static Control WinFormsControlGet(clt* controlHost)
    {
        CWinFormsControlSite* site = *(CWinFormsControlSite**)((nint)controlHost + 108);
        Control result = null;
        if (site != null)
        {
            // Once a site exists, the lookup matches ControlSiteGetControl. A missing control on
            // an existing site raises AfxThrowInvalidArgException instead of returning null.
            clx* helperRoot = (clx*)((nint)site + 240);
            Control control = EventsHelperRootArrow(helperRoot).m_pControl;
            if (EventsHelperRootGet(helperRoot) == null || control == null)
            {
                AfxThrowInvalidArgException();
            }
            result = control;
        }

        return result;
    }

    /// <summary>
    /// Edges are stored as left, top, right, bottom at offsets 0, 4, 8 and 12, the layout that
    /// RectSize reads.
    /// </summary>
    internal unsafe static CRect* RectConstruct(CRect* rect, int l, int t, int r, int b)
    {
        *(int*)rect = l;
        *(int*)((nint)rect + 4) = t;
        *(int*)((nint)rect + 8) = r;
        *(int*)((nint)rect + 12) = b;
        return rect;
    }

    internal unsafe static void RegisterStaticCleanup23()
    {
        _atexit_m((delegate*<void>)(&mhw));
    }

    /// <summary>
    /// Returns the native GDI handle at offset 4, or null for a null object instead of reading
    /// through it.
    /// </summary>
    internal unsafe static void* GdiObjectHandle(CGdiObject* gdiObject)
    {
        return gdiObject == null ? null : *(void**)((nint)gdiObject + 4);
    }

    /// <summary>
    /// The menu's native handle is the int at offset 4. nPosition and nFlags are passed to
    /// RemoveMenu unchanged, and its result is returned.
    /// </summary>
    internal unsafe static int MenuRemoveItem(CMenu* menu, uint nPosition, uint nFlags)
    {
        return RemoveMenu(*(int*)((nint)menu + 4), nPosition, nFlags);
    }

    internal unsafe static void GetWindowRectangle(CWnd* window, tagRECT* lpRect)
    {
        GetWindowRect(*(int*)((nint)window + 32), lpRect);
    }

    /// <summary>
    /// Passes the optional update rectangle and region to RedrawWindow. A null CRgn becomes a null
    /// region, and otherwise its native handle at offset 4 is used.
    /// </summary>
    internal unsafe static int WindowRedraw(CWnd* window, tagRECT* lpRectUpdate, CRgn* prgnUpdate, uint flags)
    {
        void* region;
        if (prgnUpdate == null)
        {
            region = null;
        }
        else
        {
            region = *(void**)((nint)prgnUpdate + 4);
        }

        return RedrawWindow(*(int*)((nint)window + 32), lpRectUpdate, (HRGN__*)region, flags);
    }

    /// <summary>
    /// Looks up the native parent handle with GetParent and passes it to pod, returning whatever
    /// CWnd pointer pod yields.
    /// </summary>
    internal unsafe static CWnd* WindowGetParent(CWnd* window)
    {
        return pod(GetParent(*(int*)((nint)window + 32)));
    }

    /// <summary>
    /// Returns the class description that ppq provides.
    /// </summary>
    internal unsafe static CRuntimeClass* GetWindowRuntimeClass()
    {
        return ppq();
    }
}
