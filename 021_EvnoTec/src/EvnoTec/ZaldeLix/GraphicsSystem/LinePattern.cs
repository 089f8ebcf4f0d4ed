/*
 * Numbers line patterns and declares handler types for views being created or destroyed.
 */
namespace EvnoTec.ZaldeLix.GraphicsSystem
{
    using System.Security.Permissions;
	using System.Security;
	using System.Windows;

	public enum LinePattern
	{
		Solid = 0,
		/// <summary>
		/// Dashed is Dotted - 1 = 1, DashDot is Dotted + 1 = 3, and DefaultLinePattern is an alias
		/// for Dotted, which is 2.
		/// </summary>
		Dashed = Dotted - 1,
		Dotted = 2,
		DashDot = Dotted + 1,
		ShortDash = 4,
		MediumDash = 5,
		LongDash = 6,
		DoubleShortDash = 7,
		DoubleMediumDash = 8,
		DoubleLongDash = 9,
		MediumLongDash = 10,
		LongDashShortDash = 12,
		MediumDashShortDashShortDash = 11,
		LongDashDotDot = 13,
		LongDashDot = 14,
		MediumDashDotShortDashDot = 15,
		SparseDot = 16,

		DefaultLinePattern = Dotted
	};

	public delegate void ViewToBeDestroyedEventHandler(object sender, ViewEventArgs e);

	public delegate void ViewWasCreatedEventHandler(object sender, ViewEventArgs e);
}
