namespace MSCAPICOMSignerV2
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Collections;

    internal sealed partial class __MSCAPICOMWrapperV2_EventProvider : __MSCAPICOMWrapperV2_Event, IDisposable
    {
        private IConnectionPointContainer m_ConnectionPointContainer;
        private ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;


        /// <summary>
        /// Finds the component's event connection point by interface id and starts an empty sink
        /// list; the container must be set by the constructor first.
        /// </summary>
        private void Init()
        {
            IConnectionPoint tmpConnectionPoint = null;
            Guid g = new Guid(new byte[] { 0x51, 0x1d, 0x15, 0xbe, 0x60, 0x40, 0x03, 0x4d, 0x97, 0x77, 0x6f, 0xf0, 0xf9, 0x9b, 0xb9, 0x51 });

            m_ConnectionPointContainer.FindConnectionPoint(ref g, out tmpConnectionPoint);
            m_ConnectionPoint = (IConnectionPoint)tmpConnectionPoint;
            m_aEventSinkHelpers = new ArrayList();
        }


        /// <summary>
        /// The passed object must implement IConnectionPointContainer, otherwise the cast throws
        /// InvalidCastException.
        /// </summary>
        public __MSCAPICOMWrapperV2_EventProvider(Object RCW)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)RCW;
        }


        /// <summary>
        /// Finalize runs the cleanup path, and SuppressFinalize keeps that cleanup from running a
        /// second time.
        /// </summary>
        public void Dispose()
        {
            Finalize();
            System.GC.SuppressFinalize(this);
        }


        /// <summary>
        /// Unadvises every sink helper's cookie and lets go of the connection point.
        /// </summary>
        public void Finalize()
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                    return;
                foreach (__MSCAPICOMWrapperV2_SinkHelper sink in m_aEventSinkHelpers)
                    m_ConnectionPoint.Unadvise(sink.m_dwCookie);
                Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
            }
        }
    }
}
