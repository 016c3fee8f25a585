/*
 * Declares the dual COM interface for the float version of the accessor object: setpointer and
 * setpointer_2d pass the component a reference to a float with optional row and column counts, and
 * get_ptr2d and set_ptr2d access an element by row and column.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MathLibX
{
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FHidden)]
	[Guid("613897E0-783B-11D5-889C-D0581BF6A371")]
	[ComImport]
	public interface _cpointer_single
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809346)]
		void setpointer([In][Out] ref float x);

		[DispId(1610809347)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void setpointer_2d([In][Out] ref float x, [In][Out] ref int drows, [In][Out] ref int dcols);

		/// <summary>
		/// get_ptr2d and set_ptr2d share a DispId and are marked SpecialName, so COM treats them as
		/// the get and put accessors of one indexed property.
		/// </summary>
		[DispId(1745027072)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		float get_ptr2d([In][Out] ref int irow, [In][Out] ref int icol);

		[SpecialName]
		[DispId(1745027072)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		void set_ptr2d([In][Out] ref int irow, [In][Out] ref int icol, [In] float p2);
	}
}
