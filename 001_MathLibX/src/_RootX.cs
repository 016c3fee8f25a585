/*
 * Declares the dual COM interface for two search routines in a COM component; both take the same
 * parameters and return an int.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MathLibX
{
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FHidden)]
	[Guid("613897E3-783B-11D5-889C-D0581BF6A371")]
	[ComImport]
	public interface _RootX
	{
		/// <summary>
		/// initX1, initX2 and xacc go in by value, while Xfinal and Yfinal are by reference, so the
		/// callee writes into the caller's variables.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809347)]
		int rootfind([In] double initX1, [In] double initX2, [In] double xacc, [In][Out] ref double Xfinal, [In][Out] ref double Yfinal, [In] int userfunc);

		[DispId(1610809348)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int minmaxfind([In] double initX1, [In] double initX2, [In] double xacc, [In][Out] ref double Xfinal, [In][Out] ref double Yfinal, [In] int userfunc);
	}
}
