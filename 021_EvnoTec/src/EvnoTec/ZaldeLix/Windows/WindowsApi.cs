/*
 * Declares UI types for status-bar panes and palette sets: enums for default panes, dock sides,
 * palette-set styles, title-bar sides, pane styles and state events, plus event-handler delegates.
 * Each delegate pairs a sender with an argument type carrying that event's data. DockSides,
 * PaletteSetStyles and PaneStyles give each member its own bit, so their members can be combined.
 */
namespace EvnoTec.ZaldeLix.Windows
{
    using System;
    using EvnoTec.ZaldeLix.Runtime;

    /// <summary>
    /// The members are plain values from 0 to 24. All is 0x18 = 24, the highest value, not a
    /// bitwise union of the other members.
    /// </summary>
    public enum DefaultPane
    {
        Model = 10,
        All = 0x18,
        Table = 13,
        LayoutMoreIcon = 0x17,
        Float = 12,
        LineWeight = 7,
        Grid = 3,
        LayoutIcon = 0x16,
        ModelIcon = 0x15,
        LayoutModelIcons = 20,
        DynamicUcs = 0x13,
        DynamicInput = 0x12,
        ViewportMaximizeNext = 0x11,
        ViewportMaximize = 0x10,
        ViewportMaximizePrevious = 15,
        Spacer = 14,
        ObjectSnap = 11,
        Paper = 9,
        PaperModel = 8,
        ObjectTrack = 6,
        Polar = 5,
        Ortho = 4,
        Snap = 2,
        CursorCoordinates = 1,
        ModeMacro = 0
    }

    /// <summary>
    /// Each side is a single bit from 0x1000 to 0x8000, so all four sides together are 0xF000. None
    /// (0) means no side.
    /// </summary>
    [Flags]
    public enum DockSides
    {
        None = 0,
        Top = 0x2000,
        Right = 0x4000,
        Left = 0x1000,
        Bottom = 0x8000
    }

    public delegate void PaletteActivatedEventHandler(object sender, PaletteActivatedEventArgs e);

    public delegate void PaletteAddContextMenuEventHandler(object sender, PaletteAddContextMenuEventArgs e);

    public delegate void PalettePersistEventHandler(object sender, PalettePersistEventArgs e);

    public delegate void PaletteSetDestroyEventHandler(object sender, EventArgs e);

    public delegate void PaletteSetHelpEventHandler(object sender, PaletteSetHelpEventArgs e);

    public delegate void PaletteSetMoveEventHandler(object sender, PaletteSetMoveEventArgs e);

    public delegate void PaletteSetShowDockBarEventHandler(object sender, PaletteShowDockBarEventArgs e);

    public delegate void PaletteSetSizeEventHandler(object sender, PaletteSetSizeEventArgs e);

    public delegate void PaletteSetStateEventHandler(object sender, PaletteSetStateEventArgs e);

    /// <summary>
    /// Each style is one bit from 2 to 0x80, and there is no zero member, so an empty style set has
    /// to be written as (PaletteSetStyles)0.
    /// </summary>
    [Flags]
    public enum PaletteSetStyles
    {
        UsePaletteNameAsTitleForSingle = 0x80,
        Snappable = 0x20,
        ShowTabForSingle = 0x40,
        ShowPropertiesMenu = 4,
        ShowAutoHideButton = 2,
        NameEditable = 0x10,
        ShowCloseButton = 8
    }

    public enum PaletteSetTitleBarLocation
    {
        Right = 1,
        Left = 0
    }

    public delegate void PaletteSetTitleBarLocationChangeEventHandler(object sender, EventArgs e);

    /// <summary>
    /// Each member is one bit from 1 to 0x20, so styles combine without overlap; for example,
    /// Normal | Stretch is 12.
    /// </summary>
    [Flags]
    public enum PaneStyles
    {
        Command = 0x10,
        Normal = 8,
        Stretch = 4,
        PopUp = 0x20,
        PopOut = 2,
        NoBorders = 1
    }

    [Flags]
    public enum StateEventIndex
    {
        ThemeChange = 4,
        Floating = 3,
        Docking = 2,
        Hide = 0,
        Show = 1
    }

    public delegate void StatusBarMouseDownEventHandler(object sender, StatusBarMouseDownEventArgs e);
}
