/*
 * Declares a managed proxy for a COM class with four transform methods. Through InternalCall, each
 * one is sent to the COM object by its DispId, not run as managed code.
 */
namespace MathLibX
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType((short) 0x20), ClassInterface(ClassInterfaceType.None), Guid("C9A52EB9-FF62-11D3-888F-60B657C10000"), ComSourceInterfaces("MathLibX.__FFTX\0\0")]
    public class FFTXClass : _FFTX, FFTX, __FFTX_Event
    {
        /// <summary>
        /// ref double with In and Out passes the address of one double, which native code reads and
        /// may overwrite. number_of_data is passed by value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)]
        public virtual extern int FFT([In, Out] ref double Data, [In] int number_of_data);
        [DispId(0x60030005), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int IFFT([In, Out] ref double Data, [In] int number_of_data);
        /// <summary>
        /// The complex variants take the real and imaginary parts as two separate references, each
        /// updated in place.
        /// </summary>
        [DispId(0x6003000a), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int CFFT([In, Out] ref double Datareal, [In, Out] ref double Dataimaginary, [In] int number_of_data);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000b)]
        public virtual extern int ICFFT([In, Out] ref double Datareal, [In, Out] ref double Dataimaginary, [In] int number_of_data);
    }
}
