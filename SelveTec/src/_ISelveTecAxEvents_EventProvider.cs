/*
 * Connects .NET event handlers to a COM object's outgoing event interface through the COM
 * connection-point protocol. The constructor keeps the supplied object as a connection point
 * container, and the first add_ call runs Init, which looks up one connection point and creates
 * the sink helper list. Each add_ call advises a new sink helper that carries one delegate and its
 * cookie, and each remove_ call unadvises the first helper holding an equal delegate. When a
 * removal empties the list, or Dispose runs, the connection point is released and both fields
 * return to null, so a later add_ runs Init again. Every method locks on the instance, so
 * subscription changes are serialized.
 */
namespace SelveTec
{
    using System;
    using System.Runtime.InteropServices;
    using System.Collections;

    /// <summary>
    /// Wrapper class for handling events coming from connection points.
    /// </summary>
    internal sealed class _ISelveTecAxEvents_EventProvider : _ISelveTecAxEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Reference to the connection point container.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="container"><see cref="System.Object"/></param>
        public _ISelveTecAxEvents_EventProvider(object container)
        {
            // The cast throws InvalidCastException when the object does not implement
            // IConnectionPointContainer, so a wrong argument fails here rather than at the first
            // subscription.
            this.m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
        }

        /// <summary>
        /// ArrayList of _ISelveTecAxEvents_SinkHelper objects.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Reference to the connection point for the event interface
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint = null;

        /// <summary>
        /// Initialize the connection point for the first time if necessary.
        /// </summary>
        private void Init()
        {
            // Setup the connection with the connectionpoint container for the
            // first time
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
            // Guid(byte[]) needs exactly 16 bytes; this identifier selects the event interface
            // whose connection point is requested.
            Guid tempGuid = new Guid(new byte[] { 0xE0, 0xF, 0x7A, 0xBC, 0xDA, 0xE1, 0xA, 0x4B, 0x99, 0xBF, 0x19, 0x71, 0xFA, 0x65, 0x3E, 0x54 });
            // This call sits inside the add_ methods' lock. A failing HRESULT from the container
            // becomes an exception before either field is assigned, so m_ConnectionPoint stays
            // null and the next add_ tries Init again.
            m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out tempConnectionPoint);
            m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)tempConnectionPoint;
            // The list is only ever created here alongside the connection point and cleared
            // alongside it, so the two fields are null or non-null together.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Advising to connectionpoint for Notification
        /// </summary>
        /// <param name="NotificationDelegate"><see cref="SelveTec._ISelveTecAxEvents_NotificationEventHandler"/></param>
        public void add_Notification(_ISelveTecAxEvents_NotificationEventHandler NotificationDelegate)
        {
            // Locking on the instance keeps Init, the Advise call and the list update atomic with
            // respect to the remove_ methods and Dispose.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    // The connection point is looked up lazily, on the first subscription or on
                    // the first one after everything was released.
                    Init();
                }

                // Each subscription gets its own helper and its own Advise, so three handlers mean
                // three separate advisory connections, each with a distinct cookie.
                _ISelveTecAxEvents_SinkHelper tempSinkHelper = new _ISelveTecAxEvents_SinkHelper();
                int tempCookie = 0;
                // If Advise throws, the helper is never added to the list, so no cookie is
                // recorded that would later be unadvised.
                m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                // The cookie is the only handle Unadvise accepts, so remove_Notification and
                // Dispose rely on it being stored here.
                tempSinkHelper.m_dwCookie = tempCookie;
                tempSinkHelper.m_NotificationDelegate = NotificationDelegate;
                m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }


        /// <summary>
        /// Unadvising from connectionpoint for Notification
        /// </summary>
        /// <param name="NotificationDelegate"><see cref="SelveTec._ISelveTecAxEvents_NotificationEventHandler"/></param>
        public void remove_Notification(_ISelveTecAxEvents_NotificationEventHandler NotificationDelegate)
        {
            lock (this)
            {
                // A null list means nothing is subscribed or everything was already released;
                // removing then does nothing and raises no error.
                if (m_aEventSinkHelpers != null)
                {
                    // iLength is captured before any removal and counts helpers for all four
                    // events, not just Notification ones.
                    int iLength = m_aEventSinkHelpers.Count;
                    for (int iCookie = 0; iCookie < iLength; iCookie++)
                    {
                        _ISelveTecAxEvents_SinkHelper tempSinkHelper = (_ISelveTecAxEvents_SinkHelper)m_aEventSinkHelpers[iCookie];
                        // Delegate Equals compares target and method, so a new delegate built from
                        // the same method on the same object still matches. Only helpers whose
                        // Notification delegate is set can match.
                        if (tempSinkHelper.m_NotificationDelegate != null && tempSinkHelper.m_NotificationDelegate.Equals(NotificationDelegate))
                        {
                            m_aEventSinkHelpers.RemoveAt(iCookie);
                            // The helper is taken out of the list before Unadvise; if Unadvise
                            // throws, the helper is already gone and its cookie is not retried by
                            // Dispose.
                            m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);

                            // if no delegate subscribed - release and exit the loop
                            if (iLength <= 1)
                            {
                                // Because iLength is the count before RemoveAt, a value of 1 means
                                // the list is now empty. Example: one Notification handler and one
                                // FullChannelScanResult handler give iLength 2, so removing either
                                // keeps the connection point alive.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            // Only the first matching helper is removed, so a delegate added twice
                            // must be removed twice. Stopping here also avoids indexing past the
                            // shortened list.
                            break;
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Advising to connectionpoint for BackgroundProcessLost
        /// </summary>
        /// <param name="BackgroundProcessLostDelegate"><see cref="SelveTec._ISelveTecAxEvents_BackgroundProcessLostEventHandler"/></param>
        public void add_BackgroundProcessLost(_ISelveTecAxEvents_BackgroundProcessLostEventHandler BackgroundProcessLostDelegate)
        {
            // Same pattern as add_Notification; all four add_ methods share one connection point
            // and one helper list.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // A helper created here carries only the BackgroundProcessLost delegate; its other
                // delegate fields stay unset.
                _ISelveTecAxEvents_SinkHelper tempSinkHelper = new _ISelveTecAxEvents_SinkHelper();
                int tempCookie = 0;
                // The cookie returned here is what remove_BackgroundProcessLost and Dispose pass
                // back to Unadvise.
                m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                tempSinkHelper.m_dwCookie = tempCookie;
                tempSinkHelper.m_BackgroundProcessLostDelegate = BackgroundProcessLostDelegate;
                m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }


        /// <summary>
        /// Unadvising from connectionpoint for BackgroundProcessLost
        /// </summary>
        /// <param name="BackgroundProcessLostDelegate"><see cref="SelveTec._ISelveTecAxEvents_BackgroundProcessLostEventHandler"/></param>
        public void remove_BackgroundProcessLost(_ISelveTecAxEvents_BackgroundProcessLostEventHandler BackgroundProcessLostDelegate)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int iLength = m_aEventSinkHelpers.Count;
                    for (int iCookie = 0; iCookie < iLength; iCookie++)
                    {
                        _ISelveTecAxEvents_SinkHelper tempSinkHelper = (_ISelveTecAxEvents_SinkHelper)m_aEventSinkHelpers[iCookie];
                        // The null check skips helpers created by the other add_ methods, whose
                        // BackgroundProcessLost delegate is unset.
                        if (tempSinkHelper.m_BackgroundProcessLostDelegate != null && tempSinkHelper.m_BackgroundProcessLostDelegate.Equals(BackgroundProcessLostDelegate))
                        {
                            m_aEventSinkHelpers.RemoveAt(iCookie);
                            m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);

                            // if no delegate subscribed - release and exit the loop
                            if (iLength <= 1)
                            {
                                // Example: a single BackgroundProcessLost handler gives iLength 1,
                                // so removing it releases the connection point and the next add_
                                // of any event runs Init again.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Advising to connectionpoint for FullChannelScanResult
        /// </summary>
        /// <param name="FullChannelScanResultDelegate"><see cref="SelveTec._ISelveTecAxEvents_FullChannelScanResultEventHandler"/></param>
        public void add_FullChannelScanResult(_ISelveTecAxEvents_FullChannelScanResultEventHandler FullChannelScanResultDelegate)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    // Lazily sets up the shared connection point, exactly as in the other add_
                    // methods.
                    Init();
                }

                _ISelveTecAxEvents_SinkHelper tempSinkHelper = new _ISelveTecAxEvents_SinkHelper();
                int tempCookie = 0;
                // Each FullChannelScanResult handler is advised separately, so one handler added
                // twice holds two cookies.
                m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                tempSinkHelper.m_dwCookie = tempCookie;
                tempSinkHelper.m_FullChannelScanResultDelegate = FullChannelScanResultDelegate;
                m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }


        /// <summary>
        /// Unadvising from connectionpoint for FullChannelScanResult
        /// </summary>
        /// <param name="FullChannelScanResultDelegate"><see cref="SelveTec._ISelveTecAxEvents_FullChannelScanResultEventHandler"/></param>
        public void remove_FullChannelScanResult(_ISelveTecAxEvents_FullChannelScanResultEventHandler FullChannelScanResultDelegate)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int iLength = m_aEventSinkHelpers.Count;
                    for (int iCookie = 0; iCookie < iLength; iCookie++)
                    {
                        _ISelveTecAxEvents_SinkHelper tempSinkHelper = (_ISelveTecAxEvents_SinkHelper)m_aEventSinkHelpers[iCookie];
                        // Matching uses delegate Equals, so only a handler equal to one previously
                        // added is found; otherwise the call returns without change.
                        if (tempSinkHelper.m_FullChannelScanResultDelegate != null && tempSinkHelper.m_FullChannelScanResultDelegate.Equals(FullChannelScanResultDelegate))
                        {
                            m_aEventSinkHelpers.RemoveAt(iCookie);
                            m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);

                            // if no delegate subscribed - release and exit the loop
                            if (iLength <= 1)
                            {
                                // Release happens only when this removal empties the helper list
                                // shared with the other three events.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            // Leaving the loop right after RemoveAt keeps the loop from reading
                            // past the list, which is now one shorter than iLength.
                            break;
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Advising to connectionpoint for FullChannelScanFinished
        /// </summary>
        /// <param name="FullChannelScanFinishedDelegate"><see cref="SelveTec._ISelveTecAxEvents_FullChannelScanFinishedEventHandler"/></param>
        public void add_FullChannelScanFinished(_ISelveTecAxEvents_FullChannelScanFinishedEventHandler FullChannelScanFinishedDelegate)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                _ISelveTecAxEvents_SinkHelper tempSinkHelper = new _ISelveTecAxEvents_SinkHelper();
                int tempCookie = 0;
                m_ConnectionPoint.Advise(tempSinkHelper, out tempCookie);
                tempSinkHelper.m_dwCookie = tempCookie;
                // The delegate is attached after Advise succeeds, and the helper is listed only
                // after both steps.
                tempSinkHelper.m_FullChannelScanFinishedDelegate = FullChannelScanFinishedDelegate;
                m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }


        /// <summary>
        /// Unadvising from connectionpoint for FullChannelScanFinished
        /// </summary>
        /// <param name="FullChannelScanFinishedDelegate"><see cref="SelveTec._ISelveTecAxEvents_FullChannelScanFinishedEventHandler"/></param>
        public void remove_FullChannelScanFinished(_ISelveTecAxEvents_FullChannelScanFinishedEventHandler FullChannelScanFinishedDelegate)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int iLength = m_aEventSinkHelpers.Count;
                    for (int iCookie = 0; iCookie < iLength; iCookie++)
                    {
                        _ISelveTecAxEvents_SinkHelper tempSinkHelper = (_ISelveTecAxEvents_SinkHelper)m_aEventSinkHelpers[iCookie];
                        // Helpers added for other events have this delegate unset and are passed
                        // over.
                        if (tempSinkHelper.m_FullChannelScanFinishedDelegate != null && tempSinkHelper.m_FullChannelScanFinishedDelegate.Equals(FullChannelScanFinishedDelegate))
                        {
                            m_aEventSinkHelpers.RemoveAt(iCookie);
                            // Unadvise uses the cookie saved when this helper was advised in
                            // add_FullChannelScanFinished.
                            m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);

                            // if no delegate subscribed - release and exit the loop
                            if (iLength <= 1)
                            {
                                // The connection point is released only when iLength was 1, so the
                                // helper just removed was the last one of any kind.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        #region IDisposable Members

        /// <summary>
        /// Unadvises every remaining helper, then releases the connection point. After Dispose the
        /// object is back in its initial state, and a later add_ would run Init again.
        /// </summary>
        public void Dispose()
        {
            lock (this)
            {
                if (m_ConnectionPoint != null)
                {
                    if (m_aEventSinkHelpers != null)
                    {
                        foreach (_ISelveTecAxEvents_SinkHelper tempSinkHelper in m_aEventSinkHelpers)
                        {
                            // Each cookie is unadvised in list order; an exception here propagates
                            // and skips ReleaseComObject and the field resets below.
                            m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                        }
                    }
                    // Released only after all cookies are unadvised, since Unadvise needs the live
                    // connection point.
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
            // Called outside the lock and runs even when nothing was ever subscribed.
            System.GC.SuppressFinalize(this);
        }

        #endregion
    }
}
