/*
 * Wraps the COM coclass for the double accessor object, so that constructing it with new creates
 * the COM object from its class Guid; each extern member is carried out by that object through the
 * _cpointer_double interface.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MathLibX
{
	/// <summary>
	/// With ClassInterfaceType.None, no class interface is generated, so callers reach the object
	/// only through the interfaces it implements.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[Guid("D09D754A-027B-11D4-888F-C06F57C10000")]
	[ComImport]
	public class cpointer_doubleClass : _cpointer_double, cpointer_double
	{
		[DispId(1610809346)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void setpointer([In][Out] ref double x);

		[DispId(1610809347)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void setpointer_2d([In][Out] ref double x, [In][Out] ref int drows, [In][Out] ref int dcols);

		/// <summary>
		/// The get_ptr2d and set_ptr2d pair share one DispId, as they do on _cpointer_double, so
		/// they stay the accessors of one indexed property.
		/// </summary>
		[SpecialName]
		[DispId(1745027072)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern double get_ptr2d([In][Out] ref int irow, [In][Out] ref int icol);

		[SpecialName]
		[DispId(1745027072)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_ptr2d([In][Out] ref int irow, [In][Out] ref int icol, [In] double p2);
	}
}
