/*
 * Declares the dual COM interface that exposes one Kalman routine from an external COM component.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MathLibX
{
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FHidden)]
	[Guid("613897D5-783B-11D5-889C-D0581BF6A371")]
	[ComImport]
	public interface _KalmanFtX
	{
		/// <summary>
		/// Every argument, including both counts, is passed by reference, so the callee gets
		/// addresses and can write into any of them.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809361)]
		int Kalman([In][Out] ref double Z, [In][Out] ref double r, [In][Out] ref double x, [In][Out] ref double P, [In][Out] ref double H, [In][Out] ref double Q, [In][Out] ref double Phi, [In][Out] ref int Num_states, [In][Out] ref int Num_measurements);
	}
}
