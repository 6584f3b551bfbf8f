/*
 * Declares how managed code reaches a COM control, with no managed logic of its own. Creating
 * IPCStreamClass with new makes the runtime create the COM object from its class Guid. Each call
 * on it is then routed by DispId through the IDispatch interface _DRTSPOCX. Events run the other
 * way: the control calls members of _DRTSPOCXEvents by DispId, and the runtime sink turns each
 * call into a raise of the matching event on IPCStreamClass, whose handlers use the delegates at
 * the end. The layers share no state beyond the COM object; they are tied only by DispIds and
 * parameter shapes.
 */
namespace IPCStreamLib {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// Represents the class <see cref="IPCStreamClass" /> coclass.
    /// </summary>
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [ComSourceInterfacesAttribute(typeof(_DRTSPOCXEvents))]
    [ComImportAttribute()]
    [TypeLibTypeAttribute(((short)(34)))]
    [GuidAttribute("250C05C2-74CB-4316-AD90-0ACF436673EB")]
    public class IPCStreamClass : _DRTSPOCX, IPCStream, _DRTSPOCXEvents_Event {
        /// <summary>
        /// Every extern member of this ComImport class is an InternalCall stub that the runtime
        /// forwards to the COM object by DispId. The attributes must therefore stay in step with
        /// _DRTSPOCX. A DispId that differs between the two sends the call to a different member of
        /// the control.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(4)]
        public virtual extern bool StartStream([MarshalAsAttribute(UnmanagedType.BStr)] string sURL);
        
        /// <summary>
        /// StopStream sends an empty argument list, so the only thing that crosses back is the bool
        /// the control returns.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(5)]
        public virtual extern bool StopStream();
        
        /// <summary>
        /// The four arguments cross as VARIANTs: two BSTRs, a VT_BOOL flag and a VT_I2 quality. An
        /// int quality must be cast first, and (short)40000 wraps to -25536 before the control sees
        /// it.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(6)]
        public virtual extern bool GetCapture([MarshalAsAttribute(UnmanagedType.BStr)] string spath, [MarshalAsAttribute(UnmanagedType.BStr)] string pID, bool bSaveJPG, short lQuality);
        
        /// <summary>
        /// Like lQuality, timespan is a short, so it can carry at most 32767. This declaration does
        /// not fix its unit.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(7)]
        public virtual extern bool StartRecord([MarshalAsAttribute(UnmanagedType.BStr)] string spath, [MarshalAsAttribute(UnmanagedType.BStr)] string sID, short timespan);

        /// <summary>
        /// The returned VT_BOOL variant is converted to a managed bool before the caller sees it.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(8)]
        public virtual extern bool StopRecord();
        
        /// <summary>
        /// Managed callers reach DispId 9 by this name. Renaming it changes only the managed side,
        /// because the control matches the number.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(9)]
        public virtual extern bool SartShowVideo();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(10)]
        public virtual extern bool StopShowVideo();
        
        /// <summary>
        /// The int is passed through unchanged, and nothing in this declaration gives its values a
        /// meaning.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(11)]
        public virtual extern int getStatusCode();
        
        /// <summary>
        /// -550 is the OLE stock DispId for Refresh, so this member sits in the standard stock slot
        /// rather than at a custom number.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(-550)]
        public virtual extern void Refresh();
        
        /// <summary>
        /// Each ref int travels as a VT_BYREF|VT_I4 variant, so the control writes width, height
        /// and stream type back into the caller's variables. C# requires them to be assigned first,
        /// for example int w = 0, h = 0, t = 0.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(12)]
        public virtual extern bool GetStreamInfo(ref int lwidth, ref int lheight, ref int lstreamtype);
        
        /// <summary>
        /// The int result tops out at 2147483647, and its unit is set by the control, not here.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(13)]
        public virtual extern int GetFreeDiskSpace([MarshalAsAttribute(UnmanagedType.BStr)] string spath);
        
        /// <summary>
        /// Returns nothing, so the caller gets no direct result from this call.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(14)]
        public virtual extern void SetDiskSpaceLeft(int lSize);
        
        /// <summary>
        /// Two path BSTRs and a short quality; the same short range and wrap-on-cast rule as
        /// GetCapture's lQuality applies.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(15)]
        public virtual extern bool BMPToJPEG([MarshalAsAttribute(UnmanagedType.BStr)] string sBMPFile, [MarshalAsAttribute(UnmanagedType.BStr)] string sJPEGFile, short lQuality);
        
        /// <summary>
        /// Takes one BSTR and answers with a bool. A null managed string crosses as a null BSTR.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(16)]
        public virtual extern bool RegCode([MarshalAsAttribute(UnmanagedType.BStr)] string sCode);
        
        /// <summary>
        /// The marshaller copies the returned BSTR into a managed string and releases it. A null
        /// BSTR comes back as null, so callers should check before use.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAsAttribute(UnmanagedType.BStr)]
        [DispIdAttribute(17)]
        public virtual extern string GetTattedCode();
        
        /// <summary>
        /// Like StartRecord's timespan, this short carries at most 32767.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(18)]
        public virtual extern bool AddTmepRecordTime(short timespan);
        
        /// <summary>
        /// Returns an int from the control with no translation here, unlike the bool results of
        /// most other members.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(19)]
        public virtual extern int EMAXGetLastError();
        
        /// <summary>
        /// Returns an int rather than a bool, so its result is not reduced to a success flag at
        /// this level.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(20)]
        public virtual extern int EMAXInit();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(21)]
        public virtual extern void EMAXCleanup();
        
        /// <summary>
        /// iSearchTime is a short and the call returns nothing, so the caller gets no direct result
        /// here.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(22)]
        public virtual extern void EMAXSearchDevice(short iSearchTime);
        
        /// <summary>
        /// Mixes a BSTR with a short wait value and returns an int rather than a bool.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(23)]
        public virtual extern int EMAXSetConfigOverNet([MarshalAsAttribute(UnmanagedType.BStr)] string sTCP, short iWaiTtime);
        
        /// <summary>
        /// As with GetTattedCode, the BSTR result is copied into a managed string and may be null.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAsAttribute(UnmanagedType.BStr)]
        [DispIdAttribute(24)]
        public virtual extern string EMAXGetRTSPInfo();
        
        /// <summary>
        /// sInfo goes in as a single BSTR; any structure inside it is for the control to read.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(25)]
        public virtual extern bool EMAXSetRTSPInfo([MarshalAsAttribute(UnmanagedType.BStr)] string sInfo);
        
        /// <summary>
        /// The caller passes no arguments, so no time value goes from managed code with this call.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(26)]
        public virtual extern bool EMAXSetTime();
        
        /// <summary>
        /// Dispatch arguments are positional, so these five go in declared order: BSTR, VT_I4 port,
        /// two BSTRs, then VT_I2. Reordering the parameters here would change what the control
        /// receives.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(27)]
        public virtual extern bool EMAXLogin([MarshalAsAttribute(UnmanagedType.BStr)] string sIP, int HTTPPort, [MarshalAsAttribute(UnmanagedType.BStr)] string sUserName, [MarshalAsAttribute(UnmanagedType.BStr)] string sPassword, short socketTyle);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(28)]
        public virtual extern bool EMAXLogout();
        
        /// <summary>
        /// lInfoVar crosses as VT_I4, and only a bool comes back.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(29)]
        public virtual extern bool EMAXGetLoninDVRInfo(int lInfoVar);
        
        /// <summary>
        /// Another BSTR result, copied into a managed string that may be null.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAsAttribute(UnmanagedType.BStr)]
        [DispIdAttribute(30)]
        public virtual extern string EMAXGetOEMInfo();
        
        /// <summary>
        /// lType crosses as VT_I2, and this declaration does not limit it to any set of values.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(31)]
        public virtual extern bool EMAXControlDVR(short lType);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(32)]
        public virtual extern bool DriectDrawIsIni();
        
        /// <summary>
        /// -552 is the OLE stock DispId for AboutBox.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [DispIdAttribute(-552)]
        public virtual extern void AboutBox();

        /// <summary>
        /// The runtime supplies the add and remove accessors. Subscribing makes it connect a sink
        /// for _DRTSPOCXEvents to the control, and the sink turns each incoming call into a call on
        /// this delegate.
        /// </summary>
        public virtual extern event _DRTSPOCXEvents_CaptureResultEventHandler CaptureResult;
        /// <summary>
        /// Handlers receive the success flag and two strings, already converted from VT_BOOL and
        /// BSTR by the sink.
        /// </summary>
        public virtual extern event _DRTSPOCXEvents_RecordResuleEventHandler RecordResule;
        /// <summary>
        /// Delivers an int status and a string, in the order the control passes them.
        /// </summary>
        public virtual extern event _DRTSPOCXEvents_ConnectStateEventHandler ConnectState;
        /// <summary>
        /// Backed by the stock Click DispId -600 in _DRTSPOCXEvents.
        /// </summary>
        public virtual extern event _DRTSPOCXEvents_ClickEventHandler Click;
        public virtual extern event _DRTSPOCXEvents_DblClickEventHandler DblClick;
        /// <summary>
        /// KeyDown passes KeyCode by ref, so a value a handler assigns goes back to the control
        /// through the sink.
        /// </summary>
        public virtual extern event _DRTSPOCXEvents_KeyDownEventHandler KeyDown;
        public virtual extern event _DRTSPOCXEvents_KeyPressEventHandler KeyPress;
        public virtual extern event _DRTSPOCXEvents_KeyUpEventHandler KeyUp;
        /// <summary>
        /// MouseDown, MouseUp and MouseMove share one parameter shape but each has its own delegate
        /// type.
        /// </summary>
        public virtual extern event _DRTSPOCXEvents_MouseDownEventHandler MouseDown;
        public virtual extern event _DRTSPOCXEvents_MouseUpEventHandler MouseUp;
        public virtual extern event _DRTSPOCXEvents_MouseMoveEventHandler MouseMove;
        /// <summary>
        /// Handlers get a short count and one string, not a collection.
        /// </summary>
        public virtual extern event _DRTSPOCXEvents_SearchDVREventHandler SearchDVR;
        /// <summary>
        /// Because the event is named LoginDVREvent, its delegate type name ends in
        /// EventEventHandler.
        /// </summary>
        public virtual extern event _DRTSPOCXEvents_LoginDVREventEventHandler LoginDVREvent;
    }
    
    /// <summary>
    /// Dispatch interface the control exposes for calls. Flags 4112 combine hidden (16) and
    /// dispatchable (4096), so tools that browse the type library hide it. Because the interface is
    /// IDispatch-only, calls are resolved by DispId, not by member order. Every DispId here must
    /// equal the one on the matching IPCStreamClass member and in the control's type library.
    /// </summary>
    [ComImport()]
    [GuidAttribute("615D1ADB-8C28-4C10-BEF0-368A24766390")]
    [TypeLibTypeAttribute(((System.Int16)(4112)))]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DRTSPOCX {
        /// <summary>
        /// Attribute order on a member has no effect, so this member differs from the class one
        /// only in layout.
        /// </summary>
        [DispIdAttribute(4)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool StartStream([MarshalAsAttribute(UnmanagedType.BStr)] string sURL);

        [DispIdAttribute(5)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool StopStream();
        
        /// <summary>
        /// bSaveJPG has no MarshalAs, so the dispatch default sends it as VT_BOOL.
        /// </summary>
        [DispIdAttribute(6)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool GetCapture([MarshalAsAttribute(UnmanagedType.BStr)] string spath, [MarshalAsAttribute(UnmanagedType.BStr)] string pID, bool bSaveJPG, short lQuality);

        [DispIdAttribute(7)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool StartRecord([MarshalAsAttribute(UnmanagedType.BStr)] string spath, [MarshalAsAttribute(UnmanagedType.BStr)] string sID, short timespan);
        
        [DispIdAttribute(8)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool StopRecord();
        
        [DispIdAttribute(9)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool SartShowVideo();
        
        [DispIdAttribute(10)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool StopShowVideo();
        
        /// <summary>
        /// Dispatch matches by DispId, so the lower-case start of this managed name does not matter
        /// to the control.
        /// </summary>
        [DispIdAttribute(11)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int getStatusCode();
        
        /// <summary>
        /// Refresh sits between DispIds 11 and 12 in source order but uses stock -550. Order is
        /// irrelevant on a dispatch interface.
        /// </summary>
        [DispIdAttribute(-550)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void Refresh();
        
        /// <summary>
        /// Dropping ref here would send the values by value, and the control could no longer return
        /// width, height and type to the caller.
        /// </summary>
        [DispIdAttribute(12)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool GetStreamInfo(ref int lwidth, ref int lheight, ref int lstreamtype);

        [DispIdAttribute(13)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int GetFreeDiskSpace([MarshalAsAttribute(UnmanagedType.BStr)] string spath);

        [DispIdAttribute(14)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void SetDiskSpaceLeft(int lSize);
        
        [DispIdAttribute(15)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool BMPToJPEG([MarshalAsAttribute(UnmanagedType.BStr)] string sBMPFile, [MarshalAsAttribute(UnmanagedType.BStr)] string sJPEGFile, short lQuality);

        [DispIdAttribute(16)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool RegCode([MarshalAsAttribute(UnmanagedType.BStr)] string sCode);
        
        /// <summary>
        /// The return attribute is repeated here and on the class member so that both describe the
        /// result as a BSTR.
        /// </summary>
        [DispIdAttribute(17)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAsAttribute(UnmanagedType.BStr)]
        string GetTattedCode();
        
        [DispIdAttribute(18)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool AddTmepRecordTime(short timespan);
        
        [DispIdAttribute(19)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int EMAXGetLastError();
        
        /// <summary>
        /// EMAXInit returns an int, while EMAXCleanup below returns nothing. Nothing in these
        /// declarations enforces calling one before the other.
        /// </summary>
        [DispIdAttribute(20)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int EMAXInit();
        
        [DispIdAttribute(21)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void EMAXCleanup();
        
        [DispIdAttribute(22)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void EMAXSearchDevice(short iSearchTime);
        
        /// <summary>
        /// iWaiTtime is a short, so a wait above 32767 cannot be expressed.
        /// </summary>
        [DispIdAttribute(23)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        int EMAXSetConfigOverNet([MarshalAsAttribute(UnmanagedType.BStr)] string sTCP, short iWaiTtime);
        
        [DispIdAttribute(24)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAsAttribute(UnmanagedType.BStr)]
        string EMAXGetRTSPInfo();
        
        [DispIdAttribute(25)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool EMAXSetRTSPInfo([MarshalAsAttribute(UnmanagedType.BStr)] string sInfo);
        
        [DispIdAttribute(26)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool EMAXSetTime();
        
        /// <summary>
        /// socketTyle is a short; passing an int needs a cast, and (short)65535 becomes -1.
        /// </summary>
        [DispIdAttribute(27)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool EMAXLogin([MarshalAsAttribute(UnmanagedType.BStr)] string sIP, int HTTPPort, [MarshalAsAttribute(UnmanagedType.BStr)] string sUserName, [MarshalAsAttribute(UnmanagedType.BStr)] string sPassword, short socketTyle);
        
        [DispIdAttribute(28)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool EMAXLogout();
        
        [DispIdAttribute(29)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool EMAXGetLoninDVRInfo(int lInfoVar);
        
        [DispIdAttribute(30)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        [return: MarshalAsAttribute(UnmanagedType.BStr)]
        string EMAXGetOEMInfo();
        
        [DispIdAttribute(31)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool EMAXControlDVR(short lType);
        
        [DispIdAttribute(32)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        bool DriectDrawIsIni();
        
        /// <summary>
        /// Uses the stock AboutBox DispId -552, matching the class member.
        /// </summary>
        [DispIdAttribute(-552)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void AboutBox();
    }

    /// <summary>
    /// Source (outgoing) interface the control uses to raise events. It is listed in
    /// ComSourceInterfaces on IPCStreamClass, and the runtime builds connection-point sinks from
    /// it. A handler is found by DispId alone, so renaming a member is harmless, but changing a
    /// DispId stops that event from arriving.
    /// </summary>
    [ComImport()]
    [GuidAttribute("0F63874B-AFE0-46D8-B307-F99BA1C50250")]
    [TypeLibTypeAttribute(((System.Int16)(4096)))]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DRTSPOCXEvents {
        /// <summary>
        /// The custom events use DispIds 1 to 5 and the stock events use negative numbers, so
        /// declaration order here is not DispId order.
        /// </summary>
        [DispIdAttribute(1)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void CaptureResult(bool bSuccess, [MarshalAsAttribute(UnmanagedType.BStr)] string sName, [MarshalAsAttribute(UnmanagedType.BStr)] string sFailReason);
        
        /// <summary>
        /// The sink converts the VT_BOOL and the two BSTRs into the delegate's bool and strings
        /// before calling handlers.
        /// </summary>
        [DispIdAttribute(2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void RecordResule(bool bSuccess, [MarshalAsAttribute(UnmanagedType.BStr)] string pName, [MarshalAsAttribute(UnmanagedType.BStr)] string FailReason);
        
        /// <summary>
        /// StatusCode arrives as VT_I4 and describle as a BSTR, in that position order.
        /// </summary>
        [DispIdAttribute(3)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void ConnectState(int StatusCode, [MarshalAsAttribute(UnmanagedType.BStr)] string describle);
        
        /// <summary>
        /// -600 is the stock OLE Click DispId, so this is the standard click event rather than a
        /// custom one.
        /// </summary>
        [DispIdAttribute(-600)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void Click();
        
        [DispIdAttribute(-601)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void DblClick();

        /// <summary>
        /// KeyCode is VT_BYREF, so a handler's change travels back to the control. Shift is by
        /// value, and a change to it stays local.
        /// </summary>
        [DispIdAttribute(-602)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void KeyDown(ref System.Int16 KeyCode, System.Int16 Shift);
        
        /// <summary>
        /// KeyPress carries only the by-ref KeyAscii, so a handler can hand a changed value back.
        /// </summary>
        [DispIdAttribute(-603)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void KeyPress(ref System.Int16 KeyAscii);
        
        [DispIdAttribute(-604)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void KeyUp(ref System.Int16 KeyCode, System.Int16 Shift);
        
        /// <summary>
        /// -605 is the stock MouseDown DispId.
        /// </summary>
        [DispIdAttribute(-605)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void MouseDown(short Button, short Shift, [System.Runtime.InteropServices.ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [System.Runtime.InteropServices.ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);
        
        /// <summary>
        /// MouseUp at -607 is listed before MouseMove at -606. Both are the stock mouse numbers,
        /// and the listing order has no effect.
        /// </summary>
        [DispIdAttribute(-607)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void MouseUp(short Button, short Shift, [System.Runtime.InteropServices.ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [System.Runtime.InteropServices.ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);
        
        [DispIdAttribute(-606)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void MouseMove(short Button, short Shift, [System.Runtime.InteropServices.ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [System.Runtime.InteropServices.ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);
        
        /// <summary>
        /// Event DispId 4 is unrelated to StartStream's DispId 4 on _DRTSPOCX, because the numbers
        /// belong to separate interfaces.
        /// </summary>
        [DispIdAttribute(4)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void SearchDVR(short lNum, [MarshalAsAttribute(UnmanagedType.BStr)] string sDVRList);
        
        /// <summary>
        /// Likewise, DispId 5 here does not clash with StopStream's 5. Note that the string comes
        /// before the bool here, unlike CaptureResult.
        /// </summary>
        [DispIdAttribute(5)]
        [MethodImplAttribute(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void LoginDVREvent([MarshalAsAttribute(UnmanagedType.BStr)] string sIP, bool bSuccess);
    }

    /// <summary>
    /// These delegates are marked ComVisible(false) because they are managed-only handler types for
    /// the event sink and are not exported to COM. Each one's parameter list must match its event
    /// in _DRTSPOCXEvents.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DRTSPOCXEvents_CaptureResultEventHandler(bool bSuccess, [MarshalAsAttribute(UnmanagedType.BStr)] string sName, [MarshalAsAttribute(UnmanagedType.BStr)] string sFailReason);

    /// <summary>
    /// Takes no parameters, matching the stock Click event.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DRTSPOCXEvents_ClickEventHandler();
    
    /// <summary>
    /// Parameter types and order must match ConnectState in _DRTSPOCXEvents for the sink to call
    /// it.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DRTSPOCXEvents_ConnectStateEventHandler(int StatusCode, [MarshalAsAttribute(UnmanagedType.BStr)] string describle);
    
    /// <summary>
    /// Takes no parameters, matching the stock DblClick event.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DRTSPOCXEvents_DblClickEventHandler();
    
    /// <summary>
    /// Keeps KeyCode as ref, so an assignment in the handler reaches the control after the handler
    /// returns.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DRTSPOCXEvents_KeyDownEventHandler(ref System.Int16 KeyCode, System.Int16 Shift);
    
    /// <summary>
    /// Keeps KeyAscii as ref for the same write-back reason as KeyDown.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DRTSPOCXEvents_KeyPressEventHandler(ref System.Int16 KeyAscii);
    
    /// <summary>
    /// Same shape as the KeyDown delegate, with KeyCode by ref and Shift by value.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DRTSPOCXEvents_KeyUpEventHandler(ref System.Int16 KeyCode, System.Int16 Shift);
    
    /// <summary>
    /// The string comes first, then the bool, exactly as in the LoginDVREvent member of
    /// _DRTSPOCXEvents.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DRTSPOCXEvents_LoginDVREventEventHandler([MarshalAsAttribute(UnmanagedType.BStr)] string sIP, bool bSuccess);
    
    /// <summary>
    /// Spells out the full ComAliasName namespace, while MouseMove and MouseUp use the short name.
    /// Both name the same attribute.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DRTSPOCXEvents_MouseDownEventHandler(short Button, short Shift, [System.Runtime.InteropServices.ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [System.Runtime.InteropServices.ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);
    
    /// <summary>
    /// ComAliasName keeps the OLE pixel coordinate types, so x and y are in pixels.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DRTSPOCXEvents_MouseMoveEventHandler(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);
    
    /// <summary>
    /// Uses the short ComAliasName, which is in scope through the using directive; the pixel
    /// aliases match MouseDown.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DRTSPOCXEvents_MouseUpEventHandler(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);
    
    /// <summary>
    /// The three arguments arrive as two BSTR strings plus a success flag, each marshalled to a
    /// managed string.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DRTSPOCXEvents_RecordResuleEventHandler(
                bool bSuccess, 
                [MarshalAs(UnmanagedType.BStr)] string pName, 
                [MarshalAs(UnmanagedType.BStr)] string FailReason);
    
    /// <summary>
    /// lNum is a short, so a count above 32767 cannot be passed. sDVRList arrives as one BSTR
    /// string, not as an array of recorders.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DRTSPOCXEvents_SearchDVREventHandler(short lNum, [MarshalAs(UnmanagedType.BStr)] string sDVRList);
}
