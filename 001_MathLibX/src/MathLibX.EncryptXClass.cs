/*
 * Declares a managed proxy for a COM class, found by the CLSID in its Guid attribute. Its one
 * method passes a password and a string to native code.
 */
namespace MathLibX
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The ComSourceInterfaces string is null-separated and ends with a double null.
    /// </summary>
    [ComImport, TypeLibType((short) 0x20), ClassInterface(ClassInterfaceType.None), Guid("9431E298-3E2B-11D4-888F-804157C10000"), ComSourceInterfaces("MathLibX.__EncryptX\0\0")]
    public class EncryptXClass : _EncryptX, EncryptX, __EncryptX_Event
    {
        /// <summary>
        /// stringdata and forward are marshalled both ways, so native code can replace the caller's
        /// string and flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)]
        public virtual extern bool encrypt([In, MarshalAs(UnmanagedType.BStr)] string Password, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string stringdata, [In, Out] ref bool forward);
    }
}
