/*
 * Turns native editor and input-context reactor callbacks into managed events, and adds small
 * helpers for raw native structures. Each editor-reactor callback finds its managed target from
 * the field 12 bytes into the reactor, through nqs or, for drawing-open events, nqr. It builds
 * event args from the native arguments, copying each null-terminated UTF-16 string with new
 * string, and calls the matching Fire method. Input-context callbacks instead read a GCHandle
 * stored 8 bytes into the reactor, so InitEditorHandle and SetEditorHandle must run before any
 * such callback, and FreeEditorHandle only after the last one. The rest sets up and reads
 * fixed-layout native arrays of window handles and strings, a flag word and destroy helpers.
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Security;

internal partial class Module1
{
    /// <summary>
    /// Copies the command name into a managed string before raising the event, so handlers keep a
    /// value that no longer depends on the native buffer. The object to notify is whatever nqs
    /// returns for the address 12 bytes past the reactor pointer.
    /// </summary>
    internal static unsafe void OnCommandEnded(CEditorReactorImpl *reactor, char *cmdStr) {
        EvnoTec.ZaldeLix.ApplicationServices.CommandEventArgs args = new EvnoTec.ZaldeLix.ApplicationServices.CommandEventArgs(new string(cmdStr));
        nqs((dxl*)((nint)reactor + 12)).FireCommandEnded(args);
    }

    /// <summary>
    /// Same path as OnCommandEnded, but raises the cancelled event. cmdStr must be a valid
    /// null-terminated string, because it is copied before the event fires.
    /// </summary>
    internal static unsafe void OnCommandCancelled(CEditorReactorImpl *reactor, char *cmdStr) {
        EvnoTec.ZaldeLix.ApplicationServices.CommandEventArgs args = new EvnoTec.ZaldeLix.ApplicationServices.CommandEventArgs(new string(cmdStr));
        nqs((dxl*)((nint)reactor + 12)).FireCommandCancelled(args);
    }

    /// <summary>
    /// Same path as OnCommandEnded, but raises the failed event.
    /// </summary>
    internal static unsafe void OnCommandFailed(CEditorReactorImpl *reactor, char *cmdStr) {
        EvnoTec.ZaldeLix.ApplicationServices.CommandEventArgs args = new EvnoTec.ZaldeLix.ApplicationServices.CommandEventArgs(new string(cmdStr));
        nqs((dxl*)((nint)reactor + 12)).FireCommandFailed(args);
    }

    /// <summary>
    /// Copies the first line handed over by the native side into the event args, then raises the
    /// event through the object found 12 bytes into the reactor.
    /// </summary>
    internal static unsafe void OnLispWillStart(CEditorReactorImpl *reactor, char *firstLine) {
        EvnoTec.ZaldeLix.ApplicationServices.LispWillStartEventArgs args = new EvnoTec.ZaldeLix.ApplicationServices.LispWillStartEventArgs(new string(firstLine));
        nqs((dxl*)((nint)reactor + 12)).FireLispWillStart(args);
    }

    /// <summary>
    /// Carries no data, so the shared EventArgs.Empty instance is passed instead of a new
    /// allocation.
    /// </summary>
    internal static unsafe void OnLispEnded(CEditorReactorImpl *reactor) {
        nqs((dxl*)((nint)reactor + 12)).FireLispEnded(System.EventArgs.Empty);
    }

    internal static unsafe void OnLispCancelled(CEditorReactorImpl *reactor) {
        nqs((dxl*)((nint)reactor + 12)).FireLispCancelled(System.EventArgs.Empty);
    }

    /// <summary>
    /// Uses nqr, not nqs, on the same 12-byte offset. The Document it returns is both placed in the
    /// args and used to raise the event, so one object is both the sender and the target.
    /// </summary>
    internal static unsafe void OnBeginDwgOpen(CEditorReactorImpl *reactor, char *filename) {
        EvnoTec.ZaldeLix.ApplicationServices.Document document = nqr((dxl*)((nint)reactor + 12));
        EvnoTec.ZaldeLix.ApplicationServices.DrawingOpenEventArgs args = new EvnoTec.ZaldeLix.ApplicationServices.DrawingOpenEventArgs(document, new string(filename));
        document.FireBeginDwgOpen(args);
    }

    /// <summary>
    /// Builds its args the same way as OnBeginDwgOpen, from the Document and a copy of the file
    /// name. The database pointer does not reach the managed args.
    /// </summary>
    internal static unsafe void OnEndDwgOpen(CEditorReactorImpl *reactor, char *filename, ZcDbDatabase *pDb) {
        EvnoTec.ZaldeLix.ApplicationServices.Document document = nqr((dxl*)((nint)reactor + 12));
        EvnoTec.ZaldeLix.ApplicationServices.DrawingOpenEventArgs args = new EvnoTec.ZaldeLix.ApplicationServices.DrawingOpenEventArgs(document, new string(filename));
        document.FireEndDwgOpen(args);
    }

    /// <summary>
    /// Handlers can veto the close through the args object, and only after every handler has run is
    /// IsVetoed read back. The args must therefore be created fresh for each call, or a veto from
    /// an earlier close would carry over.
    /// </summary>
    internal static unsafe void OnBeginDocumentClose(CEditorReactorImpl *reactor, ZcDbDatabase *pDwg) {
        EvnoTec.ZaldeLix.ApplicationServices.DocumentBeginCloseEventArgs args = new EvnoTec.ZaldeLix.ApplicationServices.DocumentBeginCloseEventArgs();
        nqs((dxl*)((nint)reactor + 12)).FireBeginDocumentClose(args);
        if (args.IsVetoed) {
            // Runs only on a veto. It hands the same reactor, cast to its ZcEditorReactor type, to
            // prw.
            prw((ZcEditorReactor *)reactor);
        }
    }

    /// <summary>
    /// Raises the event with EventArgs.Empty. The database pointer is not passed on.
    /// </summary>
    internal static unsafe void OnCloseWillStart(CEditorReactorImpl *reactor, ZcDbDatabase *pDwg) {
        nqs((dxl*)((nint)reactor + 12)).FireCloseWillStart(System.EventArgs.Empty);
    }

    /// <summary>
    /// Has no arguments to convert and raises the event through the object 12 bytes into the
    /// reactor.
    /// </summary>
    internal static unsafe void OnImpliedSelectionChanged(CEditorReactorImpl *reactor) {
        nqs((dxl*)((nint)reactor + 12)).FireImpliedSelectionChanged(System.EventArgs.Empty);
    }

    /// <summary>
    /// Same shape as OnImpliedSelectionChanged, for view changes.
    /// </summary>
    internal static unsafe void OnViewChanged(CEditorReactorImpl *reactor) {
        nqs((dxl*)((nint)reactor + 12)).FireViewChanged(System.EventArgs.Empty);
    }

    /// <summary>
    /// Zeroes the first four bytes of the wrapper so that it starts out holding no interface, then
    /// returns the same pointer so the call can be chained into a constructor.
    /// </summary>
    internal static unsafe ATL.gl* InitComPtr(ATL.gl *ptr) {
        *(int*)ptr = 0;
        return ptr;
    }

    /// <summary>
    /// Reads the interface pointer stored at the start of the wrapper. The result is null until
    /// something has been written through GetDispatchAddress.
    /// </summary>
    internal static unsafe IDispatch* GetDispatch(ATL.gl *ptr) => *(IDispatch**)ptr;

    /// <summary>
    /// Returns the wrapper's own address as the slot an out-parameter call can fill. The wrapper
    /// should be zeroed first, so that a call which writes nothing leaves null behind.
    /// </summary>
    internal static unsafe IDispatch **GetDispatchAddress(ATL.gl *ptr) => (IDispatch**)ptr;

    /// <summary>
    /// Reads the IUnknown pointer stored in the first field of the wrapper.
    /// </summary>
    internal static unsafe IUnknown* GetUnknown(ATL.gm *ptr) => *(IUnknown**)ptr;

    /// <summary>
    /// Same zeroing as the other InitComPtr overloads, for this wrapper type.
    /// </summary>
    internal static unsafe ATL.dzy* InitComPtr(ATL.dzy *ptr) {
        *(int*)ptr = 0;
        return ptr;
    }

    internal static unsafe ATL.dzz* InitComPtr(ATL.dzz *ptr) {
        *(int*)ptr = 0;
        return ptr;
    }

    /// <summary>
    /// Treats the first field of the wrapper as an eaa pointer and returns it.
    /// </summary>
    internal static unsafe ATL.eaa* GetInterface(ATL.dxq *ptr) => *(ATL.eaa**)ptr;

    /// <summary>
    /// Lays the point out as two ints, X at offset 0 and Y at offset 4. For example, (3, 7) stores
    /// 3 in bytes 0 to 3 and 7 in bytes 4 to 7. Returns the same pointer for chaining.
    /// </summary>
    internal static unsafe CPoint* InitPoint(CPoint *point, int initX, int initY) {
        *(int*)(point) = initX;
        *(int*)((nint)point + 4) = initY;
        return point;
    }

    internal static unsafe void RegisterExitHandler() {
        // Passes the address of nyo to _atexit_m, so that nyo runs at exit. Each call adds another
        // registration.
        _atexit_m((delegate*<void>)(&nyo));
    }

    /// <summary>
    /// This and the following Default* methods up to DefaultPromptForEntityEnding have empty
    /// bodies. They accept the same arguments as the matching input-context and selection-filter
    /// callbacks, and do nothing with them.
    /// </summary>
    internal static unsafe void DefaultPromptForPointStarting(ZcEdInputContextReactor *reactor, ZcGePoint3d *pointIn, char *promptString, int initGetFlags, char *pKeywords) {
    }

    internal static unsafe void DefaultPromptForPointEnded(ZcEdInputContextReactor *reactor, Zcad.PromptStatus returnStatus, ZcGePoint3d *pointOut, char **pKeyword) {
    }

    internal static unsafe void DefaultPromptForAngleStarting(ZcEdInputContextReactor *reactor, ZcGePoint3d *pointIn, char *promptString, int initGetFlags, char *pKeywords) {
    }

    internal static unsafe void DefaultPromptForAngleEnded(ZcEdInputContextReactor *reactor, Zcad.PromptStatus returnStatus, double *angle, char **pKeyword) {
    }

    internal static unsafe void DefaultPromptForDistanceStarting(ZcEdInputContextReactor *reactor, ZcGePoint3d *pointIn, char *promptString, int initGetFlags, char *pKeywords) {
    }

    internal static unsafe void DefaultPromptForDistanceEnded(ZcEdInputContextReactor *reactor, Zcad.PromptStatus returnStatus, double *distance, char **pKeyword) {
    }

    internal static unsafe void DefaultPromptForAngleStarting2(ZcEdInputContextReactor *reactor, ZcGePoint3d *pointIn, char *promptString, int initGetFlags, char *pKeywords) {
    }

    internal static unsafe void DefaultPromptForAngleEnded2(ZcEdInputContextReactor *reactor, Zcad.PromptStatus returnStatus, double *angle, char **pKeyword) {
    }

    internal static unsafe void DefaultPromptForCornerStarting(ZcEdInputContextReactor *reactor, ZcGePoint3d *firstCorner, char *promptString, int initGetFlags, char *pKeywords) {
    }

    internal static unsafe void DefaultPromptForCornerEnded(ZcEdInputContextReactor *reactor, Zcad.PromptStatus returnStatus, ZcGePoint3d *secondCorner, char **pKeyword) {
    }

    internal static unsafe void DefaultPromptForDistanceStarting2(ZcEdInputContextReactor *reactor, ZcGePoint3d *pointIn, char *promptString, int initGetFlags, char *pKeywords) {
    }

    internal static unsafe void DefaultPromptForDistanceEnded2(ZcEdInputContextReactor *reactor, Zcad.PromptStatus returnStatus, double *distance, char **pKeyword) {
    }

    internal static unsafe void DefaultPromptForStringStarting(ZcEdInputContextReactor *reactor, char *promptString, int initGetFlags) {
    }

    internal static unsafe void DefaultPromptForStringEnded(ZcEdInputContextReactor *reactor, Zcad.PromptStatus returnStatus, char *pString) {
    }

    internal static unsafe void DefaultPromptForKeywordStarting(ZcEdInputContextReactor *reactor, char *promptString, int initGetFlags, char *pKeywords) {
    }

    internal static unsafe void DefaultPromptForKeywordEnded(ZcEdInputContextReactor *reactor, Zcad.PromptStatus returnStatus, char **pKeyword) {
    }

    internal static unsafe void DefaultPromptForIntegerStarting(ZcEdInputContextReactor *reactor, int *dfault, char *promptString, int initGetFlags, char *pKeywords) {
    }

    internal static unsafe void DefaultPromptForIntegerEnded(ZcEdInputContextReactor *reactor, Zcad.PromptStatus returnStatus, int *retValue, char **pKeyword) {
    }

    internal static unsafe void DefaultPromptForIntegerStarting2(ZcEdInputContextReactor *reactor, int *dfault, char *promptString, int initGetFlags, char *pKeywords) {
    }

    internal static unsafe void DefaultPromptForIntegerEnded2(ZcEdInputContextReactor *reactor, Zcad.PromptStatus returnStatus, int *retValue, char **pKeyword) {
    }

    internal static unsafe void DefaultPromptForDoubleStarting(ZcEdInputContextReactor *reactor, double *dfault, char *promptString, int initGetFlags, char *pKeywords) {
    }

    internal static unsafe void DefaultPromptForDoubleEnded(ZcEdInputContextReactor *reactor, Zcad.PromptStatus returnStatus, double *returnValue, char **pKeyword) {
    }

    internal static unsafe void DefaultPromptForEntityStarting(ZcEdInputContextReactor *reactor, char *promptString, int initGetFlags, char *pKeywords) {
    }

    internal static unsafe void DefaultPromptForEntityEnded(ZcEdInputContextReactor *reactor, Zcad.PromptStatus returnStatus, ZcDbObjectId *entPicked, ZcGePoint3d *pickPoint, char *pKeyword) {
    }

    internal static unsafe void DefaultNestedEntityStarting(ZcEdInputContextReactor *reactor, char *promptString, int pickFlag, int initGetFlags, char *pKeywords) {
    }

    internal static unsafe void DefaultNestedEntityEnded(ZcEdInputContextReactor *reactor, Zcad.PromptStatus returnStatus, ZcDbObjectId entPicked, ZcGePoint3d *pickPoint, ZcGeMatrix3d *xform, resbuf *referenceStack, char *pKeyword) {
    }

    internal static unsafe void DefaultSelectionSetStarting(ZcEdInputContextReactor *reactor, char *pPrompt, int initGetFlags, char *pKeywords, char *pSSControls, uc *points, resbuf *entMask) {
    }

    internal static unsafe void DefaultSelectionSetEnded(ZcEdInputContextReactor *reactor, Zcad.PromptStatus returnStatus, kc *ss) {
    }

    internal static unsafe void DefaultDragging(ZcEdInputContextReactor *reactor, char *promptString) {
    }

    internal static unsafe void DefaultDraggingEnded(ZcEdInputContextReactor *reactor, Zcad.PromptStatus returnStatus, ZcGePoint3d *pickPoint, ZcGeVector3d *vec) {
    }

    internal static unsafe void DefaultEnteringQuiescentState(ZcEdInputContextReactor *reactor) {
    }

    internal static unsafe void DefaultLeavingQuiescentState(ZcEdInputContextReactor *reactor) {
    }

    internal static unsafe void DefaultSelectionAdded(ZcEdSSGetFilter *filter, int ssgetFlags, ZcEdSelectionSetService *service, kc *selectionSet, kc *subSelectionSet) {
    }

    internal static unsafe void DefaultSelectionRemoved(ZcEdSSGetFilter *filter, int ssgetFlags, ZcEdSelectionSetService *service, kc *selectionSet, kc *subSelectionSet, kg *removeIndexes, ud *removeSubentIndexes) {
    }

    internal static unsafe void DefaultSelectionAdding(ZcEdSSGetFilter *filter, int ssgetFlags, int ssgetMode, ZcEdSelectionSetService *service, kc *selectionSet, resbuf *rbPoints) {
    }

    internal static unsafe void DefaultSelectionModified(ZcEdSSGetFilter *filter, int ssgetFlags, int ssgetMode, ZcEdSelectionSetService *service, kc *selectionSet, resbuf *rbPoints, kg *removeIndexes, ud *removeSubentIndexes) {
    }

    internal static unsafe void DefaultPromptForSelectionEnding(ZcEdSSGetFilter *filter, Zcad.PromptStatus returnStatus, int ssgetFlags, ZcEdSelectionSetService *service, kc *selectionSet) {
    }

    internal static unsafe void DefaultPromptForEntityEnding(ZcEdSSGetFilter *filter, Zcad.PromptStatus returnStatus, ZcDbObjectId *pickedEntity, ZcGePoint3d *pickedPoint, ZcEdSelectionSetService *service) {
    }

    /// <summary>
    /// Always runs oac on the object. Memory is released only when bit 0 of flags is set, so a
    /// caller that owns the storage itself passes an even value. For example, flags 1 releases the
    /// memory and flags 0 does not. The returned pointer is the same address, and after a release
    /// it must not be dereferenced.
    /// </summary>
    internal static unsafe void* DestroyUserInteraction(ZcMgUserInteraction *interaction, uint flags) {
        oac(interaction);
        if ((flags & 1u) != 0u) {
            delete((void *)interaction);
        }
        return (void *)interaction;
    }

    /// <summary>
    /// Same two-step pattern as DestroyUserInteraction, with oai as the cleanup step. Bit 0 of
    /// flags decides whether delete also runs.
    /// </summary>
    internal static unsafe void* DestroyInputContextReactor(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, uint flags) {
        oai(reactor);
        if ((flags & 1u) != 0u) {
            delete((void *)reactor);
        }
        return (void *)reactor;
    }

    /// <summary>
    /// ORs the flag into the int at offset 4. Only the low 32 bits of the ulong take part, because
    /// of the cast to int.
    /// </summary>
    internal static unsafe void SetFlag(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, ulong flag) {
        *(int*)((nint)reactor + 4) |= (int)flag;
    }

    /// <summary>
    /// Clears the given bits, then reports whether any flags remain. For example, with flags
    /// 0b0110, clearing 0b0010 leaves 0b0100 and returns false, and clearing 0b0100 next leaves 0
    /// and returns true. The result is marshalled as a one-byte bool.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool ClearFlag(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, ulong flag) {
        *(int*)((nint)reactor + 4) &= ~(int)flag;
        return *(int*)((nint)reactor + 4) == 0;
    }

    internal static unsafe void OnPromptingForPoint(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, ZcGePoint3d *pointIn, char *promptString, int initGetFlags, char *pKeywords) {
        // Each input-context callback below gets its Editor from the GCHandle 8 bytes into the
        // reactor. If SetEditorHandle was never called, GetEditor returns null and this call
        // throws. The native prompt arguments go straight into the options constructor.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptingForPoint(new EvnoTec.ZaldeLix.EditorInput.PromptPointOptionsEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptPointOptions(pointIn, promptString, initGetFlags, pKeywords)));
    }

    internal static unsafe void OnPromptedForPoint(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, Zcad.PromptStatus returnStatus, ZcGePoint3d *pointOut, char **pKeyword) {
        // Dereferences pKeyword before the event is raised, so the native side must pass a valid
        // pointer-to-pointer even when no keyword was entered.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptedForPoint(new EvnoTec.ZaldeLix.EditorInput.PromptPointResultEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptPointResult(returnStatus, pointOut, *pKeyword)));
    }

    internal static unsafe void OnPromptingForAngle(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, ZcGePoint3d *pointIn, char *promptString, int initGetFlags, char *pKeywords) {
        // Builds PromptAngleOptions with a literal false as the last argument.
        // OnPromptingForEntity passes true in the same kind of position.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptingForAngle(new EvnoTec.ZaldeLix.EditorInput.PromptAngleOptionsEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptAngleOptions(pointIn, promptString, initGetFlags, pKeywords, false)));
    }

    internal static unsafe void OnPromptedForAngle(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, Zcad.PromptStatus returnStatus, double *angle, char **pKeyword) {
        // Copies the angle out of the native double before raising the event. Both angle and
        // pKeyword must be valid pointers.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptedForAngle(new EvnoTec.ZaldeLix.EditorInput.PromptDoubleResultEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptDoubleResult(returnStatus, *angle, *pKeyword)));
    }

    internal static unsafe void OnPromptingForDistance(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, ZcGePoint3d *pointIn, char *promptString, int initGetFlags, char *pKeywords) {
        // Built from the same four native arguments as the point prompt, but with the distance
        // options type.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptingForDistance(new EvnoTec.ZaldeLix.EditorInput.PromptDistanceOptionsEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptDistanceOptions(pointIn, promptString, initGetFlags, pKeywords)));
    }

    internal static unsafe void OnPromptedForDistance(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, Zcad.PromptStatus returnStatus, double *distance, char **pKeyword) {
        // Reuses PromptDoubleResult for distances, copying the value and dereferencing pKeyword.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptedForDistance(new EvnoTec.ZaldeLix.EditorInput.PromptDoubleResultEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptDoubleResult(returnStatus, *distance, *pKeyword)));
    }

    internal static unsafe void OnPromptingForCorner(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, ZcGePoint3d *firstCorner, char *promptString, int initGetFlags, char *pKeywords) {
        // Corner prompts reuse the point option and args types. The first corner takes the place
        // of the base point.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptingForCorner(new EvnoTec.ZaldeLix.EditorInput.PromptPointOptionsEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptPointOptions(firstCorner, promptString, initGetFlags, pKeywords)));
    }

    internal static unsafe void OnPromptedForCorner(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, Zcad.PromptStatus returnStatus, ZcGePoint3d *secondCorner, char **pKeyword) {
        // Reports the second corner through a PromptPointResult, just as a point prompt reports
        // its result.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptedForCorner(new EvnoTec.ZaldeLix.EditorInput.PromptPointResultEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptPointResult(returnStatus, secondCorner, *pKeyword)));
    }

    internal static unsafe void OnPromptingForDistance2(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, ZcGePoint3d *pointIn, char *promptString, int initGetFlags, char *pKeywords) {
    }

    internal static unsafe void OnPromptedForDistance2(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, Zcad.PromptStatus returnStatus, double *distance, char **pKeyword) {
    }

    internal static unsafe void OnPromptingForString(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, char *promptString, int initGetFlags) {
        // String prompts carry only the prompt text and the input flags, because the native
        // callback supplies no keywords.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptingForString(new EvnoTec.ZaldeLix.EditorInput.PromptStringOptionsEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptStringOptions(promptString, initGetFlags)));
    }

    internal static unsafe void OnPromptedForString(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, Zcad.PromptStatus returnStatus, char *pString) {
        // Passes pString itself to PromptResult without dereferencing it. The keyword callback, by
        // contrast, dereferences its char**.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptedForString(new EvnoTec.ZaldeLix.EditorInput.PromptStringResultEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptResult(returnStatus, pString)));
    }

    internal static unsafe void OnPromptingForKeyword(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, char *promptString, int initGetFlags, char *pKeywords) {
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptingForKeyword(new EvnoTec.ZaldeLix.EditorInput.PromptKeywordOptionsEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptKeywordOptions(promptString, initGetFlags, pKeywords)));
    }

    internal static unsafe void OnPromptedForKeyword(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, Zcad.PromptStatus returnStatus, char **pKeyword) {
        // Keyword results reuse PromptResult and PromptStringResultEventArgs, with the chosen
        // keyword read through pKeyword.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptedForKeyword(new EvnoTec.ZaldeLix.EditorInput.PromptStringResultEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptResult(returnStatus, *pKeyword)));
    }

    internal static unsafe void OnPromptingForInteger(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, int *dfault, char *promptString, int initGetFlags, char *pKeywords) {
        // Passes the default-value pointer on to PromptIntegerOptions without reading it here.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptingForInteger(new EvnoTec.ZaldeLix.EditorInput.PromptIntegerOptionsEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptIntegerOptions(dfault, promptString, initGetFlags, pKeywords)));
    }

    internal static unsafe void OnPromptedForInteger(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, Zcad.PromptStatus returnStatus, int *retValue, char **pKeyword) {
        // Reads the integer result and the keyword before raising the event, so both pointers must
        // be valid.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptedForInteger(new EvnoTec.ZaldeLix.EditorInput.PromptIntegerResultEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptIntegerResult(returnStatus, *retValue, *pKeyword)));
    }

    internal static unsafe void OnPromptingForDouble(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, double *dfault, char *promptString, int initGetFlags, char *pKeywords) {
        // Same shape as the integer prompt, with a pointer to a double default.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptingForDouble(new EvnoTec.ZaldeLix.EditorInput.PromptDoubleOptionsEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptDoubleOptions(dfault, promptString, initGetFlags, pKeywords)));
    }

    internal static unsafe void OnPromptedForDouble(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, Zcad.PromptStatus returnStatus, double *returnValue, char **pKeyword) {
        // Copies the returned double and the keyword into a PromptDoubleResult.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptedForDouble(new EvnoTec.ZaldeLix.EditorInput.PromptDoubleResultEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptDoubleResult(returnStatus, *returnValue, *pKeyword)));
    }

    internal static unsafe void OnPromptingForEntity(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, char *promptString, int initGetFlags, char *pKeywords) {
        // Builds PromptEntityOptions with a literal true as the fourth argument.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptingForEntity(new EvnoTec.ZaldeLix.EditorInput.PromptEntityOptionsEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptEntityOptions(promptString, initGetFlags, pKeywords, true)));
    }

    internal static unsafe void OnPromptedForEntity(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, Zcad.PromptStatus returnStatus, ZcDbObjectId *entPicked, ZcGePoint3d *pickPoint, char *pKeyword) {
        // Hands the object-id and pick-point pointers to PromptEntityResult as they are, together
        // with the single-pointer keyword.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptedForEntity(new EvnoTec.ZaldeLix.EditorInput.PromptEntityResultEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptEntityResult(returnStatus, entPicked, pickPoint, pKeyword)));
    }

    internal static unsafe void OnPromptingForNestedEntity(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, char *promptString, int pickFlag, int initGetFlags, char *pKeywords) {
        // Inverts the native pick flag into an int. A pickFlag of 0 gives noPick 1, and any
        // nonzero value, such as 1 or 4, gives 0.
        int noPick = pickFlag == 0 ? 1 : 0;
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptingForNestedEntity(new EvnoTec.ZaldeLix.EditorInput.PromptNestedEntityOptionsEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptNestedEntityOptions(promptString, noPick, initGetFlags, pKeywords)));
    }

    internal static unsafe void OnPromptedForNestedEntity(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, Zcad.PromptStatus returnStatus, ZcDbObjectId entPicked, ZcGePoint3d *pickPoint, ZcGeMatrix3d *xform, resbuf *referenceStack, char *pKeyword) {
        // Passes the entity id by value and every other native pointer, including the transform
        // and reference stack, straight through to PromptNestedEntityResult.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptedForNestedEntity(new EvnoTec.ZaldeLix.EditorInput.PromptNestedEntityResultEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptNestedEntityResult(returnStatus, entPicked, pickPoint, xform, referenceStack, pKeyword)));
    }

    internal static unsafe void OnPromptingForSelection(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, char *pPrompt, int initGetFlags, char *pKeywords, char *pSSControls, uc *points, resbuf *entMask) {
        // Only the prompt, flags, keywords and selection controls go into PromptSelectionOptions.
        // The points and entity mask are handed to the event args separately.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptingForSelection(new EvnoTec.ZaldeLix.EditorInput.PromptSelectionOptionsEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptSelectionOptions(pPrompt, initGetFlags, pKeywords, pSSControls), points, entMask));
    }

    internal static unsafe void OnPromptedForSelection(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, Zcad.PromptStatus returnStatus, kc *ss) {
        // Casts the prompt status to int, because this PromptSelectionResult constructor takes the
        // raw code.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptedForSelection(new EvnoTec.ZaldeLix.EditorInput.PromptSelectionResultEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptSelectionResult((int)returnStatus, ss)));
    }

    internal static unsafe void OnDragging(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, char *promptString) {
        // Copies the prompt string and raises the dragging event on the Editor.
        GetEditor((ebu*)((nint)reactor + 8)).FireDragging(new EvnoTec.ZaldeLix.EditorInput.DraggingEventArgs(new string(promptString)));
    }

    internal static unsafe void OnDraggingEnded(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, Zcad.PromptStatus returnStatus, ZcGePoint3d *pickPoint, ZcGeVector3d *vec) {
        // Passes the status, pick point and vector pointers straight to the event args.
        GetEditor((ebu*)((nint)reactor + 8)).FireDraggingEnded(new EvnoTec.ZaldeLix.EditorInput.DraggingEndedEventArgs(returnStatus, pickPoint, vec));
    }

    internal static unsafe void OnEnteringQuiescentState(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor) {
        // Allocates a new EventArgs for each call, unlike the editor-reactor callbacks, which use
        // EventArgs.Empty.
        GetEditor((ebu*)((nint)reactor + 8)).FireEnteringQuiescentState(new System.EventArgs());
    }

    internal static unsafe void OnLeavingQuiescentState(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor) {
        GetEditor((ebu*)((nint)reactor + 8)).FireLeavingQuiescentState(new System.EventArgs());
    }

    internal static unsafe void OnSelectionAdded(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, int ssgetFlags, ZcEdSelectionSetService *service, kc *selectionSet, kc *subSelectionSet) {
        // Forwards the ssget flags, the service and both selection sets as the native side
        // supplied them.
        GetEditor((ebu*)((nint)reactor + 8)).FireSelectionAdded(new EvnoTec.ZaldeLix.EditorInput.SelectionAddedEventArgs(ssgetFlags, service, selectionSet, subSelectionSet));
    }

    internal static unsafe void OnSelectionRemoved(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, int ssgetFlags, ZcEdSelectionSetService *service, kc *selectionSet, kc *subSelectionSet, kg *removeIndexes, ud *removeSubentIndexes) {
        // Like OnSelectionAdded, and also passes the two index collections of what is being
        // removed.
        GetEditor((ebu*)((nint)reactor + 8)).FireSelectionRemoved(new EvnoTec.ZaldeLix.EditorInput.SelectionRemovedEventArgs(ssgetFlags, service, selectionSet, subSelectionSet, removeIndexes, removeSubentIndexes));
    }

    internal static unsafe void OnSelectionAdding(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, int ssgetFlags, int ssgetMode, ZcEdSelectionSetService *service, kc *selectionSet, resbuf *rbPoints) {
    }

    internal static unsafe void OnSelectionModified(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, int ssgetFlags, int ssgetMode, ZcEdSelectionSetService *service, kc *selectionSet, resbuf *rbPoints, kg *removeIndexes, ud *removeSubentIndexes) {
    }

    internal static unsafe void OnPromptForSelectionEnding(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, Zcad.PromptStatus returnStatus, int ssgetFlags, ZcEdSelectionSetService *service, kc *selectionSet) {
        // Passes the status, flags, service and selection set through to the ending event.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptForSelectionEnding(new EvnoTec.ZaldeLix.EditorInput.PromptForSelectionEndingEventArgs(returnStatus, ssgetFlags, service, selectionSet));
    }

    internal static unsafe void OnPromptForEntityEnding(EvnoTec.ZaldeLix.EditorInput.ZcMgInputContextReactor *reactor, Zcad.PromptStatus returnStatus, ZcDbObjectId *pickedEntity, ZcGePoint3d *pickedPoint, ZcEdSelectionSetService *service) {
        // Builds a PromptEntityResult with a null keyword, because this native callback delivers
        // none, and passes the service separately to the event args.
        GetEditor((ebu*)((nint)reactor + 8)).FirePromptForEntityEnding(new EvnoTec.ZaldeLix.EditorInput.PromptForEntityEndingEventArgs(new EvnoTec.ZaldeLix.EditorInput.PromptEntityResult(returnStatus, pickedEntity, pickedPoint, null), service));
    }

    [DebuggerStepThrough]
    [SecuritySafeCritical]
    internal static unsafe ebu* InitEditorHandle(ebu *editorHandle) {
        // Allocates a Normal GCHandle with no target, which keeps whatever Editor is assigned
        // later alive until the handle is freed. Its IntPtr is stored in the first pointer-sized
        // field of the struct, where GetEditor and SetEditorHandle read it.
        IntPtr handle = GCHandle.ToIntPtr(GCHandle.Alloc(null));
        *(void**)editorHandle = handle.ToPointer();
        return editorHandle;
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe void FreeEditorHandle(ebu *editorHandle) {
        // Rebuilds the GCHandle from the stored pointer and frees it, then nulls the field. After
        // this, GetEditor or a second FreeEditorHandle would call GCHandle.FromIntPtr on a zero
        // pointer, which throws.
        GCHandle handle = GCHandle.FromIntPtr(new IntPtr(*(void**)editorHandle));
        handle.Free();
        *(void**)editorHandle = null;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe ebu* SetEditorHandle(ebu *editorHandle, EvnoTec.ZaldeLix.EditorInput.Editor t) {
        // Retargets the existing handle instead of allocating a new one, so every reactor that
        // holds this struct sees the new Editor at once.
        GCHandle handle = GCHandle.FromIntPtr(new IntPtr(*(void**)editorHandle));
        handle.Target = t;
        return editorHandle;
    }

    [SecuritySafeCritical]
    internal static unsafe EvnoTec.ZaldeLix.EditorInput.Editor GetEditor(ebu *editorHandle) {
        // Returns the handle's current target. This is null if InitEditorHandle ran but
        // SetEditorHandle has not yet run.
        GCHandle handle = GCHandle.FromIntPtr(new IntPtr(*(void**)editorHandle));
        return (EvnoTec.ZaldeLix.EditorInput.Editor)handle.Target;
    }

    /// <summary>
    /// The header holds the data pointer at offset 0, the physical length at +4, the used count at
    /// +8 and the grow length at +12. The count always starts at 0, whatever capacity is asked for.
    /// </summary>
    internal static unsafe ebv* InitWindowArray(ebv *array, int initPhysicalLength, int initGrowLength) {
        *(int*)(array) = 0;
        *(int*)((nint)array + 4) = initPhysicalLength;
        *(int*)((nint)array + 8) = 0;
        *(int*)((nint)array + 12) = initGrowLength;
        if (initPhysicalLength > 0) {
            int size;
            // Guards the shift against overflow. Slot counts up to 1073741823 give four times that
            // many bytes, so 10 slots request 40 bytes. Anything larger becomes -1, which reaches
            // pmf as uint.MaxValue instead of a value that has wrapped around.
            if ((uint)initPhysicalLength <= 1073741823u) {
                size = initPhysicalLength << 2;
            } else {
                size = -1;
            }
            void* data = pmf((uint)size);
            *(void**)(array) = data;
            // If pmf returns null, the physical length is reset to 0, so the header never claims
            // capacity it lacks. A count of 0 or less skips allocation entirely and leaves the
            // data pointer null.
            if (data == null) {
                *(int*)((nint)array + 4) = 0;
            }
        }
        return array;
    }

    internal static unsafe void FreeWindowArray(ebv *array) {
        // Releases the buffer only when one exists and then nulls the pointer, so calling this
        // twice passes nothing to pme the second time. The count and lengths are left unchanged.
        void* data = *(void**)(array);
        if (data != null) {
            pme(data);
            *(void**)(array) = null;
        }
    }

    /// <summary>
    /// Returns the address of slot index, with no bounds check against the count or the capacity.
    /// </summary>
    internal static unsafe HWND__** GetWindowAt(ebv *array, int index) => *(HWND__***)array + index;

    internal static unsafe int AddWindow(ebv *array, HWND__** value) {
        // Passes the current count as the position to ocb. The count is read again afterwards, so
        // if that call appended one item, the value returned is the index of the new item. For
        // example, count 3 becomes 4, and 3 is returned.
        ocb(array, *(int*)((nint)array + 8), value);
        return *(int*)((nint)array + 8) - 1;
    }

    /// <summary>
    /// Reads the used count at offset 8, not the physical length at offset 4.
    /// </summary>
    internal static unsafe int GetWindowCount(ebv *array) => *(int*)((nint)array + 8);

    internal static unsafe void RegisterExitHandler2() {
        // Registers odl with _atexit_m in the same way that RegisterExitHandler registers nyo.
        _atexit_m((delegate*<void>)(&odl));
    }

    internal static unsafe void zcutDelString(char **pString) {
        // Reinterprets the string slot as a generic buffer slot and forwards it to zcutDelBuffer.
        zcutDelBuffer((void**)pString);
    }

    /// <summary>
    /// Copies each native string into a new managed StringCollection. The caller keeps ownership of
    /// the native array.
    /// </summary>
    internal static unsafe System.Collections.Specialized.StringCollection StringArrayToStringCollection(ke *input) {
        int index;
        System.Collections.Specialized.StringCollection strings = new System.Collections.Specialized.StringCollection();
        index = 0;
        // Uses the same header layout as the window array: data at offset 0, count at +8. A count
        // of 0 or less returns an empty collection. The count is re-read on every pass, and a null
        // entry is copied as an empty string by new string(char*).
        if (0 < *(int*)((nint)input + 8)) {
            do {
                char **item = *(char***)input + index;
                strings.Add(new string(*item));
                index++;
            } while (index < *(int*)((nint)input + 8));
        }
        return strings;
    }

    /// <summary>
    /// Same layout and allocation rules as InitWindowArray, with four bytes per slot and the same
    /// overflow guard and null handling.
    /// </summary>
    internal static unsafe ke* InitStringArray(ke *array, int initPhysicalLength, int initGrowLength) {
        *(int*)(array) = 0;
        *(int*)((nint)array + 4) = initPhysicalLength;
        *(int*)((nint)array + 8) = 0;
        *(int*)((nint)array + 12) = initGrowLength;
        if (initPhysicalLength > 0) {
            int size;
            if ((uint)initPhysicalLength <= 1073741823u) {
                size = initPhysicalLength << 2;
            } else {
                size = -1;
            }
            void* data = pmf((uint)size);
            *(void**)(array) = data;
            if (data == null) {
                *(int*)((nint)array + 4) = 0;
            }
        }
        return array;
    }

    /// <summary>
    /// Frees only the slot buffer. The strings the slots point to are left alone, so any strings
    /// that need freeing must be freed before this runs.
    /// </summary>
    internal static unsafe void FreeStringArray(ke *array) {
        void* data = *(void**)(array);
        if (data != null) {
            pme(data);
            *(void**)(array) = null;
        }
    }

    /// <summary>
    /// Returns the address of slot index, with no bounds check. GetStringAtConst computes the same
    /// address.
    /// </summary>
    internal static unsafe char** GetStringAt(ke *array, int index) => *(char***)array + index;

    internal static unsafe char** GetStringAtConst(ke *array, int index) => *(char***)array + index;

    /// <summary>
    /// Reads the count at offset 8, which is the same field StringArrayToStringCollection loops
    /// over.
    /// </summary>
    internal static unsafe int GetStringCount(ke *array) => *(int*)((nint)array + 8);
}
