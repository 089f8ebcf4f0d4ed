/*
 * Single-argument conversions fill in the current angular or distance unit format and, for
 * formatting, -1 as the last argument, then call the fuller overloads. StringToRawAngle returns 0
 * for any input through either overload.
 */
using System;
using EvnoTec.ZaldeLix.Geometry;

namespace EvnoTec.ZaldeLix.Runtime
{
	public sealed partial class Converter
	{
		/// <summary>
		/// A private constructor leaves only the static members usable.
		/// </summary>
		private Converter()
		{
		}

		public static string AngleToString(double value)
		{
			return Converter.AngleToString(value, AngularUnitFormat.Current, -1);
		}

		public static string DistanceToString(double value)
		{
			return Converter.DistanceToString(value, DistanceUnitFormat.Current, -1);
		}

		public static string RawAngleToString(double value)
		{
			return Converter.RawAngleToString(value, AngularUnitFormat.Current, -1);
		}

		public static double StringToAngle(string value)
		{
			return Converter.StringToAngle(value, AngularUnitFormat.Current);
		}

		public static double StringToDistance(string value)
		{
			return Converter.StringToDistance(value, DistanceUnitFormat.Current);
		}

		public static double StringToRawAngle(string value, AngularUnitFormat units)
		{
			// Ignores both arguments.
			return 0;
		}

		public static double StringToRawAngle(string value)
		{
			return Converter.StringToRawAngle(value, AngularUnitFormat.Current);
		}
	}
}
