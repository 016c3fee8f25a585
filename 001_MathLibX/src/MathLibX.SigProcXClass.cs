/*
 * Declares a managed proxy for a COM class with six signal-processing methods. All run in native
 * code, reached through their DispIds, and most take their doubles by reference so results can be
 * written back into the caller's variables.
 */
namespace MathLibX
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType((short) 0x20), ClassInterface(ClassInterfaceType.None), Guid("C9A52EC2-FF62-11D3-888F-60B657C10000"), ComSourceInterfaces("MathLibX.__SigProcX\0\0")]
    public class SigProcXClass : _SigProcX, SigProcX, __SigProcX_Event
    {
        /// <summary>
        /// Passes x in and gives lowpass, midpass and highpass to native code by reference, so all
        /// four can change.
        /// </summary>
        [DispId(0x60030007), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int Data([In, Out] ref double x, [In, Out] ref double lowpass, [In, Out] ref double midpass, [In, Out] ref double highpass);
        /// <summary>
        /// Returns its result as a double. numpoints is copied in, while x, y and xwant are passed
        /// by reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030008)]
        public virtual extern double interpolate([In] int numpoints, [In, Out] ref double x, [In, Out] ref double y, [In, Out] ref double xwant);
        [DispId(0x6003000e), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int alpha_beta([In, Out] ref double x, [In, Out] ref double alpha, [In, Out] ref double beta);
        /// <summary>
        /// initialize is a by-reference flag, so native code can change the caller's value between
        /// calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000f)]
        public virtual extern double Spline_interpolate([In, Out] ref bool initialize, [In] int numpoints, [In, Out] ref double x, [In, Out] ref double y, [In, Out] ref double xwant);
        /// <summary>
        /// init and both frequency values are by reference, so the caller's variables may be
        /// changed along with the two outputs.
        /// </summary>
        [DispId(0x60030010), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int IIR_Filter([In, Out] ref bool init, [In, Out] ref double x, [In, Out] ref double frequency_cutoff, [In, Out] ref double frequency_sample, [In, Out] ref double lowpass, [In, Out] ref double highpass);
        /// <summary>
        /// The return value is marshalled from a VARIANT into a managed object, so its runtime type
        /// depends on what the native code returns. Callers must check it before casting.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030011)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object FIR_Filter([In, Out] ref bool init, [In, Out] ref double x, [In, Out] ref int num_filter_weights, [In, Out] ref double filter_weights, [In, Out] ref double filter_data);
    }
}
