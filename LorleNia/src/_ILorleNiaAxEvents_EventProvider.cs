namespace LorleNia
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    internal sealed partial class _ILorleNiaAxEvents_EventProvider : _ILorleNiaAxEvents_Event, IDisposable
    {
        // Reference to the connection point container.
        private IConnectionPointContainer m_ConnectionPointContainer;

        // Collection to store the event sink helpers.
        private ArrayList m_aEventSinkHelpers;

        // Reference to the actual connection point that the class provides.
        private IConnectionPoint m_ConnectionPoint; 
        
        // Constructor.
        public _ILorleNiaAxEvents_EventProvider(object container)
        {
            // Casting a COM object queries it for IConnectionPointContainer. An object that lacks
            // the interface throws InvalidCastException here, at construction, rather than at the
            // first subscription. No connection point is looked up yet; that waits for the first
            // add_ call.
            m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }

        // Initializes the connection point that the class provides.
        private void Init()
        {
            // Find the connection point that handles the event type we're interested in.
            IConnectionPoint connectionPoint;
            // This is the interface ID of the outgoing event interface this provider listens on.
            // If the container exposes no connection point for it, FindConnectionPoint fails with
            // a COMException and no add_ method can subscribe.
            Guid tmpGuid = new Guid(0x6a7a9cdf, 0x0178, 0x4c15, 0x81, 0x09, 0xb1, 0x5d, 0xb4, 0xb0, 0xdd, 0x8f);
            // The interop signature takes the IID by reference, so a local copy of the GUID is
            // passed.
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out connectionPoint);
            // The out parameter is already typed IConnectionPoint, so this cast changes nothing.
            // From here on m_ConnectionPoint is non-null, and that is the test every add_ method
            // uses to decide whether Init is needed.
            m_ConnectionPoint = (IConnectionPoint)connectionPoint;

            // Create the list that will store the event sink helpers.
            m_aEventSinkHelpers = new ArrayList();
        }

        // Called when the class user subscribes to the Detected event.
        public void add_Detected(_ILorleNiaAxEvents_DetectedEventHandler _Detected)
        {
            // Every add_ and remove_ method locks the same object because they share one
            // connection point and one list. Without the lock, two first subscriptions could both
            // run Init, or a removal could release the connection point while another call is
            // advising on it.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    // Runs on the first subscription, and again after the last one was removed,
                    // because that removal nulls both the connection point and the list.
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                // Each subscription gets its own Advise and its own cookie, so adding the same
                // handler twice opens two connections and the source calls both helpers. If Advise
                // throws, the helper gets no cookie and is never added to the list.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                // Unadvise accepts only this cookie. It is kept on the helper so that removal can
                // close exactly this connection and no other.
                sinkHelper.m_dwCookie = cookie;
                // Only the Detected field is set. Every other delegate field on this helper stays
                // null, and the remove_ methods rely on that null to skip helpers that belong to
                // other events.
                sinkHelper.m_DetectedDelegate = _Detected;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the Detected event.
        public void remove_Detected(_ILorleNiaAxEvents_DetectedEventHandler _Detected)
        {
            // With nothing subscribed the list is null, both before Init has ever run and after
            // the last helper is removed, so the call returns without doing anything.
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    // This count is both the loop bound and the test for the last helper. The
                    // bound stays valid after RemoveAt shifts later entries down, because the loop
                    // exits right after the one removal it makes.
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // Delegate.Equals compares target object and method, so a separately
                        // created delegate for the same method on the same object matches. A null
                        // argument never matches. Helpers created by other add_ methods hold null
                        // in this field, so the null test skips them before Equals is reached.
                        if (sinkHelper.m_DetectedDelegate != null && sinkHelper.m_DetectedDelegate.Equals(_Detected))
                        {
                            // The helper is found by its delegate but closed by its own cookie.
                            // Other subscriptions, including ones for the same event, keep their
                            // connections.
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // eventSinkCount was read before RemoveAt, so 1 here means the list is
                            // now empty. The list holds helpers for every event type together, so
                            // the connection point is released only when no event of any kind has
                            // a subscriber left, not when the last Detected handler goes.
                            if (eventSinkCount == 1)
                            {
                                // Releases the runtime wrapper's reference to the connection
                                // point. The field must not be used after this, which is why it is
                                // set to null on the next line.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                // The list is nulled together with the connection point, so the
                                // two fields are always both set or both null. The next add_ call
                                // then sees a null connection point and runs Init again, which
                                // looks the connection point up afresh from the container kept by
                                // the constructor.
                                m_aEventSinkHelpers = null;
                            }

                            // Only the first matching helper is removed. A handler added twice
                            // needs two remove calls, and the earliest subscription goes first.
                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the Removed event.
        public void add_Removed(_ILorleNiaAxEvents_RemovedEventHandler _Removed)
        {
            // The same shared lock guards Init, Advise and the list together, so a concurrent
            // remove cannot release the connection point in the middle of this subscription.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The helper carries only the Removed delegate. One helper per subscription keeps
                // each cookie tied to exactly one handler.
                sinkHelper.m_RemovedDelegate = _Removed;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the Removed event.
        public void remove_Removed(_ILorleNiaAxEvents_RemovedEventHandler _Removed)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // Matching looks at m_RemovedDelegate only. Helpers made by the other add_
                        // methods hold null there and are passed over.
                        if (sinkHelper.m_RemovedDelegate != null && sinkHelper.m_RemovedDelegate.Equals(_Removed))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // The connection point is freed when the last helper of any event type
                            // goes, not when the last Removed handler goes.
                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the Click event.
        public void add_Click(_ILorleNiaAxEvents_ClickEventHandler _Click)
        {
            // If every earlier handler, of any event, has been removed, this subscription reopens
            // the connection point through Init.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // A Click handler added twice yields two helpers with two cookies, and the source
                // calls both of them.
                sinkHelper.m_ClickDelegate = _Click;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the Click event.
        public void remove_Click(_ILorleNiaAxEvents_ClickEventHandler _Click)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // A Click handler that was never added, or was already removed, matches
                        // nothing, and the call returns with the list unchanged.
                        if (sinkHelper.m_ClickDelegate != null && sinkHelper.m_ClickDelegate.Equals(_Click))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            // The loop stops after one match, so a duplicated Click handler loses
                            // only one of its subscriptions per call.
                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the ButtonDown event.
        public void add_ButtonDown(_ILorleNiaAxEvents_ButtonDownEventHandler _ButtonDown)
        {
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                // Advise comes before the list add. If it throws, the list is left as it was.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ButtonDownDelegate = _ButtonDown;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the ButtonDown event.
        public void remove_ButtonDown(_ILorleNiaAxEvents_ButtonDownEventHandler _ButtonDown)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // Equals needs the same target object and the same method. A different
                        // lambda written at the removal site is a distinct method and does not
                        // match.
                        if (sinkHelper.m_ButtonDownDelegate != null && sinkHelper.m_ButtonDownDelegate.Equals(_ButtonDown))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // A count of 1 taken before the removal means this ButtonDown helper
                            // was the only subscription of any kind.
                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the ButtonUp event.
        public void add_ButtonUp(_ILorleNiaAxEvents_ButtonUpEventHandler _ButtonUp)
        {
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Only m_ButtonUpDelegate is set. The helper's other delegate fields stay null, so
                // no other remove_ method can match it.
                sinkHelper.m_ButtonUpDelegate = _ButtonUp;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the ButtonUp event.
        public void remove_ButtonUp(_ILorleNiaAxEvents_ButtonUpEventHandler _ButtonUp)
        {
            // With no subscriptions the list is null and the method returns at once.
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        if (sinkHelper.m_ButtonUpDelegate != null && sinkHelper.m_ButtonUpDelegate.Equals(_ButtonUp))
                        {
                            // The helper leaves the list before its own cookie is unadvised. Other
                            // subscriptions keep their connections.
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the ButtonPress event.
        public void add_ButtonPress(_ILorleNiaAxEvents_ButtonPressEventHandler _ButtonPress)
        {
            // Holds the lock across Init, Advise and the list add, so no concurrent removal can
            // null the connection point between these steps.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Each ButtonPress subscription is a separate helper and a separate connection,
                // even when the delegate is already subscribed.
                sinkHelper.m_ButtonPressDelegate = _ButtonPress;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the ButtonPress event.
        public void remove_ButtonPress(_ILorleNiaAxEvents_ButtonPressEventHandler _ButtonPress)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // A null argument matches nothing here, because the stored delegate is
                        // never null once the null test has passed, and Equals(null) is false.
                        if (sinkHelper.m_ButtonPressDelegate != null && sinkHelper.m_ButtonPressDelegate.Equals(_ButtonPress))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            // Only the earliest matching subscription is dropped. Later duplicates
                            // stay connected.
                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the ButtonRelease event.
        public void add_ButtonRelease(_ILorleNiaAxEvents_ButtonReleaseEventHandler _ButtonRelease)
        {
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The cookie is set before the delegate, and both are set before the helper enters
                // the list that removal searches.
                sinkHelper.m_ButtonReleaseDelegate = _ButtonRelease;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the ButtonRelease event.
        public void remove_ButtonRelease(_ILorleNiaAxEvents_ButtonReleaseEventHandler _ButtonRelease)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // Only helpers whose ButtonRelease field is set can match. That field is
                        // non-null only on helpers created by add_ButtonRelease with a non-null
                        // handler.
                        if (sinkHelper.m_ButtonReleaseDelegate != null && sinkHelper.m_ButtonReleaseDelegate.Equals(_ButtonRelease))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // Tested against the count from before RemoveAt, so true means the
                            // shared list has just become empty.
                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the XBox360ButtonClick event.
        public void add_XBox360ButtonClick(_ILorleNiaAxEvents_XBox360ButtonClickEventHandler _XBox360ButtonClick)
        {
            // Subscribing after all handlers were removed runs Init again, since removing the last
            // helper nulled the connection point.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The handler is stored on its own helper, so it can be unsubscribed without
                // affecting handlers for any other event.
                sinkHelper.m_XBox360ButtonClickDelegate = _XBox360ButtonClick;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the XBox360ButtonClick event.
        public void remove_XBox360ButtonClick(_ILorleNiaAxEvents_XBox360ButtonClickEventHandler _XBox360ButtonClick)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // The loop stops at the first match, so RemoveAt shifting later entries
                        // does not affect it.
                        if (sinkHelper.m_XBox360ButtonClickDelegate != null && sinkHelper.m_XBox360ButtonClickDelegate.Equals(_XBox360ButtonClick))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // Only the removal of the very last helper, for any event, releases
                            // the connection point and the list.
                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the XBox360ButtonDown event.
        public void add_XBox360ButtonDown(_ILorleNiaAxEvents_XBox360ButtonDownEventHandler _XBox360ButtonDown)
        {
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                // A distinct cookie comes back for each Advise, and it is what later identifies
                // this subscription to Unadvise.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_XBox360ButtonDownDelegate = _XBox360ButtonDown;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the XBox360ButtonDown event.
        public void remove_XBox360ButtonDown(_ILorleNiaAxEvents_XBox360ButtonDownEventHandler _XBox360ButtonDown)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // Delegate equality, not reference identity, decides the match, so an
                        // equal delegate built later still unsubscribes this one.
                        if (sinkHelper.m_XBox360ButtonDownDelegate != null && sinkHelper.m_XBox360ButtonDownDelegate.Equals(_XBox360ButtonDown))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // Releasing here leaves the container in place, so a later add_ call
                            // can look the connection point up again.
                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the XBox360ButtonUp event.
        public void add_XBox360ButtonUp(_ILorleNiaAxEvents_XBox360ButtonUpEventHandler _XBox360ButtonUp)
        {
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                // If this is the first subscription, Init has just set both the connection point
                // and the list used below.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_XBox360ButtonUpDelegate = _XBox360ButtonUp;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the XBox360ButtonUp event.
        public void remove_XBox360ButtonUp(_ILorleNiaAxEvents_XBox360ButtonUpEventHandler _XBox360ButtonUp)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // Helpers belonging to other events are skipped by the null test on
                        // m_XBox360ButtonUpDelegate.
                        if (sinkHelper.m_XBox360ButtonUpDelegate != null && sinkHelper.m_XBox360ButtonUpDelegate.Equals(_XBox360ButtonUp))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            // One remove call undoes one add call. A handler subscribed twice
                            // stays connected once.
                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the XBox360ButtonPress event.
        public void add_XBox360ButtonPress(_ILorleNiaAxEvents_XBox360ButtonPressEventHandler _XBox360ButtonPress)
        {
            // This lock is shared with every other add_ and remove_ method, so subscriptions to
            // different events are serialized too.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_XBox360ButtonPressDelegate = _XBox360ButtonPress;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the XBox360ButtonPress event.
        public void remove_XBox360ButtonPress(_ILorleNiaAxEvents_XBox360ButtonPressEventHandler _XBox360ButtonPress)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // An unknown or already removed handler leaves the list and the connection
                        // point unchanged.
                        if (sinkHelper.m_XBox360ButtonPressDelegate != null && sinkHelper.m_XBox360ButtonPressDelegate.Equals(_XBox360ButtonPress))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // eventSinkCount is the count from before removal, so 1 means no
                            // helper remains for any event.
                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the XBox360ButtonRelease event.
        public void add_XBox360ButtonRelease(_ILorleNiaAxEvents_XBox360ButtonReleaseEventHandler _XBox360ButtonRelease)
        {
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Only this field is set on the helper. The other event fields stay null, as
                // removal requires.
                sinkHelper.m_XBox360ButtonReleaseDelegate = _XBox360ButtonRelease;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the XBox360ButtonRelease event.
        public void remove_XBox360ButtonRelease(_ILorleNiaAxEvents_XBox360ButtonReleaseEventHandler _XBox360ButtonRelease)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // Matching is by delegate equality on this field only. The cookie is read
                        // from the helper that was found.
                        if (sinkHelper.m_XBox360ButtonReleaseDelegate != null && sinkHelper.m_XBox360ButtonReleaseDelegate.Equals(_XBox360ButtonRelease))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            // Leaving right after RemoveAt keeps the loop from reading an index
                            // that has shifted.
                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the XBox360Trigger event.
        public void add_XBox360Trigger(_ILorleNiaAxEvents_XBox360TriggerEventHandler _XBox360Trigger)
        {
            // A first subscription to XBox360Trigger still runs Init if no other event has a
            // subscriber.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Each call adds a separate connection, so subscribing the same handler twice has
                // the source call two helpers.
                sinkHelper.m_XBox360TriggerDelegate = _XBox360Trigger;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the XBox360Trigger event.
        public void remove_XBox360Trigger(_ILorleNiaAxEvents_XBox360TriggerEventHandler _XBox360Trigger)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // A null handler passed in never matches, so the call has no effect.
                        if (sinkHelper.m_XBox360TriggerDelegate != null && sinkHelper.m_XBox360TriggerDelegate.Equals(_XBox360Trigger))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // True only when this helper was the last one of any event type, not
                            // merely the last XBox360Trigger handler.
                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the XBox360Stick event.
        public void add_XBox360Stick(_ILorleNiaAxEvents_XBox360StickEventHandler _XBox360Stick)
        {
            // Init, Advise and the list add happen under one lock, so no removal can interleave
            // with them.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The helper carries the XBox360Stick delegate alone, with its own cookie.
                sinkHelper.m_XBox360StickDelegate = _XBox360Stick;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the XBox360Stick event.
        public void remove_XBox360Stick(_ILorleNiaAxEvents_XBox360StickEventHandler _XBox360Stick)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // A delegate for the same method but a different target object is not
                        // equal, and is not removed.
                        if (sinkHelper.m_XBox360StickDelegate != null && sinkHelper.m_XBox360StickDelegate.Equals(_XBox360Stick))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            // Removes one subscription per call, the earliest one that matches.
                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the XBox360TriggerDblTap event.
        public void add_XBox360TriggerDblTap(_ILorleNiaAxEvents_XBox360TriggerDblTapEventHandler _XBox360TriggerDblTap)
        {
            // If every helper was removed before, Init looks the connection point up again here.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Advise has already succeeded when the delegate is stored. A failed Advise adds
                // nothing to the list.
                sinkHelper.m_XBox360TriggerDblTapDelegate = _XBox360TriggerDblTap;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the XBox360TriggerDblTap event.
        public void remove_XBox360TriggerDblTap(_ILorleNiaAxEvents_XBox360TriggerDblTapEventHandler _XBox360TriggerDblTap)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // Helpers created for other events hold null in this field and are passed
                        // over.
                        if (sinkHelper.m_XBox360TriggerDblTapDelegate != null && sinkHelper.m_XBox360TriggerDblTapDelegate.Equals(_XBox360TriggerDblTap))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // Uses the pre-removal count, so true means the shared list is now
                            // empty and the connection point can go.
                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the XBox360StickDblTap event.
        public void add_XBox360StickDblTap(_ILorleNiaAxEvents_XBox360StickDblTapEventHandler _XBox360StickDblTap)
        {
            // Subscriptions to any event share this one connection point and list, so this lock
            // covers all of them.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Every XBox360StickDblTap subscription is its own connection, each with its own
                // cookie.
                sinkHelper.m_XBox360StickDblTapDelegate = _XBox360StickDblTap;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the XBox360StickDblTap event.
        public void remove_XBox360StickDblTap(_ILorleNiaAxEvents_XBox360StickDblTapEventHandler _XBox360StickDblTap)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // Delegate equality matches a handler re-created for the same method and
                        // object.
                        if (sinkHelper.m_XBox360StickDblTapDelegate != null && sinkHelper.m_XBox360StickDblTapDelegate.Equals(_XBox360StickDblTap))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            // Only the first match is removed, and the loop ends before the
                            // shifted list is read again.
                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the ShuttleButtonClick event.
        public void add_ShuttleButtonClick(_ILorleNiaAxEvents_ShuttleButtonClickEventHandler _ShuttleButtonClick)
        {
            // Runs Init on the first subscription of any kind, or after the last helper of any
            // kind was removed.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Sets only the ShuttleButtonClick field, leaving the other delegate fields null
                // for removal to skip.
                sinkHelper.m_ShuttleButtonClickDelegate = _ShuttleButtonClick;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the ShuttleButtonClick event.
        public void remove_ShuttleButtonClick(_ILorleNiaAxEvents_ShuttleButtonClickEventHandler _ShuttleButtonClick)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // A handler that is not subscribed finds no match, and nothing changes.
                        if (sinkHelper.m_ShuttleButtonClickDelegate != null && sinkHelper.m_ShuttleButtonClickDelegate.Equals(_ShuttleButtonClick))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // True only if no helper for any event remains after this removal.
                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the ShuttleButtonDown event.
        public void add_ShuttleButtonDown(_ILorleNiaAxEvents_ShuttleButtonDownEventHandler _ShuttleButtonDown)
        {
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                // The cookie returned here is the sole key that Unadvise takes for this
                // subscription.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ShuttleButtonDownDelegate = _ShuttleButtonDown;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the ShuttleButtonDown event.
        public void remove_ShuttleButtonDown(_ILorleNiaAxEvents_ShuttleButtonDownEventHandler _ShuttleButtonDown)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // Only helpers holding a ShuttleButtonDown delegate can match this test.
                        if (sinkHelper.m_ShuttleButtonDownDelegate != null && sinkHelper.m_ShuttleButtonDownDelegate.Equals(_ShuttleButtonDown))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            // A handler subscribed more than once needs one remove call per
                            // subscription.
                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the ShuttleButtonUp event.
        public void add_ShuttleButtonUp(_ILorleNiaAxEvents_ShuttleButtonUpEventHandler _ShuttleButtonUp)
        {
            // The lock keeps Init and Advise together, so no concurrent removal can null the
            // connection point in between.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // This helper serves only the ShuttleButtonUp handler, and it has its own
                // connection.
                sinkHelper.m_ShuttleButtonUpDelegate = _ShuttleButtonUp;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the ShuttleButtonUp event.
        public void remove_ShuttleButtonUp(_ILorleNiaAxEvents_ShuttleButtonUpEventHandler _ShuttleButtonUp)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // A null argument never matches, because Equals(null) on a non-null
                        // delegate is false.
                        if (sinkHelper.m_ShuttleButtonUpDelegate != null && sinkHelper.m_ShuttleButtonUpDelegate.Equals(_ShuttleButtonUp))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // The release happens only when the shared list has just become empty.
                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the ShuttleButtonPress event.
        public void add_ShuttleButtonPress(_ILorleNiaAxEvents_ShuttleButtonPressEventHandler _ShuttleButtonPress)
        {
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                // Advise comes before the list add, so a throwing Advise leaves the list
                // unchanged.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_ShuttleButtonPressDelegate = _ShuttleButtonPress;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the ShuttleButtonPress event.
        public void remove_ShuttleButtonPress(_ILorleNiaAxEvents_ShuttleButtonPressEventHandler _ShuttleButtonPress)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // The helper found here is unadvised with its own cookie. Other
                        // ShuttleButtonPress subscriptions stay connected.
                        if (sinkHelper.m_ShuttleButtonPressDelegate != null && sinkHelper.m_ShuttleButtonPressDelegate.Equals(_ShuttleButtonPress))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            // Stops after the first match, so the earliest duplicate is removed
                            // first.
                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the ShuttleButtonRelease event.
        public void add_ShuttleButtonRelease(_ILorleNiaAxEvents_ShuttleButtonReleaseEventHandler _ShuttleButtonRelease)
        {
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Only this field is set, so only remove_ShuttleButtonRelease can find this
                // helper.
                sinkHelper.m_ShuttleButtonReleaseDelegate = _ShuttleButtonRelease;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the ShuttleButtonRelease event.
        public void remove_ShuttleButtonRelease(_ILorleNiaAxEvents_ShuttleButtonReleaseEventHandler _ShuttleButtonRelease)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // Helpers for other events hold null in this field and are skipped before
                        // Equals is called.
                        if (sinkHelper.m_ShuttleButtonReleaseDelegate != null && sinkHelper.m_ShuttleButtonReleaseDelegate.Equals(_ShuttleButtonRelease))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // Checked against the count taken before RemoveAt, so true means this
                            // was the only helper left.
                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the ShuttleJogWheel event.
        public void add_ShuttleJogWheel(_ILorleNiaAxEvents_ShuttleJogWheelEventHandler _ShuttleJogWheel)
        {
            // If the connection point was released by an earlier removal, Init finds it again
            // here.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Each jog-wheel subscription gets its own helper and cookie, so two subscriptions
                // mean two connections.
                sinkHelper.m_ShuttleJogWheelDelegate = _ShuttleJogWheel;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the ShuttleJogWheel event.
        public void remove_ShuttleJogWheel(_ILorleNiaAxEvents_ShuttleJogWheelEventHandler _ShuttleJogWheel)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // Matching is by delegate equality, so the same method on a different
                        // object does not match.
                        if (sinkHelper.m_ShuttleJogWheelDelegate != null && sinkHelper.m_ShuttleJogWheelDelegate.Equals(_ShuttleJogWheel))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // The connection point is kept while any helper for any event remains.
                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the ShuttleRing event.
        public void add_ShuttleRing(_ILorleNiaAxEvents_ShuttleRingEventHandler _ShuttleRing)
        {
            // Shares the one lock with all other subscriptions, so Init can never run twice at
            // once.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Sets only the ShuttleRing field. The other delegate fields stay null.
                sinkHelper.m_ShuttleRingDelegate = _ShuttleRing;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the ShuttleRing event.
        public void remove_ShuttleRing(_ILorleNiaAxEvents_ShuttleRingEventHandler _ShuttleRing)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // An unknown handler leaves everything as it was.
                        if (sinkHelper.m_ShuttleRingDelegate != null && sinkHelper.m_ShuttleRingDelegate.Equals(_ShuttleRing))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            // One removal per call, the earliest match first.
                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the SwitchButtonClick event.
        public void add_SwitchButtonClick(_ILorleNiaAxEvents_SwitchButtonClickEventHandler _SwitchButtonClick)
        {
            // A first subscription to SwitchButtonClick still triggers Init if no other event is
            // subscribed.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // This handler gets its own connection, independent of handlers for other events.
                sinkHelper.m_SwitchButtonClickDelegate = _SwitchButtonClick;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the SwitchButtonClick event.
        public void remove_SwitchButtonClick(_ILorleNiaAxEvents_SwitchButtonClickEventHandler _SwitchButtonClick)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // Only helpers that hold a SwitchButtonClick delegate take part in the
                        // match.
                        if (sinkHelper.m_SwitchButtonClickDelegate != null && sinkHelper.m_SwitchButtonClickDelegate.Equals(_SwitchButtonClick))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // The pre-removal count of 1 means no helper of any kind is left.
                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the SwitchButtonDown event.
        public void add_SwitchButtonDown(_ILorleNiaAxEvents_SwitchButtonDownEventHandler _SwitchButtonDown)
        {
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                // If Advise throws, the list keeps its previous contents.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_SwitchButtonDownDelegate = _SwitchButtonDown;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the SwitchButtonDown event.
        public void remove_SwitchButtonDown(_ILorleNiaAxEvents_SwitchButtonDownEventHandler _SwitchButtonDown)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // Equal delegates match even when they are separate instances.
                        if (sinkHelper.m_SwitchButtonDownDelegate != null && sinkHelper.m_SwitchButtonDownDelegate.Equals(_SwitchButtonDown))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            // The loop exits right after RemoveAt, before later entries shift
                            // under the index.
                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the SwitchButtonUp event.
        public void add_SwitchButtonUp(_ILorleNiaAxEvents_SwitchButtonUpEventHandler _SwitchButtonUp)
        {
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                // The cookie is stored on the helper so removal can target this connection alone.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_SwitchButtonUpDelegate = _SwitchButtonUp;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the SwitchButtonUp event.
        public void remove_SwitchButtonUp(_ILorleNiaAxEvents_SwitchButtonUpEventHandler _SwitchButtonUp)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // Helpers belonging to other events are skipped by the null test.
                        if (sinkHelper.m_SwitchButtonUpDelegate != null && sinkHelper.m_SwitchButtonUpDelegate.Equals(_SwitchButtonUp))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // The connection point is released only together with the last helper
                            // of any event.
                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the SwitchButtonPress event.
        public void add_SwitchButtonPress(_ILorleNiaAxEvents_SwitchButtonPressEventHandler _SwitchButtonPress)
        {
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                // Adding the same handler again makes a second connection, and the source calls
                // both helpers.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_SwitchButtonPressDelegate = _SwitchButtonPress;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the SwitchButtonPress event.
        public void remove_SwitchButtonPress(_ILorleNiaAxEvents_SwitchButtonPressEventHandler _SwitchButtonPress)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // A null handler argument never matches, so the call has no effect.
                        if (sinkHelper.m_SwitchButtonPressDelegate != null && sinkHelper.m_SwitchButtonPressDelegate.Equals(_SwitchButtonPress))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            // A duplicated SwitchButtonPress handler needs one remove call per
                            // subscription.
                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the SwitchButtonRelease event.
        public void add_SwitchButtonRelease(_ILorleNiaAxEvents_SwitchButtonReleaseEventHandler _SwitchButtonRelease)
        {
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Only the SwitchButtonRelease field is set, so only its own remove_ method can
                // find this helper.
                sinkHelper.m_SwitchButtonReleaseDelegate = _SwitchButtonRelease;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the SwitchButtonRelease event.
        public void remove_SwitchButtonRelease(_ILorleNiaAxEvents_SwitchButtonReleaseEventHandler _SwitchButtonRelease)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // The match uses delegate equality on this field alone.
                        if (sinkHelper.m_SwitchButtonReleaseDelegate != null && sinkHelper.m_SwitchButtonReleaseDelegate.Equals(_SwitchButtonRelease))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // True only when the shared list held just this one helper.
                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the SwitchStick event.
        public void add_SwitchStick(_ILorleNiaAxEvents_SwitchStickEventHandler _SwitchStick)
        {
            // Runs Init again if every earlier subscription was removed.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // The helper holds the SwitchStick handler alone, with its own cookie.
                sinkHelper.m_SwitchStickDelegate = _SwitchStick;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the SwitchStick event.
        public void remove_SwitchStick(_ILorleNiaAxEvents_SwitchStickEventHandler _SwitchStick)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // A handler that was never subscribed finds no match here.
                        if (sinkHelper.m_SwitchStickDelegate != null && sinkHelper.m_SwitchStickDelegate.Equals(_SwitchStick))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            // Only the earliest matching subscription is removed.
                            break;
                        }
                    }
                }
            } // lock (this)
        }

        // Called when the class user subscribes to the SwitchStickDblTap event.
        public void add_SwitchStickDblTap(_ILorleNiaAxEvents_SwitchStickDblTapEventHandler _SwitchStickDblTap)
        {
            // Shares the lock with every other add_ and remove_ call.
            lock (this)
            {
                // Initialization if this is the first event sink being added.
                if (m_ConnectionPoint == null)
                {
                    Init();
                }

                // Create a new event sink helper that will wrap the user's sink.
                _ILorleNiaAxEvents_SinkHelper sinkHelper = new _ILorleNiaAxEvents_SinkHelper();

                // Advise on the new sink helper.
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Each subscription is its own connection, even for a repeated handler.
                sinkHelper.m_SwitchStickDblTapDelegate = _SwitchStickDblTap;

                // Add the event sink helper to our internal list.
                m_aEventSinkHelpers.Add(sinkHelper);

            } // lock (this).
        }

        // Called when the user unsubscribes from the SwitchStickDblTap event.
        public void remove_SwitchStickDblTap(_ILorleNiaAxEvents_SwitchStickDblTapEventHandler _SwitchStickDblTap)
        {
            lock (this)
            {
                // If we already have connection points then go ahead and search for the
                // one that we need to remove based on the passed in delegate.
                if (m_aEventSinkHelpers != null)
                {
                    _ILorleNiaAxEvents_SinkHelper sinkHelper;
                    int i;
                    int eventSinkCount = m_aEventSinkHelpers.Count;
                    for (i = 0; i < eventSinkCount; i++)
                    {
                        sinkHelper = (_ILorleNiaAxEvents_SinkHelper)m_aEventSinkHelpers[i];
                        
                        // Helpers for other events hold null here and are skipped.
                        if (sinkHelper.m_SwitchStickDblTapDelegate != null && sinkHelper.m_SwitchStickDblTapDelegate.Equals(_SwitchStickDblTap))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

                            // The connection point and the list are dropped only when this was the
                            // last helper of any event.
                            if (eventSinkCount == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }

                            break;
                        }
                    }
                }
            } // lock (this)
        }        
        
        public void Dispose() 
        {
           lock (this)
           {
               if (m_ConnectionPoint != null)
               {
                   if (m_aEventSinkHelpers != null)
                   {
                       foreach (_ILorleNiaAxEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
                       {
                           m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                       }
                   }
                   Marshal.ReleaseComObject(m_ConnectionPoint);
                   m_ConnectionPoint = null;
                   m_aEventSinkHelpers = null;
               }
           }
           GC.SuppressFinalize(this);
        }
    }
}
