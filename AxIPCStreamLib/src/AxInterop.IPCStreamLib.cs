/*
 * Relays events from a COM control to .NET handlers through the control wrapper AxIPCStream. The
 * multicaster implements the COM event interface IPCStreamLib._DRTSPOCXEvents. Each callback
 * copies its arguments into a small event object and calls the matching Raise method on the parent
 * wrapper, passing that wrapper as sender. Where a callback takes a ref argument, the sink copies
 * the field back after handlers run, so a handler can change the value the control receives. The
 * delegates at the end give the handler signatures for these event objects.
 */
namespace AxIPCStreamLib
{
    using System;
    using System.Drawing.Design;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    /// <summary>
    /// Fields are public and writable, but nothing here reads them back after raising, so changes
    /// made by a handler do not reach the control.
    /// </summary>
    public class _DRTSPOCXEvents_CaptureResultEvent
    {
        public bool bSuccess;
        public string sName;
        public string sFailReason;
        public _DRTSPOCXEvents_CaptureResultEvent(bool bSuccess, string sName, string sFailReason)
        {
            this.bSuccess = bSuccess;
            this.sName = sName;
            this.sFailReason = sFailReason;
        }
    }

    /// <summary>
    /// Carries bSuccess, pName and failReason exactly as RecordResule receives them; nothing is
    /// read back.
    /// </summary>
    public class _DRTSPOCXEvents_RecordResuleEvent
    {
        public bool bSuccess;
        public string pName;
        public string failReason;
        public _DRTSPOCXEvents_RecordResuleEvent(bool bSuccess, string pName, string failReason)
        {
            this.bSuccess = bSuccess;
            this.pName = pName;
            this.failReason = failReason;
        }
    }

    /// <summary>
    /// statusCode and describle pass through unchanged.
    /// </summary>
    public class _DRTSPOCXEvents_ConnectStateEvent
    {
        public int statusCode;
        public string describle;
        public _DRTSPOCXEvents_ConnectStateEvent(int statusCode, string describle)
        {
            this.statusCode = statusCode;
            this.describle = describle;
        }
    }

    /// <summary>
    /// Only keyCode is copied back to the control after handlers run; a change to shift is
    /// discarded.
    /// </summary>
    public class _DRTSPOCXEvents_KeyDownEvent
    {
        public short keyCode;
        public short shift;
        public _DRTSPOCXEvents_KeyDownEvent(short keyCode, short shift)
        {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }

    /// <summary>
    /// keyAscii is copied back to the control after handlers run, so a handler can replace the key.
    /// </summary>
    public class _DRTSPOCXEvents_KeyPressEvent
    {
        public short keyAscii;
        public _DRTSPOCXEvents_KeyPressEvent(short keyAscii)
        {
            this.keyAscii = keyAscii;
        }
    }

    /// <summary>
    /// As with KeyDown, keyCode is written back and shift is not.
    /// </summary>
    public class _DRTSPOCXEvents_KeyUpEvent
    {
        public short keyCode;
        public short shift;
        public _DRTSPOCXEvents_KeyUpEvent(short keyCode, short shift)
        {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }

    /// <summary>
    /// lNum and sDVRList are passed on as received, with no check that they agree.
    /// </summary>
    public class _DRTSPOCXEvents_SearchDVREvent
    {
        public short lNum;
        public string sDVRList;
        public _DRTSPOCXEvents_SearchDVREvent(short lNum, string sDVRList)
        {
            this.lNum = lNum;
            this.sDVRList = sDVRList;
        }
    }

    /// <summary>
    /// Nothing is read back from this object after raising.
    /// </summary>
    public class _DRTSPOCXEvents_LoginDVREventEvent
    {
        public string sIP;
        public bool bSuccess;
        public _DRTSPOCXEvents_LoginDVREventEvent(string sIP, bool bSuccess)
        {
            this.sIP = sIP;
            this.bSuccess = bSuccess;
        }
    }

    /// <summary>
    /// ClassInterfaceType.None stops COM interop from generating a class interface, so COM reaches
    /// this object only through the event interface it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxIPCStreamEventMulticaster : IPCStreamLib._DRTSPOCXEvents
    {
        /// <summary>
        /// Every callback raises its event on this wrapper and passes the wrapper as sender, so
        /// handlers see the control rather than this sink.
        /// </summary>
        private AxIPCStream parent;
        public AxIPCStreamEventMulticaster(AxIPCStream parent)
        {
            this.parent = parent;
        }
        public virtual void CaptureResult(bool bSuccess, string sName, string sFailReason)
        {
            _DRTSPOCXEvents_CaptureResultEvent e = new _DRTSPOCXEvents_CaptureResultEvent(bSuccess, sName, sFailReason);
            parent.RaiseOnCaptureResult(parent, e);
        }
        public virtual void RecordResule(bool bSuccess, string pName, string failReason)
        {
            _DRTSPOCXEvents_RecordResuleEvent e = new _DRTSPOCXEvents_RecordResuleEvent(bSuccess, pName, failReason);
            parent.RaiseOnRecordResule(parent, e);
        }
        public virtual void ConnectState(int statusCode, string describle)
        {
            _DRTSPOCXEvents_ConnectStateEvent e = new _DRTSPOCXEvents_ConnectStateEvent(statusCode, describle);
            parent.RaiseOnConnectState(parent, e);
        }
        /// <summary>
        /// Click and DblClick carry no data, so each call gets a new empty EventArgs.
        /// </summary>
        public virtual void Click()
        {
            EventArgs e = new EventArgs();
            parent.RaiseOnClickEvent(parent, e);
        }
        public virtual void DblClick()
        {
            EventArgs e = new EventArgs();
            parent.RaiseOnDblClick(parent, e);
        }
        public virtual void KeyDown(ref short keyCode, short shift)
        {
            _DRTSPOCXEvents_KeyDownEvent e = new _DRTSPOCXEvents_KeyDownEvent(keyCode, shift);
            parent.RaiseOnKeyDownEvent(parent, e);
            keyCode = e.keyCode;
        }
        /// <summary>
        /// keyAscii follows the same copy-back path as keyCode in KeyDown.
        /// </summary>
        public virtual void KeyPress(ref short keyAscii)
        {
            _DRTSPOCXEvents_KeyPressEvent e = new _DRTSPOCXEvents_KeyPressEvent(keyAscii);
            parent.RaiseOnKeyPressEvent(parent, e);
            keyAscii = e.keyAscii;
        }
        /// <summary>
        /// Same copy-back as KeyDown; only keyCode returns to the control.
        /// </summary>
        public virtual void KeyUp(ref short keyCode, short shift)
        {
            _DRTSPOCXEvents_KeyUpEvent e = new _DRTSPOCXEvents_KeyUpEvent(keyCode, shift);
            parent.RaiseOnKeyUpEvent(parent, e);
            keyCode = e.keyCode;
        }
        /// <summary>
        /// The mouse callbacks take no ref arguments, so nothing flows back to the control.
        /// </summary>
        public virtual void MouseDown(short button, short shift, int x, int y)
        {
            _DRTSPOCXEvents_MouseDownEvent e = new _DRTSPOCXEvents_MouseDownEvent(button, shift, x, y);
            parent.RaiseOnMouseDownEvent(parent, e);
        }
        public virtual void MouseUp(short button, short shift, int x, int y)
        {
            _DRTSPOCXEvents_MouseUpEvent e = new _DRTSPOCXEvents_MouseUpEvent(button, shift, x, y);
            parent.RaiseOnMouseUpEvent(parent, e);
        }
        public virtual void MouseMove(short button, short shift, int x, int y)
        {
            _DRTSPOCXEvents_MouseMoveEvent e = new _DRTSPOCXEvents_MouseMoveEvent(button, shift, x, y);
            parent.RaiseOnMouseMoveEvent(parent, e);
        }
        /// <summary>
        /// sDVRList goes to handlers as received; this layer does no parsing.
        /// </summary>
        public virtual void SearchDVR(short lNum, string sDVRList)
        {
            _DRTSPOCXEvents_SearchDVREvent e = new _DRTSPOCXEvents_SearchDVREvent(lNum, sDVRList);
            parent.RaiseOnSearchDVR(parent, e);
        }
        public virtual void LoginDVREvent(string sIP, bool bSuccess)
        {
            _DRTSPOCXEvents_LoginDVREventEvent e = new _DRTSPOCXEvents_LoginDVREventEvent(sIP, bSuccess);
            parent.RaiseOnLoginDVREvent(parent, e);
        }
    }
    /// <summary>
    /// In these handler signatures, sender is the AxIPCStream wrapper, because the multicaster
    /// passes its parent.
    /// </summary>
    public delegate void _DRTSPOCXEvents_CaptureResultEventHandler(object sender, _DRTSPOCXEvents_CaptureResultEvent e);
    public delegate void _DRTSPOCXEvents_ConnectStateEventHandler(object sender, _DRTSPOCXEvents_ConnectStateEvent e);
    public delegate void _DRTSPOCXEvents_KeyDownEventHandler(object sender, _DRTSPOCXEvents_KeyDownEvent e);
    public delegate void _DRTSPOCXEvents_KeyPressEventHandler(object sender, _DRTSPOCXEvents_KeyPressEvent e);
    public delegate void _DRTSPOCXEvents_KeyUpEventHandler(object sender, _DRTSPOCXEvents_KeyUpEvent e);
    public delegate void _DRTSPOCXEvents_MouseDownEventHandler(object sender, _DRTSPOCXEvents_MouseDownEvent e);
    public delegate void _DRTSPOCXEvents_MouseUpEventHandler(object sender, _DRTSPOCXEvents_MouseUpEvent e);
    public delegate void _DRTSPOCXEvents_MouseMoveEventHandler(object sender, _DRTSPOCXEvents_MouseMoveEvent e);
    public delegate void _DRTSPOCXEvents_SearchDVREventHandler(object sender, _DRTSPOCXEvents_SearchDVREvent e);
    public delegate void _DRTSPOCXEvents_RecordResuleEventHandler(object sender, _DRTSPOCXEvents_RecordResuleEvent e);
    public delegate void _DRTSPOCXEvents_LoginDVREventEventHandler(object sender, _DRTSPOCXEvents_LoginDVREventEvent e);
}
