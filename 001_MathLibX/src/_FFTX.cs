/*
 * Declares the dual COM interface through which managed code calls four transform routines in an
 * external COM component: FFT and IFFT take one double buffer, while CFFT and ICFFT take separate
 * real and imaginary buffers, each with an element count.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MathLibX
{
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FHidden)]
	[Guid("613897D3-783B-11D5-889C-D0581BF6A371")]
	[ComImport]
	public interface _FFTX
	{
		/// <summary>
		/// Early-bound calls bind members to vtable slots in declaration order, so reordering or
		/// inserting members here breaks them.
		/// </summary>
		[DispId(1610809348)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int FFT([In][Out] ref double Data, [In] int number_of_data);

		[DispId(1610809349)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int IFFT([In][Out] ref double Data, [In] int number_of_data);

		[DispId(1610809354)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int CFFT([In][Out] ref double Datareal, [In][Out] ref double Dataimaginary, [In] int number_of_data);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809355)]
		int ICFFT([In][Out] ref double Datareal, [In][Out] ref double Dataimaginary, [In] int number_of_data);
	}
}
