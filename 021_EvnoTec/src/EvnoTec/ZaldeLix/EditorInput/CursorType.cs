/*
 * Defines the enums, flag sets and delegate signatures that describe interactive input: cursor
 * shapes, drag callbacks and their outcomes, object-snap and point-history bits, prompt result
 * codes, and selection and input-control options. Enums marked [Flags] are combined with bitwise
 * OR and tested with AND, while the plain enums hold one value at a time. Every event handler here
 * shares the (sender, event-args) shape, and the args type carries each event's data.
 */
namespace EvnoTec.ZaldeLix.EditorInput
{
	using System;
	using System.Runtime.InteropServices;
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;
	using EvnoTec.ZaldeLix.DatabaseServices;
	using EvnoTec.ZaldeLix.Geometry;

	public enum CursorType
	{
		Crosshair = 0,
		RectangularCursor = 1,
		RubberBand = 2,
		NotRotated = 3,
		TargetBox = 4,
		RotatedCrosshair = 5,
		CrosshairNoRotate = 6,
		Invisible = 7,

		EntitySelect = 8,
		Parallelogram = 9,
		EntitySelectNoPerspective = 10,
		PickfirstOrGrips = 11,
		/// <summary>
		/// NoSpecialCursor is -1, outside the 0 to 11 range of the other members, so it can be told
		/// apart from every cursor shape.
		/// </summary>
		NoSpecialCursor = -1
	}

	/// <summary>
	/// Receives the current point and may rewrite xform in place through the ref parameter; the
	/// returned SamplerStatus reports whether the drag changed, stayed the same or was cancelled.
	/// </summary>
	public delegate SamplerStatus DragCallback(Point3d current, [In, Out] ref Matrix3d xform);

	public enum DragCursor
	{
		Normal = 0x00000000,
		None = 0x00000001,
		Selection = 0x00000002
	}

	public delegate void DraggingEndedEventHandler(object sender, DraggingEndedEventArgs e);

	public delegate void DraggingEventHandler(object sender, DraggingEventArgs e);

	/// <summary>
	/// Each snap kind is one bit, so several combine: End | Middle | Center = 0x7. The kinds sit in
	/// 0x1 to 0x800, while the remaining members use the separate high range 0x10000 to 0x200000.
	/// </summary>
	[Flags]
	public enum ObjectSnapMasks
	{
		End = 0x00000001,
		Middle = 0x00000002,
		Center = 0x00000004,
		Node = 0x00000008,
		Quadrant = 0x00000010,
		Intersection = 0x00000020,
		Insertion = 0x00000040,
		Perpendicular = 0x00000080,
		Tangent = 0x00000100,
		Near = 0x00000200,
		Quick = 0x00000400,
		ApparentIntersection = 0x00000800,
		RelativePolar = 0x00100000,
		RelativeCartesian = 0x00080000,
		NoneOverride = 0x00200000,
		DisablePerpendicular = 0x00040000,
		AllowTangent = 0x00020000,
		Immediate = 0x00010000
	}

	public enum PickPointKind
	{
		InfiniteLine = 0,
		Ray = 1,
		LineSegment = 2
	}

	public delegate void PointFilterEventHandler(object sender, PointFilterEventArgs e);

	/// <summary>
	/// Records how a point was obtained, and several bits may be set at once. DidNotPick is zero,
	/// so test it by comparing the whole value with zero; HasFlag(DidNotPick) is true for every
	/// value.
	/// </summary>
	[Flags]
	public enum PointHistoryBits
    {
		Tablet = 0x00000001,
		NotDigitizer = 0x00000002,
		LastPoint = 0x00000004,
		Gripped = 0x00000008,
        CartSnapped = 0x00000010,
        Ortho = 0x00000020,
		CyclingPoint = 0x00000040,
		ObjectSnapped = 0x00000080,
		PolarAngle = 0x00000100,
		Aligned = 0x00000400,
		AppFiltered = 0x00000800,
		ForcedPick = 0x00001000,
		UsedPickBox = 0x00002000,
		UsedObjectSnapBox = 0x00004000,
		PickAborted = 0x00008000,

		/// <summary>
		/// PickMask is UsedPickBox | UsedObjectSnapBox | PickAborted, that is 0x2000 + 0x4000 +
		/// 0x8000 = 0xE000; AND a value with it to isolate those three bits.
		/// </summary>
		PickMask = 0x0000E000,

		XPending = 0x00010000,
		YPending = 0x00020000,
		ZPending = 0x00040000,
		/// <summary>
		/// CoordinatePending is XPending | YPending | ZPending (0x10000 + 0x20000 + 0x40000 =
		/// 0x70000), so a nonzero AND means at least one coordinate is still pending.
		/// </summary>
		CoordinatePending = 0x00070000,
		FromKeyboard = 0x00080000,
		NotInteractive = 0x00100000,


		DidNotPick = 0x00000000
	}

	public delegate void PointMonitorEventHandler(object sender, PointMonitorEventArgs e);

	public delegate void PromptAngleOptionsEventHandler(object sender, PromptAngleOptionsEventArgs e);

	public delegate void PromptDistanceOptionsEventHandler(object sender, PromptDistanceOptionsEventArgs e);

	public delegate void PromptDoubleOptionsEventHandler(object sender, PromptDoubleOptionsEventArgs e);

	public delegate void PromptDoubleResultEventHandler(object sender, PromptDoubleResultEventArgs e);

	public delegate void PromptEntityOptionsEventHandler(object sender, PromptEntityOptionsEventArgs e);

	public delegate void PromptEntityResultEventHandler(object sender, PromptEntityResultEventArgs e);

	public delegate void PromptForEntityEndingEventHandler(object sender, PromptForEntityEndingEventArgs e);

	public delegate void PromptForSelectionEndingEventHandler(object sender, PromptForSelectionEndingEventArgs e);

	public delegate void PromptIntegerOptionsEventHandler(object sender, PromptIntegerOptionsEventArgs e);

	public delegate void PromptIntegerResultEventHandler(object sender, PromptIntegerResultEventArgs e);

	public delegate void PromptKeywordOptionsEventHandler(object sender, PromptKeywordOptionsEventArgs e);

	public delegate void PromptNestedEntityOptionsEventHandler(object sender, PromptNestedEntityOptionsEventArgs e);

	public delegate void PromptNestedEntityResultEventHandler(object sender, PromptNestedEntityResultEventArgs e);

	public delegate void PromptPointOptionsEventHandler(object sender, PromptPointOptionsEventArgs e);

	public delegate void PromptPointResultEventHandler(object sender, PromptPointResultEventArgs e);

	public delegate void PromptSelectionOptionsEventHandler(object sender, PromptSelectionOptionsEventArgs e);

	public delegate void PromptSelectionResultEventHandler(object sender, PromptSelectionResultEventArgs e);

	/// <summary>
	/// The codes are neither consecutive nor of one sign: OK is 5100, while Error, Cancel and
	/// Keyword are negative. Compare against the named members rather than testing a range.
	/// </summary>
	public enum PromptStatus
	{
		None = 5000,
		OK = 5100,
		Error = -5001,
		Cancel = -5002,
		Other = 5028,
		Keyword = -5005,
		Modeless = 5027
	}

	public delegate void PromptStringOptionsEventHandler(object sender, PromptStringOptionsEventArgs e);

	public delegate void PromptStringResultEventHandler(object sender, PromptStringResultEventArgs e);

	public delegate void RolloverEventHandler(object sender, RolloverEventArgs e);

	/// <summary>
	/// OK is zero, so a default-initialized SamplerStatus reads as OK.
	/// </summary>
	public enum SamplerStatus
	{
		OK = 0,
		NoChange = 1,
		Cancel = 2
	}

	public delegate void SelectionAddedEventHandler(object sender, SelectionAddedEventArgs e);

	/// <summary>
	/// Normal is zero and sets no option; the others are single bits to OR together, for example
	/// PickPoints | Duplicates = 0x3.
	/// </summary>
	[Flags]
	public enum SelectionFlags
    {
		Normal = 0x00000000,
		PickPoints = 0x00000001,
		Duplicates = 0x00000002,
		NestedEntities = 0x00000004,
		SubEntities = 0x00000008,
		SinglePick = 0x00000010,
		PickfirstSet = 0x00000020,
		PreviousSet = 0x00000040,
		SubSelection = 0x00000080,
		Undo = 0x00000100,
		FailedPickAuto = 0x00000200
	}

	public enum SelectionMethod
	{
		Unavailable = -1,
		NonGraphical = 0,
		PickPoint = 1,
		Window = 2,
		Crossing = 3,
		Fence = 4,
		SubEntity = 5
	}

	public enum SelectionMode
	{
		Entity = 5,
		Last = 4,
		Window = 1,
		Crossing = 2,
		Box = 3,
		All = 6,
		FencePolyline = 7,
		CrossingPolygon = 8,
		WindowPolygon = 9,
		Pick = 10,
		Every = 11,
		Extents = 12,
		Group = 13,
		Previous = 14,
		Multiple = 15
	}

	public delegate void SelectionRemovedEventHandler(object sender, SelectionRemovedEventArgs e);

	public delegate void SelectionTextInputEventHandler(object sender, SelectionTextInputEventArgs e);

	/// <summary>
	/// Each member is a single bit from 0x1 to 0x800, so any mix can be ORed, for example
	/// NullResponseAccepted | NoZeroResponseAccepted = 0x22; no member is zero.
	/// </summary>
	[Flags]
	public enum UserInputControls
	{
		NullResponseAccepted = 0x00000002,
		NoNegativeResponseAccepted = 0x00000040,
		NoZeroResponseAccepted = 0x00000020,
		NoDwgLimitsChecking = 0x00000010,
		GovernedByOrthoMode = 0x00000001,
		AcceptOtherInputString = 0x00000800,
		Accept3dCoordinates = 0x00000080,
		InitialBlankTerminatesInput = 0x00000400,
		AnyBlankTerminatesInput = 0x00000200,
		AcceptMouseUpAsPoint = 0x00000100,
		DoNotUpdateLastPoint = 0x00000008,
		DoNotEchoCancelForCtrlC = 0x00000004
	}
}
