/*
 * Declares a managed proxy for a COM class with one Kalman method whose body is native.
 */
namespace MathLibX
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [TypeLibType((short) 0x20), ComImport, Guid("C9A52EBC-FF62-11D3-888F-60B657C10000"), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("MathLibX.__KalmanFtX\0\0")]
    public class KalmanFtXClass : _KalmanFtX, KalmanFtX, __KalmanFtX_Event
    {
        /// <summary>
        /// Every argument, including both counts, is passed by reference in both directions, so
        /// native code may write back to any of the caller's variables.
        /// </summary>
        [DispId(0x60030011), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int Kalman([In, Out] ref double Z, [In, Out] ref double r, [In, Out] ref double x, [In, Out] ref double P, [In, Out] ref double H, [In, Out] ref double Q, [In, Out] ref double Phi, [In, Out] ref int Num_states, [In, Out] ref int Num_measurements);
    }
}
