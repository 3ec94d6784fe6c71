/*
 * Attaches event sinks to a COM object's connection point and detaches them. The constructor keeps
 * the object as a connection point container. Init fetches the point for the __MSCAPICOMWrapperV2
 * GUID and starts an empty sink list. Finalize, also reached through Dispose, unadvises each sink
 * cookie and releases the point.
 */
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


        private void Init()
        {
            Guid g = typeof(__MSCAPICOMWrapperV2).GUID;

            m_ConnectionPointContainer.FindConnectionPoint(ref g, out m_ConnectionPoint);
            m_aEventSinkHelpers = new ArrayList();
        }


        public __MSCAPICOMWrapperV2_EventProvider(Object RCW)
        {
            // The cast performs a QueryInterface, so an object without connection point support
            // throws InvalidCastException here.
            m_ConnectionPointContainer = (IConnectionPointContainer)RCW;
        }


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
                // Clearing the field makes a second Dispose or Finalize stop at the null check
                // instead of unadvising stale cookies again.
                m_ConnectionPoint = null;
            }
        }
    }
}
