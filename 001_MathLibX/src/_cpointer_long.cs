/*
 * Declares the dual COM interface for the 32-bit int version of the accessor object: setpointer
 * and setpointer_2d pass the component a reference to an int with optional row and column counts,
 * and get_ptr2d and set_ptr2d access an element by row and column.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MathLibX
{
	[Guid("613897DF-783B-11D5-889C-D0581BF6A371")]
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FHidden)]
	[ComImport]
	public interface _cpointer_long
	{
		[DispId(1610809346)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void setpointer([In][Out] ref int x);

		[DispId(1610809347)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void setpointer_2d([In][Out] ref int x, [In][Out] ref int drows, [In][Out] ref int dcols);

		/// <summary>
		/// get_ptr2d and set_ptr2d share a DispId and are marked SpecialName, so COM treats them as
		/// the get and put accessors of one indexed property.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027072)]
		int get_ptr2d([In][Out] ref int irow, [In][Out] ref int icol);

		[DispId(1745027072)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		void set_ptr2d([In][Out] ref int irow, [In][Out] ref int icol, [In] int p2);
	}
}
