/*
 * Declares the dual COM interface for a sorting component that exposes column sorts of a
 * rows-by-columns table and sorts of single vectors, each in four element types. The element type
 * in the name sets the managed type the data is passed as.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MathLibX
{
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FHidden)]
	[Guid("613897DB-783B-11D5-889C-D0581BF6A371")]
	[ComImport]
	public interface _SortX
	{
		/// <summary>
		/// The four ColumnSort members differ only in element type: Double is double, Single is
		/// float, Long is a 32-bit int and Integer is a 16-bit short.
		/// </summary>
		[DispId(1610809348)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int ColumnSort_Double([In][Out] ref double Data, [In] int numrows, [In] int numcol, [In] int SortCol);

		[DispId(1610809350)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int ColumnSort_Single([In][Out] ref float Data, [In] int numrows, [In] int numcol, [In] int SortCol);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809352)]
		int ColumnSort_Long([In][Out] ref int Data, [In] int numrows, [In] int numcol, [In] int SortCol);

		[DispId(1610809353)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int ColumnSort_Integer([In][Out] ref short Data, [In] int numrows, [In] int numcol, [In] int SortCol);

		/// <summary>
		/// Each VectorSort member returns a VARIANT, marshaled as object, instead of the int status
		/// that the ColumnSort members return.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809356)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object VectorSort_Double([In][Out] ref double Data, [In] int num);

		[DispId(1610809358)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object VectorSort_Single([In][Out] ref float Datad, [In] int num);

		[DispId(1610809360)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object VectorSort_Long([In][Out] ref int Data, [In] int num);

		[DispId(1610809361)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object VectorSort_Integer([In][Out] ref short Data, [In] int num);
	}
}
