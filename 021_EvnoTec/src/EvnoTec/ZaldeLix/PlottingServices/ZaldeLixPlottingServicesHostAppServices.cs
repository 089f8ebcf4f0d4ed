/*
 * Declares a plot host-services holder that cannot be instantiated, and MediaBounds, a value type
 * that carries a page size and the lower-left and upper-right corners of the printable area.
 * MediaBounds compares by tolerance. The parameterless IsEqualTo and the == and != operators all
 * call IsEqualTo with the global tolerance, which needs all three points to match.
 */
using System;
using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.PlottingServices
{
	/// <summary>
	/// Provides services to use plot functionality in a 
	/// hosting application.
	/// </summary>
	[Wrapper("AcPlHostAppServices")]
	public sealed class HostAppServices
	{
		/// <summary>
		/// The only constructor is private, so no instances can be created from outside.
		/// </summary>
		private HostAppServices()
		{
			// static class only
		}
	}

	/// <summary>
	/// Defines media bounds (pageSize, lowerLeftPrintableArea, upperRightPrintableArea).
	/// </summary>
	public struct MediaBounds
	{
		public MediaBounds(Geometry.Point2d pageSize, Geometry.Point2d lowerLeftPrintableArea, Geometry.Point2d upperRightPrintableArea)
		{
			m_pageSize = pageSize;
			m_lowerLeftPrintableArea = lowerLeftPrintableArea;
			m_upperRightPrintableArea = upperRightPrintableArea;
		}

		public Geometry.Point2d PageSize
		{
			get { return m_pageSize; }
			set { m_pageSize = value; }
		}

		public Geometry.Point2d LowerLeftPrintableArea
		{
			get { return m_lowerLeftPrintableArea; }
			set { m_lowerLeftPrintableArea = value; }
		}

		public Geometry.Point2d UpperRightPrintableArea
		{
			get { return m_upperRightPrintableArea; }
			set { m_upperRightPrintableArea = value; }
		}

		/// <summary>
		/// Produces the three points in field order, comma separated, inside parentheses.
		/// </summary>
		public string ToString(IFormatProvider provider)
		{
			return String.Format(provider, "({0},{1},{2})", m_pageSize, m_lowerLeftPrintableArea, m_upperRightPrintableArea);
		}

		public override string ToString()
		{
			// A null provider makes String.Format use the current culture.
			return ToString(null);
		}

		/// <summary>
		/// Stops at the first point outside the tolerance, checking page size, then lower-left,
		/// then upper-right.
		/// </summary>
		public bool IsEqualTo(MediaBounds a, Geometry.Tolerance tolerance)
		{
			return (m_pageSize.IsEqualTo(a.m_pageSize, tolerance) &&
				m_lowerLeftPrintableArea.IsEqualTo(a.m_lowerLeftPrintableArea, tolerance) &&
				m_upperRightPrintableArea.IsEqualTo(a.m_upperRightPrintableArea, tolerance));

		}

		public bool IsEqualTo(MediaBounds a)
		{
			Geometry.Tolerance tolerance = Geometry.Tolerance.Global;
			return IsEqualTo(a, tolerance);
		}

		public static bool operator !=(MediaBounds a, MediaBounds b)
		{
			Geometry.Tolerance tolerance = Geometry.Tolerance.Global;
			return !a.IsEqualTo(b, tolerance);
		}

		public static bool operator ==(MediaBounds a, MediaBounds b)
		{
			Geometry.Tolerance tolerance = Geometry.Tolerance.Global;
			return a.IsEqualTo(b, tolerance);
		}

		/// <summary>
		/// The hash comes from the default struct hash of the exact field values, not from the
		/// tolerance comparison.
		/// </summary>
		public override int GetHashCode()
		{
			return base.GetHashCode();
		}

		private Geometry.Point2d m_pageSize;
		private Geometry.Point2d m_lowerLeftPrintableArea;
		private Geometry.Point2d m_upperRightPrintableArea;
	}
}
