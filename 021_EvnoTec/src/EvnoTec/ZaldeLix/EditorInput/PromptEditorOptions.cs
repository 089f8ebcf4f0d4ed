/*
 * Defines the option classes for editor prompts that ask for angles, corners, distances, doubles
 * and drag input, all built on PromptOptions. PromptEditorOptions keeps the input switches as bits
 * of one integer, m_initGetFlags, behind private protected properties. Each subclass re-publishes
 * only the switches it supports, as public properties that forward to those. Every flag setter
 * calls throwIfReadOnly first, and so do the BasePoint setters and the PromptAngleOptions
 * switches, so options built from native pointers, which PromptOptions marks read-only, reject
 * changes with InvalidOperationException. ApplyDefaults lets a caller map a result code of 5000
 * onto the stored default value or the default keyword.
 */
using System;
using System.Runtime.InteropServices;
using EvnoTec.ZaldeLix.Colors;
using EvnoTec.ZaldeLix.Geometry;

namespace EvnoTec.ZaldeLix.EditorInput
{
#pragma warning disable CA1815

/// <summary>
/// Bit layout of m_initGetFlags as read by the properties below: bit 0 (1) clears AllowNone, bit 1
/// (2) clears AllowZero, bit 2 (4) clears AllowNegative, bit 3 (8) clears LimitsChecked, bit 5 (32)
/// sets UseDashedLine, bit 6 (64) sets Only2d and bit 7 (128) sets AllowArbitraryInput. The first
/// four are inverted, so a cleared bit means the property is true; bit 4 is not read in this class.
/// </summary>
public abstract class PromptEditorOptions : PromptOptions
    {
    // Members
    private int m_initGetFlags;

    // Methods

        internal unsafe PromptEditorOptions(char* promptString, int initGetFlags, char* pKeywords, object defVal) : base(promptString, pKeywords, defVal)
    {
        // Native-pointer constructors take the flag word exactly as passed; the base marks these
        // instances read-only, so the flag setters will throw on them.
        m_initGetFlags = initGetFlags;
    }

    internal unsafe PromptEditorOptions(char* promptString, int initGetFlags, char* pKeywords) : base(promptString, pKeywords)
    {
        m_initGetFlags = initGetFlags;
    }

    protected internal PromptEditorOptions(string messageAndKeywords, string globalKeywords) : base(messageAndKeywords, globalKeywords)
    {
        // String constructors start from flags 1: AllowNone is false, AllowZero, AllowNegative and
        // LimitsChecked are true, and the plain bits are false.
        m_initGetFlags = 1;
    }

    protected internal PromptEditorOptions(string message) : base(message)
    {
        m_initGetFlags = 1;
    }

    /// <summary>
    /// Rewrites a prompt outcome only when *retcode is 5000. With a stored default it sets the code
    /// to 5100 and returns the default in place of value. Otherwise, with a default keyword, it
    /// puts that keyword in stringResult and sets the code to -5005, still returning value. The
    /// default value takes priority when both exist; any other code leaves everything unchanged.
    /// </summary>
    private protected unsafe object ApplyDefaults(int* retcode, ref string stringResult, object value)
    {
        if(*retcode == 5000)
        {
            if (UseDefaultValue)
            {
                *retcode = 5100;
                // DefaultValueWorker cannot throw here because UseDefaultValue has just confirmed
                // the default is non-null.
                return DefaultValueWorker;
            }
            if (HasDefaultKeyword)
            {
                stringResult = Keywords.Default;
                *retcode = -5005;
            }
           
        }

        return value;
    }

    /// <summary>
    /// Overload for prompts with only a string result; it passes null as value and drops the
    /// returned object, so a stored default only changes the code.
    /// </summary>
    private protected unsafe void ApplyDefaults(int* retcode, ref string stringResult)
    {
        ApplyDefaults(retcode, ref stringResult, null);
    }

    private void CommonInit()
    {
        // Resets the flag word to the string-constructor default of 1, with no read-only check.
        m_initGetFlags = 1;
    }

    // Properties

    private protected bool AllowArbitraryInput
    {
        get
        {
            // Shifts bit 7 down and masks it: flags 129 give 1, so arbitrary input is on.
            bool retvalue = (((uint) (m_initGetFlags >> 7)) & 1) != 0;
            return retvalue;
        }
        set
        {
            if (value)
            {
                // The read-only check runs before the write, so a read-only instance keeps its
                // flags.
                throwIfReadOnly();
                // OR with 128 sets bit 7; the AND with -129 below, which is ~128 in two's
                // complement, clears only that bit.
                m_initGetFlags = m_initGetFlags | 128;
            }
            else
            {
                throwIfReadOnly();
                m_initGetFlags = m_initGetFlags & -129;
            }
            return;
        }
    }

    private protected bool AllowNegative
    {
        get
        {
            // Inverted bit: with the default flags 1, (1 >> 2) is 0, ~0 & 1 is 1, so negatives are
            // allowed until bit 2 is set.
            bool retValue = (((uint)~(m_initGetFlags >> 2)) & 1) != 0;
            return retValue;
        }
        set
        {
            if (value)
            {
                throwIfReadOnly();
                // Allowing negatives clears bit 2 by AND with -5 (~4); forbidding them sets it
                // with OR 4.
                m_initGetFlags = m_initGetFlags & -5;
            }
            else
            {
                throwIfReadOnly();
                m_initGetFlags = m_initGetFlags | 4;
            }
        }
    }

    private protected bool AllowNone
    {
        get
        {
            // Bit 0 read inverted, so the string-constructor default of 1 makes AllowNone false.
            bool retValue = (((uint)~m_initGetFlags) & 1) != 0;
            return retValue;
        }
        set
        {
            if (value)
            {
                throwIfReadOnly();
                m_initGetFlags = m_initGetFlags & -2;
            }
            else
            {
                throwIfReadOnly();
                m_initGetFlags = m_initGetFlags | 1;
            }
        }
    }

    private protected bool AllowZero
    {
        get
        {
            // Inverse of bit 1: flags 3 forbid zero, flags 1 allow it.
            bool retValue = (((uint)~(m_initGetFlags >> 1)) & 1) != 0;
            return retValue;
        }
        set
        {
            if (value)
            {
                throwIfReadOnly();
                m_initGetFlags = m_initGetFlags & -3;
            }
            else
            {
                throwIfReadOnly();
                m_initGetFlags = m_initGetFlags | 2;
            }
        }
    }

    private protected bool LimitsChecked
    {
        get
        {
            // Inverse of bit 3; setting true clears the bit with -9 (~8), setting false sets it
            // with 8.
            bool retValue =  (((uint)~(m_initGetFlags >> 3)) & 1) != 0;
            return retValue;
        }
        set
        {
            if (value)
            {
                throwIfReadOnly();
                m_initGetFlags = m_initGetFlags & -9;
            }
            else
            {
                throwIfReadOnly();
                m_initGetFlags = m_initGetFlags | 8;
            }

        }
    }

    private protected bool Only2d
    {
        get
        {
            // Only2d and UseDashedLine are plain bits 6 and 5, made true by OR with 64 or 32.
            bool retValue = ( ((uint)(m_initGetFlags >> 6)) & 1) != 0;
            return retValue;
        }
        set
        {
            if (value)
            {
                throwIfReadOnly();
                m_initGetFlags = m_initGetFlags | 64;
            }
            else
            {
                throwIfReadOnly();
                m_initGetFlags = m_initGetFlags & -65;
            }
        }
    }

    private protected bool UseDashedLine
    {
        get
        {
            bool retValue = (((uint)(m_initGetFlags >> 5)) & 1) != 0;
            return retValue;
        }
        set
        {
            if(value)
            {
                throwIfReadOnly();
                m_initGetFlags = m_initGetFlags | 32;
            }
            else
            {
                throwIfReadOnly();
                m_initGetFlags = m_initGetFlags & -33;
            }        
        }
    }

    /// <summary>
    /// Whole flag word; the setter replaces every bit at once after the read-only check.
    /// </summary>
    private int InitGetFlags
    {
        get
        {
            return m_initGetFlags;
        }
        set
        {
            throwIfReadOnly();
            m_initGetFlags = value;
            return;
        }
    }

    }

/// <summary>
/// Shared base for the distance and double prompts that makes the allow flags and UseDefaultValue
/// public; each property forwards to the private protected member of the same name that it hides.
/// </summary>
public class PromptNumericalOptions : PromptEditorOptions
    {
    private protected unsafe PromptNumericalOptions(char* promptString, int initGetFlags, char* pKeywords, object defVal) : base(promptString, initGetFlags, pKeywords, defVal)
    {
    }

    private protected unsafe PromptNumericalOptions(char* promptString, int initGetFlags, char* pKeywords) : base(promptString, initGetFlags, pKeywords)
    {
    }

    private protected PromptNumericalOptions(string messageAndKeywords, string globalKeywords) : base(messageAndKeywords, globalKeywords)
    {
    }

    private protected PromptNumericalOptions(string message) : base(message)
    {
    }

    // Properties

    public bool AllowArbitraryInput
    {
        get
        {
            return base.AllowArbitraryInput;
        }
        set
        {
            base.AllowArbitraryInput = value;
            return;
        }
    }

    public bool AllowNegative
    {
        get
        {
            return base.AllowNegative;
        }
        set
        {
            base.AllowNegative = value;
            return;
        }
    }

    public bool AllowNone
    {
            get
        {
            return base.AllowNone;
        }
        set
        {
            base.AllowNone = value;
            return;
        }
    }

    public bool AllowZero
    {
        get
        {
            return base.AllowZero;
        }
        set
        {
            base.AllowZero = value;
            return;
        }
    }

    /// <summary>
    /// Setting true changes nothing by itself, since the PromptOptions setter only clears the
    /// default on false; a default is turned on by assigning DefaultValue.
    /// </summary>
    public bool UseDefaultValue
    {
        get
        {
            return base.UseDefaultValue;
        }
        set
        {
            base.UseDefaultValue = value;
            return;
        }
    }

    }

/// <summary>
/// Angle prompt options with their own base point and two switches; both string constructors start
/// with UseAngleBase true and UseBasePoint false, and m_basePoint stays at the default Point3d
/// until assigned.
/// </summary>
public sealed class PromptAngleOptions : PromptEditorOptions
    {
    // Members
    private Point3d m_basePoint;
    private bool m_useAngleBase;
    private bool m_useBasePoint;

    // Methods

    public PromptAngleOptions(string messageAndKeywords, string globalKeywords) : base(messageAndKeywords, globalKeywords)
    {
        m_useBasePoint = false;
        m_useAngleBase = true;
    }

    public PromptAngleOptions(string message) : base(message)
    {
        m_useBasePoint = false;
        m_useAngleBase = true;
        return;
    }

    // Properties

    public bool AllowArbitraryInput
    {
        get
        {
            return base.AllowArbitraryInput;
        }
        set
        {
            base.AllowArbitraryInput = value;
            return;
        }
    }

    public bool AllowNone
    {
            get
        {
            return base.AllowNone;
        }
        set
        {
            base.AllowNone = value;
            return;
        }
    }

    public bool AllowZero
    {
        get
        {
            return base.AllowZero;
        }
        set
        {
            base.AllowZero = value;
            return;
        }
    }

    public Point3d BasePoint
    {
        get
        {
            return m_basePoint;
        }
        set
        {
            throwIfReadOnly();
            m_basePoint = value;
            return;
        }
    }

    /// <summary>
    /// Write-only: stores the boxed double through DefaultValueWorker, which throws on a read-only
    /// instance and makes UseDefaultValue true.
    /// </summary>
    public double DefaultValue
    {
        set
        {
            DefaultValueWorker = value;
            return;
        }
    }

    public bool UseAngleBase
    {
        get
        {
            return m_useAngleBase;
        }
        set
        {
            throwIfReadOnly();
            m_useAngleBase = value;
            return;
        }
    }

    public bool UseBasePoint
    {
        get
        {
            return m_useBasePoint;
        }
        set
        {
            throwIfReadOnly();
            m_useBasePoint = value;
            return;
        }
    }

    public bool UseDashedLine
    {
        get
        {
            return base.UseDashedLine;
        }
        set
        {
            base.UseDashedLine = value;
            return;
        }
    }

    public bool UseDefaultValue
    {
        get
        {
            return base.UseDefaultValue;
        }
        set
        {
            base.UseDefaultValue = value;
            return;
        }
    }

    }

/// <summary>
/// Corner prompt options; the base point is required by both constructors and is checked against
/// read-only only when changed later.
/// </summary>
public class PromptCornerOptions : PromptEditorOptions
    {
    // Members
    private Point3d m_basePoint;

    // Methods

    public PromptCornerOptions(string messageAndKeywords, string globalKeywords, Point3d basePoint) : base(messageAndKeywords, globalKeywords)
    {
        m_basePoint = basePoint;
    }

    public PromptCornerOptions(string message, Point3d basePoint) : base(message)
    {
        m_basePoint = basePoint;
    }

    // Properties

    public bool AllowArbitraryInput
    {
        get
        {
            return base.AllowArbitraryInput;
        }
        set
        {
            base.AllowArbitraryInput = value;
            return;
        }
    }

    public bool AllowNone
    {
            get
        {
            return base.AllowNone;
        }
        set
        {
            base.AllowNone = value;
            return;
        }
    }

    public bool LimitsChecked
    {
        get
        {
            return base.LimitsChecked;
        }
        set
        {
            base.LimitsChecked = value;
            return;
        }
    }

    public bool UseDashedLine
    {
        get
        {
            return base.UseDashedLine;
        }
        set
        {
            base.UseDashedLine = value;
            return;
        }
    }

    public Point3d BasePoint
    {
        get
        {
            return m_basePoint;
        }
        set
        {
            throwIfReadOnly();
            m_basePoint = value;
            return;
        }
    }

    }

/// <summary>
/// Distance prompt options; they inherit the numeric allow flags and add a base point, Only2d and
/// UseDashedLine.
/// </summary>
public sealed class PromptDistanceOptions : PromptNumericalOptions
    {
    // Members
    private Point3d m_basePoint;
    private bool m_useBasePoint;

    // Methods

    public PromptDistanceOptions(string messageAndKeywords, string globalKeywords) : base(messageAndKeywords, globalKeywords)
    {
    }

    public PromptDistanceOptions(string message) : base(message)
   {
    }

    // Properties

    public Point3d BasePoint
    {
        get
        {
            return m_basePoint;
        }
        set
        {
            throwIfReadOnly();
            m_basePoint = value;
            return;
        }
    }

    public double DefaultValue
    {
        set
        {
            DefaultValueWorker = value;
            return;
        }
    }

    public bool Only2d
    {
        get
        {
            return base.Only2d;
        }
        set
        {
            base.Only2d = value;
            return;
        }
    }

    public bool UseBasePoint
    {
        get
        {
            return m_useBasePoint;
        }
        set
        {
            m_useBasePoint = value;
            return;
        }
    }

    public bool UseDashedLine
    {
        get
        {
            return base.UseDashedLine;
        }
        set
        {
            base.UseDashedLine = value;
            return;
        }
    }

    }

public sealed class PromptDoubleOptions : PromptNumericalOptions
    {
    // Methods

    public PromptDoubleOptions(string messageAndKeywords, string globalKeywords) : base(messageAndKeywords, globalKeywords)
    {
    }

    public PromptDoubleOptions(string message) : base(message)
    {
    }

    /// <summary>
    /// Native entry: a null dfault pointer means no default, otherwise the double it points to is
    /// boxed and stored as the default; the base marks the instance read-only.
    /// </summary>
    internal unsafe PromptDoubleOptions(double* dfault, char* promptString, int initGetFlags, char* pKeywords) : base(promptString, initGetFlags, pKeywords, dfault != null ? (object)*dfault : null)
   {
    }

    // Properties

    public double DefaultValue
    {
        set
        {
            DefaultValueWorker = value;
            return;
        }
    } 

    }


/// <summary>
/// Drag prompt options holding a selection set, a callback and a cursor; the selection is fixed at
/// construction and can only be read afterwards.
/// </summary>
public sealed class PromptDragOptions : PromptEditorOptions
    {
    // Members
    private DragCallback m_callback;
    private DragCursor m_cursor;
    private SelectionSet m_selection;
    private unsafe delegate int DragSamplerType(Point3d* pt, [In] [Out] Matrix3d* mat);

    // Methods

    public PromptDragOptions(SelectionSet selection, string messageAndKeywords, string globalKeywords, DragCallback callback) : base(messageAndKeywords, globalKeywords)
    {
        CommonInit(selection, callback);
    }

    public PromptDragOptions(SelectionSet selection, string message, DragCallback callback) : base(message)
    {
        CommonInit(selection, callback);
    }

    /// <summary>
    /// Shared by both constructors: rejects a null selection or callback with ArgumentNullException
    /// before storing either, so a constructed instance starts with both set.
    /// </summary>
    private void CommonInit(SelectionSet selection, DragCallback callback)
    {
        if (selection == null)
        {
            throw new ArgumentNullException("selection");
        }
        if (callback == null)
        {
            throw new ArgumentNullException("callback");
        }
        m_selection = selection;
        m_callback = callback;
    }

   
    // Properties

    public bool AllowArbitraryInput
    {
        get
        {
            return base.AllowArbitraryInput;
        }
        set
        {
            base.AllowArbitraryInput = value;
            return;
        }
    }

    public bool AllowNone
    {
            get
        {
            return base.AllowNone;
        }
        set
        {
            base.AllowNone = value;
            return;
        }
    }

    public DragCallback Callback
    {
        get
        {
            return m_callback;
        }
        set
        {
            m_callback = value;
            return;
        }
    }

    public DragCursor Cursor
    {
        get
        {
            return m_cursor;
        }
        set
        {
            m_cursor = value;
            return;
        }
    }

    /// <summary>
    /// Get-only; a different selection needs a new instance.
    /// </summary>
    public SelectionSet Selection
    {
        get
        {
            return m_selection;
        }
    }

    }
}
