/*
 * Declares a managed proxy for a COM class with two search methods that share one signature.
 */
namespace MathLibX
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.None), TypeLibType((short) 0x20), Guid("11FA2163-9642-11D4-888F-95EF7EC6A071"), ComSourceInterfaces("MathLibX.__RootX\0\0"), ComImport]
    public class RootXClass : _RootX, RootX, __RootX_Event
    {
        /// <summary>
        /// Two start values, an accuracy and userfunc go in by value; Xfinal and Yfinal come back
        /// by reference.
        /// </summary>
        [DispId(0x60030003), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int rootfind([In] double initX1, [In] double initX2, [In] double xacc, [In, Out] ref double Xfinal, [In, Out] ref double Yfinal, [In] int userfunc);
        /// <summary>
        /// The signature is identical to rootfind, so only the DispId decides which native member
        /// is called.
        /// </summary>
        [DispId(0x60030004), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int minmaxfind([In] double initX1, [In] double initX2, [In] double xacc, [In, Out] ref double Xfinal, [In, Out] ref double Yfinal, [In] int userfunc);
    }
}
