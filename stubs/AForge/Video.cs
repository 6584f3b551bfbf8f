// Stand-in for AForge.Video.DirectShow and AForge.Controls.VideoSourcePlayer (USB camera through
// DirectShow, which exists only on Windows). The cameras are the image files in the Cameras folder
// beside this assembly (or the folder named by AFORGE_CAMERAS): each is one camera, named after the
// file, whose every frame is that image. With no file there is no camera.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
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

    /// <summary>The capture devices of a category: one per image file in the cameras folder, its path as moniker.</summary>
    public class FilterInfoCollection : List<FilterInfo>
    {
        public static string Folder = Environment.GetEnvironmentVariable("AFORGE_CAMERAS")
            ?? Path.Combine(Path.GetDirectoryName(typeof(FilterInfoCollection).Assembly.Location), "Cameras");

        public FilterInfoCollection(System.Guid category)
        {
            if (Directory.Exists(Folder))
                AddRange(Directory.GetFiles(Folder).OrderBy(f => f).Select(f => new FilterInfo(Path.GetFileNameWithoutExtension(f), f)));
        }
    }

    /// <summary>A capture device by moniker: it runs while its image file can be read.</summary>
    public class VideoCaptureDevice : IVideoSource
    {
        private bool mRunning;
        public VideoCaptureDevice(string moniker) { Source = moniker; }
        public string Source { get; private set; }
        public bool IsRunning { get { return mRunning && File.Exists(Source); } }
        public void Start() { mRunning = File.Exists(Source); }
        public void SignalToStop() { mRunning = false; }
        public void WaitForStop() { }
        public void Stop() { mRunning = false; }

        /// <summary>The frame the camera sees now.</summary>
        public Bitmap GetFrame()
        {
            using (var image = Image.FromFile(Source)) return new Bitmap(image);
        }
    }
}

namespace AForge.Controls
{
    public class VideoSourcePlayer : Control
    {
        private AForge.Video.IVideoSource mSource;
        public AForge.Video.IVideoSource VideoSource { get { return mSource; } set { mSource = value; Invalidate(); } }
        public bool IsRunning { get { return VideoSource != null && VideoSource.IsRunning; } }
        public Color BorderColor { get; set; }
        public void SignalToStop() { if (VideoSource != null) VideoSource.SignalToStop(); }
        public void WaitForStop() { if (VideoSource != null) VideoSource.WaitForStop(); }
        public void Stop() { if (VideoSource != null) VideoSource.Stop(); }

        /// <summary>The frame shown now, or null when no source runs.</summary>
        public Bitmap GetCurrentVideoFrame()
        {
            var device = VideoSource as AForge.Video.DirectShow.VideoCaptureDevice;
            return IsRunning && device != null ? device.GetFrame() : null;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            using (Bitmap frame = GetCurrentVideoFrame())
                if (frame != null) e.Graphics.DrawImage(frame, ClientRectangle);
        }
    }
}
