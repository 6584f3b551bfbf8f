/*
 * AxHost creates the COM control from its CLSID. AttachInterfaces then casts the created object to
 * _DRTSPOCX and keeps it in ocx, which every wrapper method checks before it forwards its
 * arguments unchanged and returns the control's own result. CreateSink connects eventMulticaster
 * to the control's _DRTSPOCXEvents connection point and keeps the cookie so that DetachSink can
 * disconnect it. Each RaiseOn method passes a sink call on to the matching public event when that
 * event has subscribers, and the three mouse classes carry the button, shift state and coordinates
 * for those events.
 */
namespace AxIPCStreamLib
{
    using System;
    using System.Windows.Forms;

    /// <summary>
    /// Windows Forms wrapper (AxHost) of the RTSP camera control IPCStreamLib.IPCStreamClass: its
    /// methods, each refused until the control is created, and its events, raised by
    /// AxIPCStreamEventMulticaster.
    /// </summary>
    [System.Windows.Forms.AxHost.ClsidAttribute("{250c05c2-74cb-4316-ad90-0acf436673eb}")]
    [System.ComponentModel.DesignTimeVisibleAttribute(true)]
    public class AxIPCStream : System.Windows.Forms.AxHost
    {
        /// <summary>
        /// Set only by AttachInterfaces; it stays null before the control is created or when the
        /// cast fails, and then every wrapper method throws.
        /// </summary>
        private IPCStreamLib._DRTSPOCX ocx;
        /// <summary>
        /// Sink object handed to the connection point; CreateSink creates it fresh each time it
        /// runs.
        /// </summary>
        private AxIPCStreamEventMulticaster eventMulticaster;
        /// <summary>
        /// Link to the control's event source; DetachSink disconnects it.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// Passes the CLSID without braces to AxHost, which creates the control from it; it is the
        /// same value as the ClsidAttribute on the class.
        /// </summary>
        public AxIPCStream() : base("250c05c2-74cb-4316-ad90-0acf436673eb")
        {
        }

        /// <summary>
        /// The URL goes to the control unchanged; no check on its form or on null or empty text is
        /// made here.
        /// </summary>
        public virtual bool StartStream(string sURL)
        {
            // With no attached control this throws InvalidActiveXStateException naming the method
            // and MethodInvoke, instead of a NullReferenceException; every wrapper below repeats
            // this guard.
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("StartStream", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.StartStream(sURL);
        }

        /// <summary>
        /// No arguments; the bool comes straight from the control.
        /// </summary>
        public virtual bool StopStream()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("StopStream", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.StopStream();
        }

        /// <summary>
        /// All four arguments pass through unchanged; lQuality is a 16-bit short, so a caller
        /// holding an int must cast it.
        /// </summary>
        public virtual bool GetCapture(string spath, string pID, bool bSaveJPG, short lQuality)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCapture", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetCapture(spath, pID, bSaveJPG, lQuality);
        }

        /// <summary>
        /// timespan is a short as well, so it cannot exceed 32767; its unit is whatever the control
        /// uses.
        /// </summary>
        public virtual bool StartRecord(string spath, string sID, short timespan)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("StartRecord", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.StartRecord(spath, sID, timespan);
        }

        /// <summary>
        /// Same guard and pass-through with no arguments.
        /// </summary>
        public virtual bool StopRecord()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("StopRecord", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.StopRecord();
        }

        /// <summary>
        /// Forwards to the control member of exactly this name.
        /// </summary>
        public virtual bool SartShowVideo()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SartShowVideo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SartShowVideo();
        }

        /// <summary>
        /// Same guard and pass-through with no arguments.
        /// </summary>
        public virtual bool StopShowVideo()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("StopShowVideo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.StopShowVideo();
        }

        /// <summary>
        /// Returns the control's int code as it is; the meaning of its values lies in the control.
        /// </summary>
        public virtual int getStatusCode()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("getStatusCode", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.getStatusCode();
        }

        /// <summary>
        /// The three ints are passed by reference into the control, so after the call they hold
        /// whatever the control wrote, separate from the bool result.
        /// </summary>
        public virtual bool GetStreamInfo(ref int lwidth, ref int lheight, ref int lstreamtype)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetStreamInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetStreamInfo(ref lwidth, ref lheight, ref lstreamtype);
        }

        /// <summary>
        /// The path goes through unchanged and the int result is returned as the control gives it.
        /// </summary>
        public virtual int GetFreeDiskSpace(string spath)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFreeDiskSpace", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetFreeDiskSpace(spath);
        }

        /// <summary>
        /// Returns nothing, but the guard still throws before the call when no control is attached.
        /// </summary>
        public virtual void SetDiskSpaceLeft(int lSize)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetDiskSpaceLeft", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetDiskSpaceLeft(lSize);
        }

        /// <summary>
        /// Both file names and the short quality value pass through unchanged.
        /// </summary>
        public virtual bool BMPToJPEG(string sBMPFile, string sJPEGFile, short lQuality)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BMPToJPEG", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.BMPToJPEG(sBMPFile, sJPEGFile, lQuality);
        }

        /// <summary>
        /// The code text goes to the control unchanged and its bool result is returned.
        /// </summary>
        public virtual bool RegCode(string sCode)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RegCode", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.RegCode(sCode);
        }

        /// <summary>
        /// Returns the control's string as it is.
        /// </summary>
        public virtual string GetTattedCode()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetTattedCode", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetTattedCode();
        }

        /// <summary>
        /// timespan is a short, as in StartRecord.
        /// </summary>
        public virtual bool AddTmepRecordTime(short timespan)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddTmepRecordTime", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.AddTmepRecordTime(timespan);
        }

        /// <summary>
        /// Returns the control's int as it is; it is a separate value from getStatusCode.
        /// </summary>
        public virtual int EMAXGetLastError()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EMAXGetLastError", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.EMAXGetLastError();
        }

        /// <summary>
        /// Returns the control's int result without interpreting it.
        /// </summary>
        public virtual int EMAXInit()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EMAXInit", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.EMAXInit();
        }

        /// <summary>
        /// Void like SetDiskSpaceLeft; only the guard can make it fail here.
        /// </summary>
        public virtual void EMAXCleanup()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EMAXCleanup", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EMAXCleanup();
        }

        /// <summary>
        /// iSearchTime is a short passed through unchanged; nothing is returned.
        /// </summary>
        public virtual void EMAXSearchDevice(short iSearchTime)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EMAXSearchDevice", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.EMAXSearchDevice(iSearchTime);
        }

        /// <summary>
        /// Both arguments pass through in order and the control's int is returned.
        /// </summary>
        public virtual int EMAXSetConfigOverNet(string sTCP, short iWaiTtime)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EMAXSetConfigOverNet", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.EMAXSetConfigOverNet(sTCP, iWaiTtime);
        }

        /// <summary>
        /// Returns the control's string as it is.
        /// </summary>
        public virtual string EMAXGetRTSPInfo()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EMAXGetRTSPInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.EMAXGetRTSPInfo();
        }

        /// <summary>
        /// The info text goes to the control unchanged.
        /// </summary>
        public virtual bool EMAXSetRTSPInfo(string sInfo)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EMAXSetRTSPInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.EMAXSetRTSPInfo(sInfo);
        }

        /// <summary>
        /// No arguments; the bool result comes from the control.
        /// </summary>
        public virtual bool EMAXSetTime()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EMAXSetTime", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.EMAXSetTime();
        }

        /// <summary>
        /// Five arguments pass through in the same order: HTTPPort is an int while socketTyle is a
        /// short.
        /// </summary>
        public virtual bool EMAXLogin(string sIP, int HTTPPort, string sUserName, string sPassword, short socketTyle)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EMAXLogin", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.EMAXLogin(sIP, HTTPPort, sUserName, sPassword, socketTyle);
        }

        /// <summary>
        /// No arguments; the bool result comes from the control.
        /// </summary>
        public virtual bool EMAXLogout()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EMAXLogout", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.EMAXLogout();
        }

        /// <summary>
        /// lInfoVar is an int passed through unchanged.
        /// </summary>
        public virtual bool EMAXGetLoninDVRInfo(int lInfoVar)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EMAXGetLoninDVRInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.EMAXGetLoninDVRInfo(lInfoVar);
        }

        /// <summary>
        /// Returns the control's string as it is.
        /// </summary>
        public virtual string EMAXGetOEMInfo()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EMAXGetOEMInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.EMAXGetOEMInfo();
        }

        /// <summary>
        /// lType is a short passed through unchanged.
        /// </summary>
        public virtual bool EMAXControlDVR(short lType)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EMAXControlDVR", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.EMAXControlDVR(lType);
        }

        /// <summary>
        /// Forwards to the control member of exactly this name and returns its bool.
        /// </summary>
        public virtual bool DriectDrawIsIni()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DriectDrawIsIni", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.DriectDrawIsIni();
        }

        /// <summary>
        /// Guarded like the others, then forwarded with no arguments.
        /// </summary>
        public virtual void AboutBox()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AboutBox", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AboutBox();
        }

        /// <summary>
        /// Control already defines Refresh, so this wrapper has another name; it calls the COM
        /// control's Refresh through ocx, not the Windows Forms repaint.
        /// </summary>
        public virtual void RefreshControl()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RefreshControl", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Refresh();
        }

        /// <summary>
        /// Each of these events fires only through its internal RaiseOn method below, synchronously
        /// on the caller's thread.
        /// </summary>
        public event _DRTSPOCXEvents_CaptureResultEventHandler CaptureResult;
        public event _DRTSPOCXEvents_RecordResuleEventHandler RecordResule;
        public event _DRTSPOCXEvents_ConnectStateEventHandler ConnectState;
        /// <summary>
        /// The Event suffix on ClickEvent, KeyDownEvent and the like keeps these apart from
        /// Control's own Click, KeyDown, MouseDown and similar members.
        /// </summary>
        public event System.EventHandler ClickEvent;
        public event System.EventHandler DblClick;
        public event _DRTSPOCXEvents_KeyDownEventHandler KeyDownEvent;
        public event _DRTSPOCXEvents_KeyPressEventHandler KeyPressEvent;
        public event _DRTSPOCXEvents_KeyUpEventHandler KeyUpEvent;
        public event _DRTSPOCXEvents_MouseDownEventHandler MouseDownEvent;
        public event _DRTSPOCXEvents_MouseUpEventHandler MouseUpEvent;
        public event _DRTSPOCXEvents_MouseMoveEventHandler MouseMoveEvent;
        public event _DRTSPOCXEvents_SearchDVREventHandler SearchDVR;
        public event _DRTSPOCXEvents_LoginDVREventEventHandler LoginDVREvent;

        /// <summary>
        /// Errors are swallowed: if ocx is null or the connection fails, cookie is not set and no
        /// control event reaches the handlers, with no exception to the caller.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxIPCStreamEventMulticaster(this);
                // The cookie registers eventMulticaster on the _DRTSPOCXEvents source of ocx, so
                // ocx must already be set when this runs.
                this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(IPCStreamLib._DRTSPOCXEvents));
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// If CreateSink failed, cookie is null and the resulting NullReferenceException is caught
        /// here too, so detaching does not throw.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                this.cookie.Disconnect();
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// GetOcx returns the created COM object; a failed cast is swallowed and leaves ocx null,
        /// which the wrapper methods then report as InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = ((IPCStreamLib._DRTSPOCX)(this.GetOcx()));
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// The null check is there because raising an event with no subscribers would throw
        /// NullReferenceException; sender and e pass through unchanged.
        /// </summary>
        internal void RaiseOnCaptureResult(object sender, _DRTSPOCXEvents_CaptureResultEvent e)
        {
            if ((this.CaptureResult != null))
            {
                this.CaptureResult(sender, e);
            }
        }

        /// <summary>
        /// Same forwarding for the control's record result event.
        /// </summary>
        internal void RaiseOnRecordResule(object sender, _DRTSPOCXEvents_RecordResuleEvent e)
        {
            if ((this.RecordResule != null))
            {
                this.RecordResule(sender, e);
            }
        }

        /// <summary>
        /// Same forwarding for the connect state event.
        /// </summary>
        internal void RaiseOnConnectState(object sender, _DRTSPOCXEvents_ConnectStateEvent e)
        {
            if ((this.ConnectState != null))
            {
                this.ConnectState(sender, e);
            }
        }

        /// <summary>
        /// ClickEvent carries a plain EventArgs, as DblClick below does.
        /// </summary>
        internal void RaiseOnClickEvent(object sender, System.EventArgs e)
        {
            if ((this.ClickEvent != null))
            {
                this.ClickEvent(sender, e);
            }
        }

        internal void RaiseOnDblClick(object sender, System.EventArgs e)
        {
            if ((this.DblClick != null))
            {
                this.DblClick(sender, e);
            }
        }

        /// <summary>
        /// Key events forward the control's own argument objects unchanged.
        /// </summary>
        internal void RaiseOnKeyDownEvent(object sender, _DRTSPOCXEvents_KeyDownEvent e)
        {
            if ((this.KeyDownEvent != null))
            {
                this.KeyDownEvent(sender, e);
            }
        }

        internal void RaiseOnKeyPressEvent(object sender, _DRTSPOCXEvents_KeyPressEvent e)
        {
            if ((this.KeyPressEvent != null))
            {
                this.KeyPressEvent(sender, e);
            }
        }

        internal void RaiseOnKeyUpEvent(object sender, _DRTSPOCXEvents_KeyUpEvent e)
        {
            if ((this.KeyUpEvent != null))
            {
                this.KeyUpEvent(sender, e);
            }
        }

        /// <summary>
        /// The mouse events use the argument classes defined after this class.
        /// </summary>
        internal void RaiseOnMouseDownEvent(object sender, _DRTSPOCXEvents_MouseDownEvent e)
        {
            if ((this.MouseDownEvent != null))
            {
                this.MouseDownEvent(sender, e);
            }
        }

        internal void RaiseOnMouseUpEvent(object sender, _DRTSPOCXEvents_MouseUpEvent e)
        {
            if ((this.MouseUpEvent != null))
            {
                this.MouseUpEvent(sender, e);
            }
        }

        internal void RaiseOnMouseMoveEvent(object sender, _DRTSPOCXEvents_MouseMoveEvent e)
        {
            if ((this.MouseMoveEvent != null))
            {
                this.MouseMoveEvent(sender, e);
            }
        }

        /// <summary>
        /// Same forwarding for the device search event.
        /// </summary>
        internal void RaiseOnSearchDVR(object sender, _DRTSPOCXEvents_SearchDVREvent e)
        {
            if ((this.SearchDVR != null))
            {
                this.SearchDVR(sender, e);
            }
        }

        /// <summary>
        /// Same forwarding for the device login event.
        /// </summary>
        internal void RaiseOnLoginDVREvent(object sender, _DRTSPOCXEvents_LoginDVREventEvent e)
        {
            if ((this.LoginDVREvent != null))
            {
                this.LoginDVREvent(sender, e);
            }
        }
    }

    /// <summary>
    /// Plain data holder whose public fields the constructor fills; the three mouse classes share
    /// the same four fields.
    /// </summary>
    public class _DRTSPOCXEvents_MouseDownEvent
    {
        /// <summary>
        /// button and shift are 16-bit shorts, while x and y are ints.
        /// </summary>
        public short button;
        public short shift;
        public int x;
        public int y;
        /// <summary>
        /// Copies the values in constructor order: button, shift, x, y.
        /// </summary>
        public _DRTSPOCXEvents_MouseDownEvent(short button, short shift, int x, int y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    /// <summary>
    /// Same layout as the mouse down class, used for mouse up.
    /// </summary>
    public class _DRTSPOCXEvents_MouseUpEvent
    {
        public short button;
        public short shift;
        public int x;
        public int y;
        public _DRTSPOCXEvents_MouseUpEvent(short button, short shift, int x, int y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    /// <summary>
    /// Same layout again, used for mouse move.
    /// </summary>
    public class _DRTSPOCXEvents_MouseMoveEvent
    {
        public short button;
        public short shift;
        public int x;
        public int y;
        public _DRTSPOCXEvents_MouseMoveEvent(short button, short shift, int x, int y)
        {
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }
}
