/*
 * Wraps the COM coclass for the short accessor object: new creates the COM object from the class
 * Guid, and each extern member is carried out by that object through the _cpointer_integer
 * interface.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MathLibX
{
	/// <summary>
	/// ClassInterfaceType.None means no class interface is generated; callers use the implemented
	/// interfaces.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[Guid("D09D754C-027B-11D4-888F-C06F57C10000")]
	[ComImport]
	public class cpointer_integerClass : _cpointer_integer, cpointer_integer
	{
		[DispId(1610809346)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void setpointer([In][Out] ref short x);

		[DispId(1610809347)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void setpointer_2d([In][Out] ref short x, [In][Out] ref int drows, [In][Out] ref int dcols);

		/// <summary>
		/// This getter shares its DispId with set_ptr2d, matching _cpointer_integer, so COM sees
		/// the two as one indexed property.
		/// </summary>
		[SpecialName]
		[DispId(1745027072)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern short get_ptr2d([In][Out] ref int irow, [In][Out] ref int icol);

		[DispId(1745027072)]
		[SpecialName]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void set_ptr2d([In][Out] ref int irow, [In][Out] ref int icol, [In] short p2);
	}
}
