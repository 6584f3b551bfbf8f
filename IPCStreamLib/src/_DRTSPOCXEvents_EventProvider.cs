/*
 * Lets .NET code attach delegates to the events a COM object raises through a connection point,
 * with one add/remove pair per event. The constructor keeps the object's
 * IConnectionPointContainer, and the first add calls Init to find the connection point and create
 * the sink list. Each add creates a new _DRTSPOCXEvents_SinkHelper holding just that delegate,
 * advises it and stores it with its cookie in the shared list. Each remove finds the first sink
 * holding an equal delegate and unadvises it by cookie. When that was the last sink, the remove
 * releases the connection point and drops the list, so the next add starts over with Init.
 */
namespace IPCStreamLib
{
    using System;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Collections;

    internal sealed partial class _DRTSPOCXEvents_EventProvider : _DRTSPOCXEvents_Event, IDisposable
    {
        /// <summary>
        /// COM object whose connection points are searched; set once by the constructor and reused
        /// by every later Init, including after the last sink was removed.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// One _DRTSPOCXEvents_SinkHelper per successful add, across all events and in subscription
        /// order; null before the first add and again after the last sink is removed.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Connection point for the event interface. Null both triggers Init on the next add and
        /// marks that no sink is advised.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Runs from an add only while m_ConnectionPoint is null, so it never replaces a list that
        /// still holds advised sinks; the list is null at those times as well.
        /// </summary>
        private void Init()
        {
            IConnectionPoint ppCP = null;
            // Identifier of the outgoing interface passed to FindConnectionPoint; sinks advised on
            // the returned point must implement that interface.
            Guid gUID = new Guid(new byte[] { 0x4b, 0x87, 0x63, 15, 0xe0, 0xaf, 0xd8, 70, 0xb3, 7, 0xf9, 0x9b, 0xa1, 0xc5, 2, 80 });
            // The ComTypes signature returns void, so a failing HRESULT surfaces as an exception
            // here, leaving m_ConnectionPoint null and the add that called Init without effect.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref gUID, out ppCP);
            this.m_ConnectionPoint = ppCP;
            this.m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Subscribes a CaptureResult handler. Each call gets its own sink and cookie, so adding
        /// the same delegate twice advises two sinks, and the handler then runs twice per event
        /// until removed twice.
        /// </summary>
        public void add_CaptureResult(_DRTSPOCXEvents_CaptureResultEventHandler handler)
        {
            // Locking the provider instance makes the lazy Init, Advise and list update one step
            // with respect to any other add or remove on this provider, whatever the event.
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                // The new sink has every delegate field null except the one set below, so of all
                // the calls the source makes on it, only CaptureResult reaches a handler.
                _DRTSPOCXEvents_SinkHelper helper = new _DRTSPOCXEvents_SinkHelper();
                int pdwCookie = 0;
                // Advise registers the sink with the COM source and returns the cookie needed to
                // unregister it; if Advise throws, nothing has been added to the list.
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                // The cookie lives on the sink because the remove_ methods read it there to
                // Unadvise.
                helper.m_dwCookie = pdwCookie;
                helper.m_CaptureResultDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Unsubscribes by delegate equality, so a separately built delegate with the same target
        /// and method also matches. Only the first matching sink is removed per call. A handler
        /// never added, or a call after every sink is gone, does nothing.
        /// </summary>
        public void remove_CaptureResult(_DRTSPOCXEvents_CaptureResultEventHandler handler)
        {
            lock (this)
            {
                // A null list means no sink is advised, either before the first add or after the
                // last removal.
                if (this.m_aEventSinkHelpers != null)
                {
                    // count is the size before removal; the loop leaves by break right after
                    // RemoveAt, so the shifted indices are never read.
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DRTSPOCXEvents_SinkHelper helper = (_DRTSPOCXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        // Sinks serving other events have this field null and are skipped, so this
                        // removal cannot detach another event's subscription.
                        if ((helper.m_CaptureResultDelegate != null) && helper.m_CaptureResultDelegate.Equals(handler))
                        {
                            // Removing the sink from the list and then unadvising its stored
                            // cookie stops the source calling it.
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // count == 1 means this was the only sink of any event. For example,
                            // with one Click and one KeyDown sink, count is 2 and the connection
                            // point is kept; removing the remaining one later sees count 1.
                            if (count == 1)
                            {
                                // Releases the runtime callable wrapper for the connection point,
                                // then both fields are reset to null, so the next add of any event
                                // calls Init and gets a fresh connection point and list.
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same lazy-Init, advise and store sequence as add_CaptureResult, with the handler kept in
        /// m_RecordResuleDelegate.
        /// </summary>
        public void add_RecordResule(_DRTSPOCXEvents_RecordResuleEventHandler handler)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DRTSPOCXEvents_SinkHelper helper = new _DRTSPOCXEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                // Only the RecordResule slot is filled, and that slot is what remove_RecordResule
                // matches on.
                helper.m_RecordResuleDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Mirrors remove_CaptureResult, matching on m_RecordResuleDelegate; sinks for other events
        /// fail the null check and are left in place.
        /// </summary>
        public void remove_RecordResule(_DRTSPOCXEvents_RecordResuleEventHandler handler)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DRTSPOCXEvents_SinkHelper helper = (_DRTSPOCXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_RecordResuleDelegate != null) && helper.m_RecordResuleDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // The release depends only on the list having held this single sink,
                            // not on which event that sink served.
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// ConnectState subscription. The sink joins the list shared by all events, so it counts
        /// towards the last-sink check in every remove_ method.
        /// </summary>
        public void add_ConnectState(_DRTSPOCXEvents_ConnectStateEventHandler handler)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DRTSPOCXEvents_SinkHelper helper = new _DRTSPOCXEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_ConnectStateDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Finds the first sink whose m_ConnectStateDelegate equals handler. With sinks [Click,
        /// ConnectState h, ConnectState h], it removes index 1 and leaves the second ConnectState
        /// sink advised.
        /// </summary>
        public void remove_ConnectState(_DRTSPOCXEvents_ConnectStateEventHandler handler)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DRTSPOCXEvents_SinkHelper helper = (_DRTSPOCXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ConnectStateDelegate != null) && helper.m_ConnectStateDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Click subscription; the sink's Click takes no arguments and calls the handler with none.
        /// </summary>
        public void add_Click(_DRTSPOCXEvents_ClickEventHandler handler)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DRTSPOCXEvents_SinkHelper helper = new _DRTSPOCXEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_ClickDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Passing a null handler removes nothing: null slots are skipped, and Equals on a non-null
        /// delegate returns false for null.
        /// </summary>
        public void remove_Click(_DRTSPOCXEvents_ClickEventHandler handler)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DRTSPOCXEvents_SinkHelper helper = (_DRTSPOCXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ClickDelegate != null) && helper.m_ClickDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// DblClick subscription, following the same one-sink-per-call pattern; the handler takes
        /// no arguments.
        /// </summary>
        public void add_DblClick(_DRTSPOCXEvents_DblClickEventHandler handler)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DRTSPOCXEvents_SinkHelper helper = new _DRTSPOCXEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_DblClickDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Removes at most one DblClick sink per call, so a handler added several times needs that
        /// many removes.
        /// </summary>
        public void remove_DblClick(_DRTSPOCXEvents_DblClickEventHandler handler)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DRTSPOCXEvents_SinkHelper helper = (_DRTSPOCXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_DblClickDelegate != null) && helper.m_DblClickDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// KeyDown subscription. The sink passes KeyCode to the handler by reference, so a value
        /// the handler assigns is what the sink's caller sees afterwards.
        /// </summary>
        public void add_KeyDown(_DRTSPOCXEvents_KeyDownEventHandler handler)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DRTSPOCXEvents_SinkHelper helper = new _DRTSPOCXEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_KeyDownDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Matches on m_KeyDownDelegate only; KeyUp sinks have this slot null even when their
        /// handler has the same target and method.
        /// </summary>
        public void remove_KeyDown(_DRTSPOCXEvents_KeyDownEventHandler handler)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DRTSPOCXEvents_SinkHelper helper = (_DRTSPOCXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_KeyDownDelegate != null) && helper.m_KeyDownDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// KeyPress subscription; KeyAscii travels by reference through the sink to the handler.
        /// </summary>
        public void add_KeyPress(_DRTSPOCXEvents_KeyPressEventHandler handler)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DRTSPOCXEvents_SinkHelper helper = new _DRTSPOCXEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_KeyPressDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// After the break, the remaining sinks keep their order, shifted down by one from the
        /// removed index.
        /// </summary>
        public void remove_KeyPress(_DRTSPOCXEvents_KeyPressEventHandler handler)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DRTSPOCXEvents_SinkHelper helper = (_DRTSPOCXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_KeyPressDelegate != null) && helper.m_KeyPressDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// KeyUp subscription, with the same ref-passing of KeyCode as KeyDown.
        /// </summary>
        public void add_KeyUp(_DRTSPOCXEvents_KeyUpEventHandler handler)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DRTSPOCXEvents_SinkHelper helper = new _DRTSPOCXEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_KeyUpDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// If this KeyUp sink was the only entry, the connection point is released and a later add
        /// of any event calls Init again.
        /// </summary>
        public void remove_KeyUp(_DRTSPOCXEvents_KeyUpEventHandler handler)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DRTSPOCXEvents_SinkHelper helper = (_DRTSPOCXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_KeyUpDelegate != null) && helper.m_KeyUpDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// MouseDown subscription; the sink forwards Button, Shift, x and y unchanged.
        /// </summary>
        public void add_MouseDown(_DRTSPOCXEvents_MouseDownEventHandler handler)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DRTSPOCXEvents_SinkHelper helper = new _DRTSPOCXEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_MouseDownDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Removes the first sink whose MouseDown slot equals handler; a handler that was never
        /// added leaves the list and the connection point as they were.
        /// </summary>
        public void remove_MouseDown(_DRTSPOCXEvents_MouseDownEventHandler handler)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DRTSPOCXEvents_SinkHelper helper = (_DRTSPOCXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_MouseDownDelegate != null) && helper.m_MouseDownDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// MouseUp subscription with the same four arguments as MouseDown.
        /// </summary>
        public void add_MouseUp(_DRTSPOCXEvents_MouseUpEventHandler handler)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DRTSPOCXEvents_SinkHelper helper = new _DRTSPOCXEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_MouseUpDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Uses the same pre-removal count for the last-sink test as every other remove_ method.
        /// </summary>
        public void remove_MouseUp(_DRTSPOCXEvents_MouseUpEventHandler handler)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DRTSPOCXEvents_SinkHelper helper = (_DRTSPOCXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_MouseUpDelegate != null) && helper.m_MouseUpDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// MouseMove subscription. Each add makes a new sink, so n adds of one handler give n
        /// handler calls for every mouse-move event the source raises.
        /// </summary>
        public void add_MouseMove(_DRTSPOCXEvents_MouseMoveEventHandler handler)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DRTSPOCXEvents_SinkHelper helper = new _DRTSPOCXEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_MouseMoveDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Removes one MouseMove sink per call; after n adds, n calls are needed before the handler
        /// stops running.
        /// </summary>
        public void remove_MouseMove(_DRTSPOCXEvents_MouseMoveEventHandler handler)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DRTSPOCXEvents_SinkHelper helper = (_DRTSPOCXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_MouseMoveDelegate != null) && helper.m_MouseMoveDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// SearchDVR subscription; the sink forwards the short count and the list string as
        /// received.
        /// </summary>
        public void add_SearchDVR(_DRTSPOCXEvents_SearchDVREventHandler handler)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DRTSPOCXEvents_SinkHelper helper = new _DRTSPOCXEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_SearchDVRDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Matches on m_SearchDVRDelegate, and unadvises with the cookie stored when that sink was
        /// advised.
        /// </summary>
        public void remove_SearchDVR(_DRTSPOCXEvents_SearchDVREventHandler handler)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DRTSPOCXEvents_SinkHelper helper = (_DRTSPOCXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_SearchDVRDelegate != null) && helper.m_SearchDVRDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// LoginDVREvent subscription; the sink forwards the address string and the success flag.
        /// </summary>
        public void add_LoginDVREvent(_DRTSPOCXEvents_LoginDVREventEventHandler handler)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                _DRTSPOCXEvents_SinkHelper helper = new _DRTSPOCXEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_LoginDVREventDelegate = handler;
                this.m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Removal for LoginDVREvent. Like every remove_ method, it holds the provider lock, so it
        /// cannot interleave with an add that is running Init.
        /// </summary>
        public void remove_LoginDVREvent(_DRTSPOCXEvents_LoginDVREventEventHandler handler)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _DRTSPOCXEvents_SinkHelper helper = (_DRTSPOCXEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_LoginDVREventDelegate != null) && helper.m_LoginDVREventDelegate.Equals(handler))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Casting a COM object performs a QueryInterface for IConnectionPointContainer, so an
        /// object without it throws InvalidCastException here. The connection point itself is not
        /// looked up until the first add.
        /// </summary>
        public _DRTSPOCXEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer) container;
        }

        /// <summary>
        /// Looks up a non-public instance method named Finalize on the runtime type, declared or
        /// inherited, and invokes it. It then tells the runtime not to run this instance's
        /// finalizer again.
        /// </summary>
        public void Dispose()
        {
            MethodInfo finalize = GetType().GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic);
            finalize.Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
}
