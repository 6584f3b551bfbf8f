/*
 * Declares the managed view of the RTSP COM control. IPCStream joins the control's method
 * interface with an event interface. _DRTSPOCXEvents_Event exposes thirteen control events as .NET
 * events, and ComEventInterface binds them to _DRTSPOCXEvents_EventProvider. The provider's
 * explicit event accessors pass each subscription to the matching add_ or remove_ method. Its
 * finalizer uses the m_dwCookie kept by each _DRTSPOCXEvents_SinkHelper to unadvise that sink,
 * then lets go of the connection point.
 */
namespace IPCStreamLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The coclass interface of the RTSP control: its methods (_DRTSPOCX) and its events. New
    /// IPCStream() creates an IPCStreamClass.
    /// </summary>
    [ComImport]
    [Guid("615D1ADB-8C28-4C10-BEF0-368A24766390")]
    [CoClass(typeof(IPCStreamClass))]
    public interface IPCStream : _DRTSPOCX, _DRTSPOCXEvents_Event
    {
    }

    /// <summary>
    /// The events of _DRTSPOCXEvents as .NET events; _DRTSPOCXEvents_EventProvider connects them
    /// to the control's connection point.
    /// </summary>
    [ComVisible(false)]
    [ComEventInterface(typeof(_DRTSPOCXEvents), typeof(_DRTSPOCXEvents_EventProvider))]
    public interface _DRTSPOCXEvents_Event
    {
        event _DRTSPOCXEvents_CaptureResultEventHandler CaptureResult;
        event _DRTSPOCXEvents_RecordResuleEventHandler RecordResule;
        event _DRTSPOCXEvents_ConnectStateEventHandler ConnectState;
        event _DRTSPOCXEvents_ClickEventHandler Click;
        event _DRTSPOCXEvents_DblClickEventHandler DblClick;
        /// <summary>
        /// The key events take their code by ref, as the sink's calls show, so a handler can write
        /// a new value back.
        /// </summary>
        event _DRTSPOCXEvents_KeyDownEventHandler KeyDown;
        event _DRTSPOCXEvents_KeyPressEventHandler KeyPress;
        event _DRTSPOCXEvents_KeyUpEventHandler KeyUp;
        event _DRTSPOCXEvents_MouseDownEventHandler MouseDown;
        event _DRTSPOCXEvents_MouseUpEventHandler MouseUp;
        event _DRTSPOCXEvents_MouseMoveEventHandler MouseMove;
        event _DRTSPOCXEvents_SearchDVREventHandler SearchDVR;
        /// <summary>
        /// Each event name here must match an explicit accessor in the provider and a method on the
        /// sink helper, or the code no longer compiles.
        /// </summary>
        event _DRTSPOCXEvents_LoginDVREventEventHandler LoginDVREvent;
    }

    internal sealed partial class _DRTSPOCXEvents_EventProvider
    {
        /// <summary>
        /// This accessor and the twelve below it follow one pattern: add and remove pass the
        /// handler straight to the provider's add_ or remove_ method for the same event.
        /// </summary>
        event _DRTSPOCXEvents_CaptureResultEventHandler _DRTSPOCXEvents_Event.CaptureResult
        {
            add { this.add_CaptureResult(value); }
            remove { this.remove_CaptureResult(value); }
        }

        event _DRTSPOCXEvents_RecordResuleEventHandler _DRTSPOCXEvents_Event.RecordResule
        {
            add { this.add_RecordResule(value); }
            remove { this.remove_RecordResule(value); }
        }

        event _DRTSPOCXEvents_ConnectStateEventHandler _DRTSPOCXEvents_Event.ConnectState
        {
            add { this.add_ConnectState(value); }
            remove { this.remove_ConnectState(value); }
        }

        event _DRTSPOCXEvents_ClickEventHandler _DRTSPOCXEvents_Event.Click
        {
            add { this.add_Click(value); }
            remove { this.remove_Click(value); }
        }

        event _DRTSPOCXEvents_DblClickEventHandler _DRTSPOCXEvents_Event.DblClick
        {
            add { this.add_DblClick(value); }
            remove { this.remove_DblClick(value); }
        }

        event _DRTSPOCXEvents_KeyDownEventHandler _DRTSPOCXEvents_Event.KeyDown
        {
            add { this.add_KeyDown(value); }
            remove { this.remove_KeyDown(value); }
        }

        event _DRTSPOCXEvents_KeyPressEventHandler _DRTSPOCXEvents_Event.KeyPress
        {
            add { this.add_KeyPress(value); }
            remove { this.remove_KeyPress(value); }
        }

        event _DRTSPOCXEvents_KeyUpEventHandler _DRTSPOCXEvents_Event.KeyUp
        {
            add { this.add_KeyUp(value); }
            remove { this.remove_KeyUp(value); }
        }

        event _DRTSPOCXEvents_MouseDownEventHandler _DRTSPOCXEvents_Event.MouseDown
        {
            add { this.add_MouseDown(value); }
            remove { this.remove_MouseDown(value); }
        }

        event _DRTSPOCXEvents_MouseUpEventHandler _DRTSPOCXEvents_Event.MouseUp
        {
            add { this.add_MouseUp(value); }
            remove { this.remove_MouseUp(value); }
        }

        event _DRTSPOCXEvents_MouseMoveEventHandler _DRTSPOCXEvents_Event.MouseMove
        {
            add { this.add_MouseMove(value); }
            remove { this.remove_MouseMove(value); }
        }

        event _DRTSPOCXEvents_SearchDVREventHandler _DRTSPOCXEvents_Event.SearchDVR
        {
            add { this.add_SearchDVR(value); }
            remove { this.remove_SearchDVR(value); }
        }

        event _DRTSPOCXEvents_LoginDVREventEventHandler _DRTSPOCXEvents_Event.LoginDVREvent
        {
            add { this.add_LoginDVREvent(value); }
            remove { this.remove_LoginDVREvent(value); }
        }

        /// <summary>
        /// The finalizer runs on the finalizer thread. It detaches every sink still registered so
        /// the control stops calling into objects that are being collected.
        /// </summary>
        ~_DRTSPOCXEvents_EventProvider()
        {
            lock (this)
            {
                // A null connection point means there is nothing to detach. That includes a second
                // run after the cleanup below has set the field to null.
                if (this.m_ConnectionPoint == null) return;
                foreach (_DRTSPOCXEvents_SinkHelper helper in this.m_aEventSinkHelpers)
                {
                    // Each sink is detached with its own cookie, so only that subscription is
                    // removed.
                    this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                }
                this.m_aEventSinkHelpers.Clear();
                // The runtime wrapper's reference is released now instead of waiting for its own
                // finalization. The field is then cleared so the early return above guards any
                // repeat run.
                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                this.m_ConnectionPoint = null;
            }
        }
    }
}
