/*
 * Wraps the COM coclass for the int accessor object: new creates the COM object from the class
 * Guid, and each extern member is carried out by that object through the _cpointer_long interface.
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
	[Guid("D09D754E-027B-11D4-888F-C06F57C10000")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComImport]
	public class cpointer_longClass : _cpointer_long, cpointer_long
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809346)]
		public virtual extern void setpointer([In][Out] ref int x);

		[DispId(1610809347)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void setpointer_2d([In][Out] ref int x, [In][Out] ref int drows, [In][Out] ref int dcols);

		/// <summary>
		/// This getter shares its DispId with set_ptr2d, matching _cpointer_long, so COM sees the
		/// two as one indexed property.
		/// </summary>
		[DispId(1745027072)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern int get_ptr2d([In][Out] ref int irow, [In][Out] ref int icol);

		[DispId(1745027072)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_ptr2d([In][Out] ref int irow, [In][Out] ref int icol, [In] int p2);
	}
}
