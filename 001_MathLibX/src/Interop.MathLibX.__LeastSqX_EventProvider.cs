/*
 * Stores a COM connection-point container, then, in Init, asks it for the connection point that
 * matches a fixed GUID and starts an empty list of sink helpers. Because the constructor does no
 * lookup, Init has to be called before the connection point exists to be released.
 */
namespace MathLibX
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;

    internal sealed partial class __LeastSqX_EventProvider : __LeastSqX_Event, IDisposable
    {

        private UCOMIConnectionPointContainer m_ConnectionPointContainer;

        private ArrayList m_aEventSinkHelpers;

        private UCOMIConnectionPoint m_ConnectionPoint;

        private void Init()
        {
            UCOMIConnectionPoint pCP = null;
            // Any byte count other than 16 makes Guid(byte[]) throw. Only this array tells this
            // provider apart from the others.
            Guid tmp_ref_5f18dc44_3f13_11d4_888f_eef064d24b16 = new Guid(new byte[] { 0xd8, 0x97, 0x38, 0x61, 0x3b, 120, 0xd5, 0x11, 0x88, 0x9c, 0xd0, 0x58, 0x1b, 0xf6, 0xa3, 0x71 });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmp_ref_5f18dc44_3f13_11d4_888f_eef064d24b16, out pCP);
            this.m_ConnectionPoint = (UCOMIConnectionPoint)pCP;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public __LeastSqX_EventProvider(object pContainer)
        {
            // An incompatible object throws InvalidCastException; null is stored and only fails in
            // Init.
            this.m_ConnectionPointContainer =
                (UCOMIConnectionPointContainer)pContainer;
        }

        public void Dispose()
        {
            // If Init has not run, the null check skips the release. Either way, finalization is
            // suppressed.
            if (this.m_ConnectionPoint != null) Marshal.ReleaseComObject(this.m_ConnectionPoint);
            GC.SuppressFinalize(this);
        }
    }
}
