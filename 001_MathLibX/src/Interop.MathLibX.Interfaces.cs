/*
 * Declares the COM interop types for a set of math components: for each component, an interface
 * that C# can instantiate with new, the hidden IDispatch source interface its connection points
 * use, and a managed event interface that binds the two. The seven components FFTX, KalmanFtX,
 * LeastSqX, RootX, EncryptX, SigProcX and SortX each combine their default interface with an event
 * interface. The four cpointer_ types expose only their default interface. Every type here is
 * marked ComImport or ComEventInterface, so the runtime supplies the implementation rather than a
 * managed body. Each Guid must match the registered type library exactly, or activation and casts
 * to the interface fail at run time.
 */
namespace MathLibX
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Coclass interfaces: each carries the GUID of its class's default interface, so
    /// `new FFTX()` creates FFTXClass and hands back its _FFTX.
    /// </summary>
    [ComImport, Guid("613897D3-783B-11D5-889C-D0581BF6A371"), CoClass(typeof(FFTXClass))]
    public interface FFTX : _FFTX, __FFTX_Event
    {
    }

    /// <summary>
    /// Follows the same pattern as FFTX: the Guid is the IID of the default interface that new
    /// hands back, and CoClass names the class that gets created.
    /// </summary>
    [ComImport, Guid("613897D5-783B-11D5-889C-D0581BF6A371"), CoClass(typeof(KalmanFtXClass))]
    public interface KalmanFtX : _KalmanFtX, __KalmanFtX_Event
    {
    }

    [ComImport, Guid("613897D7-783B-11D5-889C-D0581BF6A371"), CoClass(typeof(LeastSqXClass))]
    public interface LeastSqX : _LeastSqX, __LeastSqX_Event
    {
    }

    [ComImport, Guid("613897E3-783B-11D5-889C-D0581BF6A371"), CoClass(typeof(RootXClass))]
    public interface RootX : _RootX, __RootX_Event
    {
    }

    [ComImport, Guid("613897E1-783B-11D5-889C-D0581BF6A371"), CoClass(typeof(EncryptXClass))]
    public interface EncryptX : _EncryptX, __EncryptX_Event
    {
    }

    /// <summary>
    /// SigProcX and its source interface __SigProcX use a different GUID series from the other
    /// controls, so keep each value as declared rather than deriving it from its neighbours.
    /// </summary>
    [ComImport, Guid("9C4AC85E-964A-11D6-889D-00062500CDD9"), CoClass(typeof(SigProcXClass))]
    public interface SigProcX : _SigProcX, __SigProcX_Event
    {
    }

    [ComImport, Guid("613897DB-783B-11D5-889C-D0581BF6A371"), CoClass(typeof(SortXClass))]
    public interface SortX : _SortX, __SortX_Event
    {
    }

    /// <summary>
    /// The cpointer_ interfaces inherit only their default interface; with no event interface there
    /// is nothing to connect to, and no source dispinterface is declared for them below.
    /// </summary>
    [ComImport, Guid("613897DD-783B-11D5-889C-D0581BF6A371"), CoClass(typeof(cpointer_doubleClass))]
    public interface cpointer_double : _cpointer_double
    {
    }

    [ComImport, Guid("613897DE-783B-11D5-889C-D0581BF6A371"), CoClass(typeof(cpointer_integerClass))]
    public interface cpointer_integer : _cpointer_integer
    {
    }

    [ComImport, Guid("613897DF-783B-11D5-889C-D0581BF6A371"), CoClass(typeof(cpointer_longClass))]
    public interface cpointer_long : _cpointer_long
    {
    }

    [ComImport, Guid("613897E0-783B-11D5-889C-D0581BF6A371"), CoClass(typeof(cpointer_singleClass))]
    public interface cpointer_single : _cpointer_single
    {
    }

    /// <summary>
    /// Source dispinterfaces: the IIDs the event providers look up. The controls raise no events,
    /// so they have no members.
    /// </summary>
    [ComImport, Guid("613897D4-783B-11D5-889C-D0581BF6A371"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __FFTX
    {
    }

    /// <summary>
    /// Each remaining source interface follows __FFTX: dispatch-only, hidden from type-library
    /// browsers by FHidden, and empty, so a sink needs no methods to satisfy it.
    /// </summary>
    [ComImport, Guid("613897D6-783B-11D5-889C-D0581BF6A371"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __KalmanFtX
    {
    }

    [ComImport, Guid("613897D8-783B-11D5-889C-D0581BF6A371"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __LeastSqX
    {
    }

    [ComImport, Guid("613897E4-783B-11D5-889C-D0581BF6A371"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __RootX
    {
    }

    [ComImport, Guid("613897E2-783B-11D5-889C-D0581BF6A371"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __EncryptX
    {
    }

    [ComImport, Guid("9C4AC85F-964A-11D6-889D-00062500CDD9"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __SigProcX
    {
    }

    [ComImport, Guid("613897DC-783B-11D5-889C-D0581BF6A371"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __SortX
    {
    }

    /// <summary>
    /// Managed event interfaces: each ties its source interface to the provider that connects to
    /// it.
    /// </summary>
    [ComEventInterface(typeof(__FFTX), typeof(__FFTX_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __FFTX_Event
    {
    }

    /// <summary>
    /// ComVisible(false) keeps these managed-only event interfaces out of any type library exported
    /// from this assembly, so COM clients see only the __ dispinterfaces.
    /// </summary>
    [ComEventInterface(typeof(__KalmanFtX), typeof(__KalmanFtX_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __KalmanFtX_Event
    {
    }

    [ComEventInterface(typeof(__LeastSqX), typeof(__LeastSqX_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __LeastSqX_Event
    {
    }

    [ComEventInterface(typeof(__RootX), typeof(__RootX_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __RootX_Event
    {
    }

    [ComEventInterface(typeof(__EncryptX), typeof(__EncryptX_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __EncryptX_Event
    {
    }

    [ComEventInterface(typeof(__SigProcX), typeof(__SigProcX_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __SigProcX_Event
    {
    }

    [ComEventInterface(typeof(__SortX), typeof(__SortX_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface __SortX_Event
    {
    }
}
