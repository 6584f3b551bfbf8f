// Stand-in for the RTSP camera ActiveX control (COM class 250C05C2-..., IPCStreamLib._DRTSPOCX),
// which cannot run outside Windows. Compiled as source into AxIPCStreamLib and created by the
// AxHost stand-in. It plays nothing: it keeps the stream it is given, reports it on the control's
// surface and in the ConnectState event, and answers the other calls as an idle control would.
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using IPCStreamLib;

namespace AxIPCStreamLib
{
    [Guid("250C05C2-74CB-4316-AD90-0ACF436673EB")]
    internal sealed class RTSPControl : _DRTSPOCX, IActiveXStandIn
    {
        Control host;
        _DRTSPOCXEvents sink;
        string url;
        int status;

        public Control Host { set { host = value; } }
        public object Sink { set { sink = value as _DRTSPOCXEvents; } }

        /// <summary>What the control shows: the stream it was given, or that it has none.</summary>
        public override string ToString()
        {
            return url == null ? "RTSP: no stream" : "RTSP: " + url;
        }

        void Report(int code, string text)
        {
            status = code;
            if (host != null) host.Invalidate();
            if (sink != null) sink.ConnectState(code, text);
        }

        public bool StartStream(string sURL) { url = sURL; Report(1, sURL); return true; }
        public bool StopStream() { url = null; Report(0, string.Empty); return true; }
        public bool GetCapture(string spath, string pID, bool bSaveJPG, short lQuality) { return false; }
        public bool StartRecord(string spath, string sID, short timespan) { return false; }
        public bool StopRecord() { return true; }
        public bool SartShowVideo() { return url != null; }
        public bool StopShowVideo() { return true; }
        public int getStatusCode() { return status; }
        public void Refresh() { if (host != null) host.Invalidate(); }
        public bool GetStreamInfo(ref int lwidth, ref int lheight, ref int lstreamtype) { return false; }
        public int GetFreeDiskSpace(string spath)
        {
            try { return (int)Math.Min(int.MaxValue, new DriveInfo(Path.GetFullPath(spath)).AvailableFreeSpace >> 20); }
            catch (Exception) { return 0; }
        }
        public void SetDiskSpaceLeft(int lSize) { }
        public bool BMPToJPEG(string sBMPFile, string sJPEGFile, short lQuality) { return false; }
        public bool RegCode(string sCode) { return false; }
        public string GetTattedCode() { return string.Empty; }
        public bool AddTmepRecordTime(short timespan) { return false; }
        public int EMAXGetLastError() { return 0; }
        public int EMAXInit() { return 0; }
        public void EMAXCleanup() { }
        public void EMAXSearchDevice(short iSearchTime) { }
        public int EMAXSetConfigOverNet(string sTCP, short iWaiTtime) { return 0; }
        public string EMAXGetRTSPInfo() { return string.Empty; }
        public bool EMAXSetRTSPInfo(string sInfo) { return false; }
        public bool EMAXSetTime() { return false; }
        public bool EMAXLogin(string sIP, int HTTPPort, string sUserName, string sPassword, short socketTyle) { return false; }
        public bool EMAXLogout() { return true; }
        public bool EMAXGetLoninDVRInfo(int lInfoVar) { return false; }
        public string EMAXGetOEMInfo() { return string.Empty; }
        public bool EMAXControlDVR(short lType) { return false; }
        public bool DriectDrawIsIni() { return false; }
        public void AboutBox() { }
    }
}
