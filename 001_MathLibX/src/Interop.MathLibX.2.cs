/*
 * Declares managed views of a COM library's objects so .NET code can call them with no managed
 * implementation: every member has no body and is marked MethodImpl InternalCall/Runtime, so the
 * runtime builds each stub and forwards the call to the native object. SigProcX___v2 and
 * SigProcX___v1 carry the same members and DispIds under different GUIDs, so a caller picks one by
 * casting the runtime callable wrapper to it, which asks the object for that GUID and throws
 * InvalidCastException if it is missing. SortXClass is an imported coclass: constructing it asks
 * COM to create the object whose class ID is its Guid, and its sort methods take a ref to one
 * element plus counts, so the native side gets only that element's address and the counts must
 * match the memory behind it. _EncryptX exposes one encrypt call whose string and direction flag
 * are both passed in and out. The using directive supplies MethodImplOptions and MethodCodeType
 * for every attribute here.
 */
using System.Runtime.CompilerServices;

namespace MathLibX
{
    /// <summary>
    /// Interface SigProcX
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("9C4AC4CD-964A-11D6-889D-00062500CDD9")]
    [System.Runtime.InteropServices.TypeLibType(((System.Int16)(16)))]
    public interface SigProcX___v2
    {
        /// <summary>
        /// Get/Put method is_c_code
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027078)]
        bool is_c_code
        {
            // Only a setter exists, so .NET code can assign is_c_code, but any attempt to read it
            // fails to compile. Calls bind to vtable slots in declaration order after the IUnknown
            // and IDispatch slots, so this lone accessor takes exactly one slot; adding a getter
            // here would shift every later slot and send calls to the wrong native methods.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027078)]
            set;
        }
        
        /// <summary>
        /// Get/Put method Low_pass_kernal
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027077)]
        int Low_pass_kernal
        {
            // Low_pass_kernal's getter comes before its setter, matching the slot order; swapping
            // the two accessors would make a read call the native put. The int is a 32-bit COM
            // long, and a failing HRESULT from the object surfaces as an exception instead of a
            // value.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027077)]
            get;
            // The new value is passed by value to the native setter; nothing in this declaration
            // checks its range, so zero, negative or oversized numbers reach the COM object
            // unchanged, and any rejection comes back as an exception raised from the failed
            // HRESULT.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027077)]
            set;
        }
        
        /// <summary>
        /// Get/Put method High_pass_kernal
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027076)]
        int High_pass_kernal
        {
            // The getter shares DispId 1745027076 with its setter; late-bound callers reach either
            // one through IDispatch::Invoke, which tells them apart by the property-get or
            // property-put flag rather than by the number.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027076)]
            get;
            // Declared after Low_pass_kernal, so this property's get and put take the two slots
            // following that property's pair; the object must lay out its vtable in the same
            // order, or this setter would land on an unrelated native method.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027076)]
            set;
        }
        
        /// <summary>
        /// Method Data
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809351)]
        int Data([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double x, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double lowpass, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double midpass, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double highpass);
        
        /// <summary>
        /// Method interpolate
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809352)]
        double interpolate([System.Runtime.InteropServices.In] int numpoints, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double x, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double xwant);
        
        /// <summary>
        /// Get/Put method Init_Filter
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027075)]
        bool Init_Filter
        {
            // A bool in a COM interface signature marshals as VARIANT_BOOL by default, so the
            // getter receives a 2-byte VARIANT_BOOL rather than a 4-byte Win32 BOOL and the
            // marshaller turns it into a managed true or false.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027075)]
            get;
            // Assigning Init_Filter sends VARIANT_TRUE (-1) for true and VARIANT_FALSE (0) for
            // false; putting a different MarshalAs on this value would change the width the native
            // setter reads.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027075)]
            set;
        }
        
        /// <summary>
        /// Method alpha_beta
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809358)]
        int alpha_beta([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double x, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double alpha, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double beta);
        
        /// <summary>
        /// Get/Put method Alpha_Gain
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027074)]
        double Alpha_Gain
        {
            // Alpha_Gain travels as an 8-byte IEEE double with no conversion, so the value
            // returned is exactly what the native object handed back, NaN and infinities included.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027074)]
            get;
            // Nothing here bounds the gain; whatever double is assigned, including zero, negatives
            // or NaN, is handed to the native setter unchanged.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027074)]
            set;
        }
        
        /// <summary>
        /// Get/Put method Beta_Gain
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027073)]
        double Beta_Gain
        {
            // Beta_Gain has the same layout as Alpha_Gain but its own DispId and slot pair;
            // nothing in this declaration links the two values, and whether the object relates
            // them is up to its own code.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027073)]
            get;
            // The setter follows the getter in slot order, as with every read-write property here;
            // the accessors from Alpha_Gain down must keep this order, or calls would reach the
            // wrong native accessor.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027073)]
            set;
        }
        
        /// <summary>
        /// Get/Put method Password
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027072)]
        string Password
        {
            // The object returns a BSTR, which the marshaller copies into a new managed string and
            // then frees; a null BSTR arrives as a null string, so callers should be ready for a
            // null Password.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027072)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // The assigned string is copied into a fresh BSTR for the call and freed after the
            // call returns, so the native object must copy the text if it keeps it; a null string
            // is passed as a null BSTR.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027072)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Method Spline_interpolate
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809359)]
        double Spline_interpolate([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool initialize, [System.Runtime.InteropServices.In] int numpoints, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double x, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double xwant);
        
        /// <summary>
        /// Method IIR_Filter
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809360)]
        int IIR_Filter([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool init, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double x, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double frequency_cutoff, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double frequency_sample, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double lowpass, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double highpass);
        
        /// <summary>
        /// Method FIR_Filter
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809361)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object FIR_Filter([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool init, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double x, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref int num_filter_weights, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double filter_weights, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double filter_data);
    }
    
    // Interface SigProcX
    /// <summary>
    /// Interface SigProcX
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("80CA6F2A-7C77-11D5-889C-DC5D28A3A371")]
    [System.Runtime.InteropServices.TypeLibType(((System.Int16)(16)))]
    public interface SigProcX___v1
    {
        /// <summary>
        /// Get/Put method is_c_code
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027078)]
        bool is_c_code
        {
            // SigProcX___v1 repeats the v2 member list with identical DispIds, so late-bound
            // callers reach the same members by either view; early-bound calls differ only in
            // which interface GUID is queried, and the write-only is_c_code again takes a single
            // slot.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027078)]
            set;
        }
        
        /// <summary>
        /// Get/Put method Low_pass_kernal
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027077)]
        int Low_pass_kernal
        {
            // Reading through this interface needs a successful query for the v1 GUID when the
            // wrapper is cast; if the object does not answer for that GUID, the cast throws
            // InvalidCastException before this getter ever runs.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027077)]
            get;
            // Same contract as the v2 setter: an int passed by value and unchecked here, with a
            // failed HRESULT turned into an exception.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027077)]
            set;
        }
        
        /// <summary>
        /// Get/Put method High_pass_kernal
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027076)]
        int High_pass_kernal
        {
            // No member carries PreserveSig, so the runtime hides each HRESULT: on success the
            // native retval becomes this getter's int, and on failure it throws an exception
            // mapped from the code, often a COMException.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027076)]
            get;
            // Each GUID has its own vtable, so slot order matters only within each interface;
            // editing one list does not force the same edit in the other, but each list must still
            // match the object it describes.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027076)]
            set;
        }
        
        /// <summary>
        /// Method Data
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809351)]
        int Data([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double x, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double lowpass, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double midpass, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double highpass);
        
        /// <summary>
        /// Method interpolate
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809352)]
        double interpolate([System.Runtime.InteropServices.In] int numpoints, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double x, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double xwant);
        
        /// <summary>
        /// Get/Put method Init_Filter
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027075)]
        bool Init_Filter
        {
            // The same DispId sits on the property and on each accessor, which keeps late-bound
            // lookups and these early-bound accessor declarations pointing at one member.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027075)]
            get;
            // Passing a C# bool is enough; the marshaller turns it into the 2-byte VARIANT_BOOL on
            // the way out, so no manual conversion to -1 or 0 is needed.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027075)]
            set;
        }
        
        /// <summary>
        /// Method alpha_beta
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809358)]
        int alpha_beta([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double x, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double alpha, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double beta);
        
        /// <summary>
        /// Get/Put method Alpha_Gain
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027074)]
        double Alpha_Gain
        {
            // Alpha_Gain's double needs no marshalling beyond copying eight bytes, so this getter
            // returns the object's bits unchanged.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027074)]
            get;
            // Any double may be assigned; infinity and NaN are forwarded as they are, and how the
            // object treats them is outside this declaration.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027074)]
            set;
        }
        
        /// <summary>
        /// Get/Put method Beta_Gain
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027073)]
        double Beta_Gain
        {
            // Like every getter here, it returns the property value directly, because the native
            // retval out-parameter becomes the managed return and the HRESULT is consumed by the
            // runtime.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027073)]
            get;
            // Setter for Beta_Gain through v1; it takes the slot after its getter, and the pair
            // comes before the Password accessors.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027073)]
            set;
        }
        
        /// <summary>
        /// Get/Put method Password
        /// </summary>
        [System.Runtime.InteropServices.DispId(1745027072)]
        string Password
        {
            // Under COM rules the returned BSTR belongs to the caller, which is why the marshaller
            // frees it after copying; the managed string stays valid after that free because it is
            // a separate copy.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027072)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // The param-targeted MarshalAs applies to the setter's implicit value parameter, which
            // is the way to attach it to an accessor argument; the string goes out as a BSTR that
            // lasts only for the call.
            [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.DispId(1745027072)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Method Spline_interpolate
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809359)]
        double Spline_interpolate([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool initialize, [System.Runtime.InteropServices.In] int numpoints, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double x, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double xwant);
        
        /// <summary>
        /// Method IIR_Filter
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809360)]
        int IIR_Filter([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool init, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double x, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double frequency_cutoff, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double frequency_sample, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double lowpass, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double highpass);
        
        /// <summary>
        /// Method FIR_Filter
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809361)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object FIR_Filter([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool init, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double x, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref int num_filter_weights, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double filter_weights, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double filter_data);
    }
}
namespace MathLibX
{
    /// <summary>
    /// SortX Class
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("C9A52EC5-FF62-11D3-888F-60B657C10000")]
    [System.Runtime.InteropServices.TypeLibType(((System.Int16)(32)))]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.ComSourceInterfaces("MathLibX.__SortX\0\0")]
    public class SortXClass : _SortX, SortX, __SortX_Event
    {
        /// <summary>
        /// Method ColumnSort_Double
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809348)]
        public virtual extern int ColumnSort_Double([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double Data, [System.Runtime.InteropServices.In] int numrows, [System.Runtime.InteropServices.In] int numcol, [System.Runtime.InteropServices.In] int SortCol);

        /// <summary>
        /// Method ColumnSort_Single
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809350)]
        public virtual extern int ColumnSort_Single([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref float Data, [System.Runtime.InteropServices.In] int numrows, [System.Runtime.InteropServices.In] int numcol, [System.Runtime.InteropServices.In] int SortCol);

        /// <summary>
        /// Method ColumnSort_Long
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809352)]
        public virtual extern int ColumnSort_Long([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref int Data, [System.Runtime.InteropServices.In] int numrows, [System.Runtime.InteropServices.In] int numcol, [System.Runtime.InteropServices.In] int SortCol);

        /// <summary>
        /// Method ColumnSort_Integer
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809353)]
        public virtual extern int ColumnSort_Integer([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref short Data, [System.Runtime.InteropServices.In] int numrows, [System.Runtime.InteropServices.In] int numcol, [System.Runtime.InteropServices.In] int SortCol);
        
        /// <summary>
        /// Method VectorSort_Double
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809356)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object VectorSort_Double([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double Data, [System.Runtime.InteropServices.In] int num);
        
        /// <summary>
        /// Method VectorSort_Single
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809358)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object VectorSort_Single([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref float Datad, [System.Runtime.InteropServices.In] int num);
        
        /// <summary>
        /// Method VectorSort_Long
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809360)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object VectorSort_Long([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref int Data, [System.Runtime.InteropServices.In] int num);
        
        /// <summary>
        /// Method VectorSort_Integer
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809361)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object VectorSort_Integer([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref short Data, [System.Runtime.InteropServices.In] int num);
    }
}
namespace MathLibX
{
    // Interface _EncryptX
    /// <summary>
    /// Interface _EncryptX
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("613897E1-783B-11D5-889C-D0581BF6A371")]
    [System.Runtime.InteropServices.TypeLibType(((System.Int16)(4304)))]
    public interface _EncryptX
    {
        /// <summary>
        /// Method encrypt
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispId(1610809346)]
        bool encrypt([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Password, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string stringdata, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref bool forward);
    }
}
