/*
 * Declares the dual COM interface for a double-valued accessor object: setpointer and
 * setpointer_2d hand the component a reference to a double, the second with row and column counts,
 * and get_ptr2d and set_ptr2d read and write an element by row and column.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MathLibX
{
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FHidden)]
	[Guid("613897DD-783B-11D5-889C-D0581BF6A371")]
	[ComImport]
	public interface _cpointer_double
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809346)]
		void setpointer([In][Out] ref double x);

		[DispId(1610809347)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void setpointer_2d([In][Out] ref double x, [In][Out] ref int drows, [In][Out] ref int dcols);

		/// <summary>
		/// SpecialName and the DispId shared with set_ptr2d make the pair the getter and setter of
		/// one indexed COM property.
		/// </summary>
		[SpecialName]
		[DispId(1745027072)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		double get_ptr2d([In][Out] ref int irow, [In][Out] ref int icol);

		[DispId(1745027072)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_ptr2d([In][Out] ref int irow, [In][Out] ref int icol, [In] double p2);
	}
}
