/*
 * Declares the dual COM interface for a least-squares fitting component, with a fitting call and
 * an indexed coefficient getter.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MathLibX
{
	[Guid("613897D7-783B-11D5-889C-D0581BF6A371")]
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FHidden)]
	[ComImport]
	public interface _LeastSqX
	{
		/// <summary>
		/// The index is passed by reference, so the callee receives the variable's address rather
		/// than a copy.
		/// </summary>
		[DispId(1610809353)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		double getcoefficients([In][Out] ref int i);

		/// <summary>
		/// numpoints, numco and userfunc go in by value, while the data arrays, co, stddev and
		/// ChiSquare are references the callee can write into.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809362)]
		int FitData([In] int numpoints, [In] int numco, [In][Out] ref double xd, [In][Out] ref double yd, [In][Out] ref double sigd, [In] int userfunc, [In][Out] ref double co, [In][Out] ref double stddev, [In][Out] ref double ChiSquare);
	}
}
