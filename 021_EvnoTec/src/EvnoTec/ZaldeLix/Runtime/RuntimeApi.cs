/*
 * Declares shared runtime types: unit-format enums, each with a Current member of -1; a bit-flag
 * enum of command options; an interface exposing a command-line command's names, group, help,
 * flags and context-menu type; numeric codes for Lisp data types; and cdecl delegates for command
 * and Lisp handlers.
 */
namespace EvnoTec.ZaldeLix.Runtime
{
    using System;
    using System.Runtime.InteropServices;

    public enum AngularUnitFormat
    {
        Current = -1,
        Surveyor = 4,
        Radians = 3,
        Grads = 2,
        DegreesMinutesSeconds = 1,
        Degrees = 0
    }

    /// <summary>
    /// Members combine with bitwise OR, for example Transparent | UsePickSet = 3. Modal is 0, the
    /// value when no other bit is set, so HasFlag(Modal) is true for every value.
    /// </summary>
    [Flags]
    public enum CommandFlags
    {
        NoHistory = 0x800000,
        Interruptible = 0x400000,
        Session = 0x200000,
        DocExclusiveLock = 0x100000,
        DocReadLock = 0x80000,
        NoInternalLock = 0x20000,
        NoNewStack = 0x10000,
        Defun = 0x800,
        InProgress = 0x400,
        Undefined = 0x200,
        NoOem = 0x100,
        PlotOnly = 0x80,
        NoPaperSpace = 0x40,
        NoTileMode = 0x20,
        NoMultiple = 0x10,
        NoPerspective = 8,
        Redraw = 4,
        Transparent = 1,
        UsePickSet = 2,
        Modal = 0
    }

    /// <summary>
    /// When one of these delegates is marshaled to a native function pointer, the pointer uses the
    /// cdecl convention. The delegate must stay referenced while native code holds the pointer, or
    /// the garbage collector can reclaim it.
    /// </summary>
    [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
    public delegate void CommandInvokeHandler();

    public enum DistanceUnitFormat
    {
        Current = -1,
        Decimal = 2,
        Scientific = 1,
        Fractional = 5,
        Engineering = 3,
        Architectural = 4
    }

    public interface ICommandLineCallable
    {
        Type ContextMenuExtensionType { get; }

        CommandFlags Flags { get; }

        string GlobalName { get; }

        string GroupName { get; }

        string HelpFileName { get; }

        string HelpTopic { get; }

        string LocalizedNameId { get; }
    }

    /// <summary>
    /// The codes are distinct values from 0x1388 (None) to 0x139d (T_atom), with gaps, so they
    /// cannot serve as zero-based indexes.
    /// </summary>
    public enum LispDataType
    {
        Void = 0x1396,
        Int32 = 0x1392,
        Orientation = 0x1390,
        SelectionSet = 0x138f,
        Int16 = 0x138b,
        Double = 0x1389,
        Text = 0x138d,
        T_atom = 0x139d,
        Nil = 0x139b,
        DottedPair = 0x139a,
        ListEnd = 0x1399,
        ListBegin = 0x1398,
        Point3d = 0x1391,
        ObjectId = 0x138e,
        Angle = 0x138c,
        Point2d = 0x138a,
        None = 0x1388
    }

    [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
    public delegate int LispInvokeHandler();
}
