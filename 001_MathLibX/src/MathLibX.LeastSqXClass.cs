/*
 * Declares a managed proxy for a COM class that fits data and reads back coefficients.
 */
namespace MathLibX
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ComSourceInterfaces("MathLibX.__LeastSqX\0\0"), TypeLibType((short) 0x20), ClassInterface(ClassInterfaceType.None), Guid("C9A52EBF-FF62-11D3-888F-60B657C10000")]
    public class LeastSqXClass : _LeastSqX, LeastSqX, __LeastSqX_Event
    {
        /// <summary>
        /// The index goes in by reference, so native code can change the caller's variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030009)]
        public virtual extern double getcoefficients([In, Out] ref int i);
        /// <summary>
        /// numpoints, numco and userfunc are copied in. Every double is passed by reference both
        /// ways, so co, stddev and ChiSquare can come back updated.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030012)]
        public virtual extern int FitData([In] int numpoints, [In] int numco, [In, Out] ref double xd, [In, Out] ref double yd, [In, Out] ref double sigd, [In] int userfunc, [In, Out] ref double co, [In, Out] ref double stddev, [In, Out] ref double ChiSquare);
    }
}
