/*
 * Receives calls from a COM event source and forwards each one to a .NET delegate, but only when
 * that event's delegate field is set. The provider creates one instance per subscription and fills
 * in exactly one delegate field plus the cookie from Advise. All other event methods on that
 * instance therefore return without doing anything.
 */
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace IPCStreamLib
{
    /// <summary>
    /// ClassInterfaceType.None means no class interface is generated, so COM reaches this object
    /// through the interfaces it implements, here _DRTSPOCXEvents.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _DRTSPOCXEvents_SinkHelper : _DRTSPOCXEvents
    {
        /// <summary>
        /// Cookie returned by Advise: 0 until the provider stores it, and read back when the
        /// provider unadvises this sink.
        /// </summary>
        public int m_dwCookie = 0;
        public _DRTSPOCXEvents_CaptureResultEventHandler m_CaptureResultDelegate = null;
        public void CaptureResult(bool bSuccess, string sName, string sFailReason)
        {
            // A null slot means this sink serves a different event, and the call is dropped.
            if (m_CaptureResultDelegate != null)
                m_CaptureResultDelegate(bSuccess, sName, sFailReason);
        }
        public _DRTSPOCXEvents_RecordResuleEventHandler m_RecordResuleDelegate = null;
        public void RecordResule(bool bSuccess, string pName, string FailReason)
        {
            if (m_RecordResuleDelegate != null)
                m_RecordResuleDelegate(bSuccess, pName, FailReason);
        }
        public _DRTSPOCXEvents_ConnectStateEventHandler m_ConnectStateDelegate = null;
        public void ConnectState(int StatusCode, string describle)
        {
            if (m_ConnectStateDelegate != null)
                m_ConnectStateDelegate(StatusCode, describle);
        }
        public _DRTSPOCXEvents_ClickEventHandler m_ClickDelegate = null;
        public void Click()
        {
            if (m_ClickDelegate != null)
                m_ClickDelegate();
        }

        public _DRTSPOCXEvents_DblClickEventHandler m_DblClickDelegate = null;
        public void DblClick()
        {
            if (m_DblClickDelegate != null)
                m_DblClickDelegate();
        }
        public _DRTSPOCXEvents_KeyDownEventHandler m_KeyDownDelegate = null;
        /// <summary>
        /// KeyCode is passed by reference to the handler, so any value it assigns is what this
        /// method's caller sees on return.
        /// </summary>
        public void KeyDown(ref short KeyCode, short Shift)
        {
            if (m_KeyDownDelegate != null)
                m_KeyDownDelegate(ref KeyCode, Shift);
        }
        public _DRTSPOCXEvents_KeyPressEventHandler m_KeyPressDelegate = null;
        public void KeyPress(ref short KeyAscii)
        {
            if (m_KeyPressDelegate != null)
                m_KeyPressDelegate(ref KeyAscii);
        }
        public _DRTSPOCXEvents_KeyUpEventHandler m_KeyUpDelegate = null;
        public void KeyUp(ref short KeyCode, short Shift)
        {
            if (m_KeyUpDelegate != null)
                m_KeyUpDelegate(ref KeyCode, Shift);
        }
        public _DRTSPOCXEvents_MouseDownEventHandler m_MouseDownDelegate = null;
        public void MouseDown(short Button, short Shift, int x, int y)
        {
            if (m_MouseDownDelegate != null)
                m_MouseDownDelegate(Button, Shift, x, y);
        }
        public _DRTSPOCXEvents_MouseUpEventHandler m_MouseUpDelegate = null;
        public void MouseUp(short Button, short Shift, int x, int y)
        {
            if (m_MouseUpDelegate != null)
                m_MouseUpDelegate(Button, Shift, x, y);
        }
        public _DRTSPOCXEvents_MouseMoveEventHandler m_MouseMoveDelegate = null;
        public void MouseMove(short Button, short Shift, int x, int y)
        {
            if (m_MouseMoveDelegate != null)
                m_MouseMoveDelegate(Button, Shift, x, y);
        }
        public _DRTSPOCXEvents_SearchDVREventHandler m_SearchDVRDelegate = null;
        /// <summary>
        /// The count arrives as a short and is passed to the handler unchanged, alongside the list
        /// string.
        /// </summary>
        public void SearchDVR(short lNum, string sDVRList)
        {
            if (m_SearchDVRDelegate != null)
                m_SearchDVRDelegate(lNum, sDVRList);
        }
        public _DRTSPOCXEvents_LoginDVREventEventHandler m_LoginDVREventDelegate = null;
        public void LoginDVREvent(string sIP, bool bSuccess)
        {
            if (m_LoginDVREventDelegate != null)
                m_LoginDVREventDelegate(sIP, bSuccess);
        }

        /// <summary>
        /// Internal constructor, so sinks can only be created from inside this assembly, as the
        /// event provider does.
        /// </summary>
        internal _DRTSPOCXEvents_SinkHelper()
        {
        }

    }
}
