/*
 * Wraps a COM connection-point container. Init looks up the connection point for a fixed GUID and
 * sets up an empty helper list; Dispose releases what Init found. The constructor only casts and
 * stores, so nothing is queried until Init runs.
 */
namespace MathLibX
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;

    internal sealed partial class __SigProcX_EventProvider : __SigProcX_Event, IDisposable
    {

        private UCOMIConnectionPointContainer m_ConnectionPointContainer;

        private ArrayList m_aEventSinkHelpers;

        private UCOMIConnectionPoint m_ConnectionPoint;

        private void Init()
        {
            UCOMIConnectionPoint pCP = null;
            // The Guid(byte[]) constructor takes exactly 16 bytes. This array's layout differs
            // from the other providers, but it plays the same role.
            Guid tmp_ref_5f18dc44_3f13_11d4_888f_eef064d24b16 = new Guid(new byte[] { 0x5f, 0xc8, 0x4a, 0x9c, 0x4a, 150, 0xd6, 0x11, 0x88, 0x9d, 0, 6, 0x25, 0, 0xcd, 0xd9 });
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmp_ref_5f18dc44_3f13_11d4_888f_eef064d24b16, out pCP);
            this.m_ConnectionPoint = (UCOMIConnectionPoint)pCP;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public __SigProcX_EventProvider(object pContainer)
        {
            // The cast throws for an object without the container interface but lets null through.
            this.m_ConnectionPointContainer =
                (UCOMIConnectionPointContainer)pContainer;
        }

        public void Dispose()
        {
            // Releases only a connection point that Init assigned; before Init, the field is null.
            if (this.m_ConnectionPoint != null) Marshal.ReleaseComObject(this.m_ConnectionPoint);
            GC.SuppressFinalize(this);
        }
    }
}
