namespace IPCStreamLib
{
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComAliasName keeps the OLE pixel coordinate types, so x and y are in pixels.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DRTSPOCXEvents_MouseMoveEventHandler(short Button, short Shift, [ComAliasName("stdole.OLE_XPOS_PIXELS")] int x, [ComAliasName("stdole.OLE_YPOS_PIXELS")] int y);
    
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
