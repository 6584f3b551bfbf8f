// Stand-in for AForge.Video.DirectShow and AForge.Controls.VideoSourcePlayer (USB camera through
// DirectShow, which exists only on Windows). No camera is attached here: the device list is empty,
// and a player shows a video source only when it is running.
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace AForge.Video
{
    public interface IVideoSource
    {
        bool IsRunning { get; }
        void Start();
        void SignalToStop();
        void WaitForStop();
        void Stop();
    }
}

namespace AForge.Video.DirectShow
{
    public static class FilterCategory
    {
        public static readonly System.Guid VideoInputDevice = new System.Guid("860BB310-5D01-11D0-BD3B-00A0C911CE86");
    }

    public class FilterInfo
    {
        public FilterInfo(string name, string moniker) { Name = name; MonikerString = moniker; }
        public string Name { get; private set; }
        public string MonikerString { get; private set; }
    }

    /// <summary>The capture devices of a category; none are present here.</summary>
    public class FilterInfoCollection : List<FilterInfo>
    {
        public FilterInfoCollection(System.Guid category) { }
    }

    /// <summary>A capture device by moniker. Without DirectShow it never starts running.</summary>
    public class VideoCaptureDevice : IVideoSource
    {
        public VideoCaptureDevice(string moniker) { Source = moniker; }
        public string Source { get; private set; }
        public bool IsRunning { get { return false; } }
        public void Start() { }
        public void SignalToStop() { }
        public void WaitForStop() { }
        public void Stop() { }
    }
}

namespace AForge.Controls
{
    public class VideoSourcePlayer : Control
    {
        public AForge.Video.IVideoSource VideoSource { get; set; }
        public bool IsRunning { get { return VideoSource != null && VideoSource.IsRunning; } }
        public Color BorderColor { get; set; }
        public void SignalToStop() { if (VideoSource != null) VideoSource.SignalToStop(); }
        public void WaitForStop() { if (VideoSource != null) VideoSource.WaitForStop(); }
        public void Stop() { if (VideoSource != null) VideoSource.Stop(); }
        /// <summary>The frame shown now, or null when no source runs.</summary>
        public Bitmap GetCurrentVideoFrame() { return null; }
    }
}
