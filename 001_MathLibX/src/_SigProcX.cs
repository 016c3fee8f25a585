/*
 * Declares the dual COM interface for a signal-processing component: band outputs, linear and
 * spline interpolation, an alpha-beta routine and IIR and FIR filters. Several members take an
 * init or initialize flag by reference next to their data, and the COM object may change it
 * through that reference.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace MathLibX
{
	[Guid("9C4AC85E-964A-11D6-889D-00062500CDD9")]
	[TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FHidden)]
	[ComImport]
	public interface _SigProcX
	{
		/// <summary>
		/// The three band arguments are references, so one call can fill all of them.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809351)]
		int Data([In][Out] ref double x, [In][Out] ref double lowpass, [In][Out] ref double midpass, [In][Out] ref double highpass);

		[DispId(1610809352)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		double interpolate([In] int numpoints, [In][Out] ref double x, [In][Out] ref double y, [In][Out] ref double xwant);

		[DispId(1610809358)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		int alpha_beta([In][Out] ref double x, [In][Out] ref double alpha, [In][Out] ref double beta);

		/// <summary>
		/// The initialize flag is passed by reference as a COM boolean, so the callee can read it
		/// and change the caller's variable.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809359)]
		double Spline_interpolate([In][Out] ref bool initialize, [In] int numpoints, [In][Out] ref double x, [In][Out] ref double y, [In][Out] ref double xwant);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1610809360)]
		int IIR_Filter([In][Out] ref bool init, [In][Out] ref double x, [In][Out] ref double frequency_cutoff, [In][Out] ref double frequency_sample, [In][Out] ref double lowpass, [In][Out] ref double highpass);

		/// <summary>
		/// MarshalAs Struct makes the COM return value a VARIANT, which the marshaler converts to a
		/// managed object whose type depends on what the component returns.
		/// </summary>
		[DispId(1610809361)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object FIR_Filter([In][Out] ref bool init, [In][Out] ref double x, [In][Out] ref int num_filter_weights, [In][Out] ref double filter_weights, [In][Out] ref double filter_data);
	}
}
