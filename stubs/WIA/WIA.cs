// Stand-in for the Windows Image Acquisition COM interop (WIA 2.0, scanners), which exists only on
// Windows. The scanner is the image file Scan.png beside this assembly (or the file named by
// WIA_SCAN): while it exists the device manager lists one scanner, and acquiring returns its bytes.
using System;
using System.Collections.Generic;
using System.IO;

namespace WIA
{
    public enum WiaDeviceType { UnspecifiedDeviceType = 0, ScannerDeviceType = 1, CameraDeviceType = 2, VideoDeviceType = 3 }
    public enum WiaImageIntent { UnspecifiedIntent = 0, ColorIntent = 1, GrayscaleIntent = 2, TextIntent = 4 }
    public enum WiaImageBias { MinimizeSize = 65536, MaximizeQuality = 131072 }

    public interface DeviceManager { List<DeviceInfo> DeviceInfos { get; } }
    public class DeviceManagerClass : DeviceManager
    {
        /// <summary>The page lying on the scanner.</summary>
        public static string ScanFile = Environment.GetEnvironmentVariable("WIA_SCAN")
            ?? Path.Combine(Path.GetDirectoryName(typeof(DeviceManagerClass).Assembly.Location), "Scan.png");

        public List<DeviceInfo> DeviceInfos
        {
            get
            {
                var infos = new List<DeviceInfo>();
                if (File.Exists(ScanFile)) infos.Add(new DeviceInfo { Type = WiaDeviceType.ScannerDeviceType });
                return infos;
            }
        }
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
            if (!File.Exists(DeviceManagerClass.ScanFile)) return null;
            return new ImageFile { FileData = new Vector { BinaryData = File.ReadAllBytes(DeviceManagerClass.ScanFile) } };
        }
    }
}
