/*
 * Maps a visitor's registration time and photo type to a JPEG path under the program folder, with
 * one folder per type and per day. GetPicturePath creates that folder so the file can be written.
 * FindPicture only checks whether the file already exists.
 */
using System;
using System.IO;

namespace VisitorManagement.TOOL
{
    /// <summary>
    /// 访客照片的保存位置：证件照（1）存于CardImg，现场照（2）存于PersonImg，
    /// 按登记时间分日期目录、以登记时间命名
    /// </summary>
    public static class PictureUtil
    {
        private static string GetFolder(DateTime time, int type)
        {
            // Only 1 selects CardImg; 2, 0 or any other value falls through to PersonImg.
            string folder = type == 1 ? "CardImg" : "PersonImg";
            return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, folder, time.ToString("yyyyMMdd"));
        }

        /// <summary>
        /// 返回保存照片的文件路径，目录不存在时创建
        /// </summary>
        public static string GetPicturePath(DateTime time, int type)
        {
            string folder = GetFolder(time, type);
            Directory.CreateDirectory(folder);
            // The file name has one-second resolution, so two photos of the same type taken within
            // one second share a path.
            return Path.Combine(folder, time.ToString("yyyyMMddHHmmss") + ".jpg");
        }

        /// <summary>
        /// 返回该登记时间的照片文件，不存在时返回空字符串
        /// </summary>
        public static string FindPicture(DateTime time, int type)
        {
            string file = Path.Combine(GetFolder(time, type), time.ToString("yyyyMMddHHmmss") + ".jpg");
            return File.Exists(file) ? file : string.Empty;
        }
    }
}
