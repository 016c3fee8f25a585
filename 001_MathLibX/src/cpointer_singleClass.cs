/*
 * Wraps a COM class for .NET: every method is extern and carried out by the COM object itself, and
 * arguments pass by reference, so the callee can read and change them.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace MathLibX
{
	[ComImport]
	[Guid("D09D7550-027B-11D4-888F-C06F57C10000")]
	[ClassInterface(ClassInterfaceType.None)]
	public class cpointer_singleClass : _cpointer_single, cpointer_single
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809346)]
		public virtual extern void setpointer([In, Out] ref float x);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809347)]
		public virtual extern void setpointer_2d([In, Out] ref float x, [In, Out] ref int drows, [In, Out] ref int dcols);

		/// <summary>
		/// Shares its DispId with set_ptr2d, so the pair forms the get and set halves of one
		/// property indexed by row and column.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027072)]
		public virtual extern float get_ptr2d([In, Out] ref int irow, [In, Out] ref int icol);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[DispId(1745027072)]
		public virtual extern void set_ptr2d([In, Out] ref int irow, [In, Out] ref int icol, [In] float p2);
	}
}
