// Stand-in for the Windows Image Acquisition COM interop (WIA 2.0, scanners), which exists only on
// Windows. The device manager lists no scanner here, and the acquire dialog returns no image.
using System.Collections.Generic;

namespace WIA
{
    public enum WiaDeviceType { UnspecifiedDeviceType = 0, ScannerDeviceType = 1, CameraDeviceType = 2, VideoDeviceType = 3 }
    public enum WiaImageIntent { UnspecifiedIntent = 0, ColorIntent = 1, GrayscaleIntent = 2, TextIntent = 4 }
    public enum WiaImageBias { MinimizeSize = 65536, MaximizeQuality = 131072 }

    public interface DeviceManager { List<DeviceInfo> DeviceInfos { get; } }
    public class DeviceManagerClass : DeviceManager
    {
        private readonly List<DeviceInfo> mInfos = new List<DeviceInfo>();
        public List<DeviceInfo> DeviceInfos { get { return mInfos; } }
    }

    public class DeviceInfo
    {
        public WiaDeviceType Type { get; set; }
        public Device Connect() { return new Device(); }
    }

    public class Device
    {
        /// <summary>The device's items, numbered from 1 as in WIA.</summary>
        public Dictionary<int, Item> Items { get; } = new Dictionary<int, Item> { { 1, new Item() } };
    }

    public class Item { }

    public class Vector { public object BinaryData { get; set; } }

    public class ImageFile { public Vector FileData { get; set; } }

    public interface CommonDialog
    {
        ImageFile ShowAcquireImage(WiaDeviceType deviceType, WiaImageIntent intent, WiaImageBias bias,
            string formatID, bool alwaysSelectDevice, bool useCommonUI, bool cancelError);
    }

    public class CommonDialogClass : CommonDialog
    {
        public ImageFile ShowAcquireImage(WiaDeviceType deviceType, WiaImageIntent intent, WiaImageBias bias,
            string formatID, bool alwaysSelectDevice, bool useCommonUI, bool cancelError)
        {
            return null;
        }
    }
}
