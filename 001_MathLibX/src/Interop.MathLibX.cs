/*
 * Declares a managed view of a COM signal-processing object, so .NET code can call its filtering,
 * interpolation and alpha-beta members through the object's vtable. The runtime marshals the ref
 * doubles, bools and strings in each call.
 */
namespace MathLibX
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Members must stay in this order, because a ComImport interface maps each declaration to the
    /// next vtable slot; reordering or inserting members would call the wrong native function.
    /// </summary>
    [Guid("613897D9-783B-11D5-889C-D0581BF6A371"), ComImport, TypeLibType((short) 0x10)]
    public interface SigProcX___v0
    {
        /// <summary>
        /// Reserves the leading vtable slots so the members below land at their native positions;
        /// it is not meant to be called.
        /// </summary>
        [System.Runtime.CompilerServices.SpecialName]
        void _VtblGap7_482();
        [DispId(0x68030006)]
        bool is_c_code { [param: In] set; }
        [DispId(0x68030005)]
        int Low_pass_kernal { get; [param: In] set; }
        [DispId(0x68030004)]
        int High_pass_kernal { get; [param: In] set; }
        [DispId(0x60030007)]
        int Data([In, Out] ref double x, [In, Out] ref double lowpass, [In, Out] ref double midpass, [In, Out] ref double highpass);
        [DispId(0x60030008)]
        double interpolate([In] int numpoints, [In, Out] ref double x, [In, Out] ref double y, [In, Out] ref double xwant);
        [DispId(0x68030003)]
        bool Init_Filter { get; [param: In] set; }
        [DispId(0x6003000e)]
        int alpha_beta([In, Out] ref double x, [In, Out] ref double alpha, [In, Out] ref double beta);
        [DispId(0x68030002)]
        double Alpha_Gain { get; [param: In] set; }
        [DispId(0x68030001)]
        double Beta_Gain { get; [param: In] set; }
        [DispId(0x68030000)]
        string Password { [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x6003000f)]
        double Spline_interpolate([In, Out] ref bool initialize, [In] int numpoints, [In, Out] ref double x, [In, Out] ref double y, [In, Out] ref double xwant);
        [DispId(0x60030010)]
        int IIR_Filter([In, Out] ref bool init, [In, Out] ref double x, [In, Out] ref double frequency_cutoff, [In, Out] ref double frequency_sample, [In, Out] ref double lowpass, [In, Out] ref double highpass);
        /// <summary>
        /// The result comes back as a VARIANT unpacked into object, so callers must cast it.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x60030011)]
        object FIR_Filter([In, Out] ref bool init, [In, Out] ref double x, [In, Out] ref int num_filter_weights, [In, Out] ref double filter_weights, [In, Out] ref double filter_data);
    }
}
