/*
 * Shrinks an encoded image to half its width and height and re-encodes it as JPEG at the given
 * quality. The quality is lowered in steps of 10 until the output fits under size kilobytes. Bytes
 * are decoded to an Image, drawn onto a new bitmap, and saved through the JPEG encoder into a byte
 * array.
 */
using System;
using System.Text;
using System.Drawing;
using System.IO;
using System.Drawing.Imaging;

namespace AccessUploadOfChina.Utility
{
    /// <summary>
    /// 图片处理的相关方法
    /// </summary>
    public class ImageProcess
    {
        //图片处理
        /// <summary>
        /// 图片处理
        /// </summary>
        /// <param name="sFile">源图片</param>
        /// <param name="dFile">目标图片</param>
        /// <param name="flag">图片质量(1~100)</param>
        /// <param name="size">处理后图片大小</param>
        /// <param name="sfsc">不用改变该参数</param>
        /// <returns>返回true是处理成功，否则失败</returns>
        public static bool CompressImage(Byte[] sFile, out Byte[] dFile, int flag = 90, int size = 300, bool sfsc = true)
        {
            //原图片
            Image ioFile = BytesToImage(sFile);

            ImageFormat tFormat = ioFile.RawFormat;

            // The canvas is half the source in each dimension by integer division, so odd sizes
            // round down.
            int dHeight = ioFile.Height / 2;
            int dWidth = ioFile.Width / 2;
            //按比例缩放
            int sW = 0, sH = 0;
            //按比例缩放
            Size tem_size = new Size(ioFile.Width, ioFile.Height);
            //指定高度高于原图高度
            if (tem_size.Width > dHeight || tem_size.Width > dWidth)
            {
                // Both sides share the factor tem_size.Width, so the width-limited branch is taken
                // only when dHeight exceeds dWidth. Example: 800x600 gives dWidth 400 and dHeight
                // 300, so the else branch sets sH to 300 and sW to 800*300/600 = 400.
                if (tem_size.Width * dHeight > tem_size.Width * dWidth)
                {
                    sW = dWidth;
                    sH = (dWidth * tem_size.Height) / tem_size.Width;
                }
                else
                {
                    sH = dHeight;
                    sW = (tem_size.Width * dHeight) / tem_size.Height;
                }
            }
            else
            {
                sW = tem_size.Width;
                sH = tem_size.Height;
            }

            //新建一个bmp图片
            Bitmap ob = new Bitmap(dWidth, dHeight);
            //新建一个画板
            Graphics g = Graphics.FromImage(ob);

            //设置高质量插值法

            //设置高质量,低速度呈现平滑程度
            g.Clear(Color.WhiteSmoke);

            g.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighQuality;

            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;

            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;

            // The scaled image is centred on the canvas, and any leftover margin shows the
            // WhiteSmoke fill.
            g.DrawImage(ioFile, new Rectangle((dWidth - sW) / 2, (dHeight - sH) / 2, sW, sH), 0, 0, ioFile.Width, ioFile.Height, GraphicsUnit.Pixel);

            //释放画板
            g.Dispose();

            //设置压缩的比例
            EncoderParameters ep = new EncoderParameters();
            long[] qy = new long[1];
            qy[0] = flag;//设置压缩的比例1-100
            EncoderParameter eParam = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, qy);
            ep.Param[0] = eParam;
            try
            {
                ImageCodecInfo[] arrayICI = ImageCodecInfo.GetImageEncoders();
                ImageCodecInfo jpegICIinfo = null;

                //设置编码格式为JPEG
                for (int x = 0; x < arrayICI.Length; x++)
                {
                    // The encoder is matched by its description text. If none matches, jpegICIinfo
                    // stays null and the quality-reduction retry below never runs.
                    if (arrayICI[x].FormatDescription.Equals("JPEG"))
                    {
                        jpegICIinfo = arrayICI[x];
                        break;
                    }
                }

                dFile = BitmapToBytes(ob, jpegICIinfo, ep);

                //保存文件大小判断
                if (jpegICIinfo != null && dFile.Length > 1024 * size && flag > 10)
                {
                    flag -= 10;
                    // Re-encodes from the original bytes, not the previous output, at 10 lower
                    // quality and overwrites dFile. For example it goes 90, 80, 70 and so on until
                    // the result is at most size*1024 bytes or quality reaches 10.
                    CompressImage(sFile, out dFile, flag, size, false);
                }

                return true;
            }
            catch
            {
                dFile = null;
                return false;
            }
            finally
            {
                // The decoded source and the canvas are released whether encoding succeeded or
                // not.
                ioFile.Dispose();
                ob.Dispose();
            }
        }

        static Image BytesToImage(byte[] bs)
        {
            MemoryStream ms = new MemoryStream(bs);
            // The MemoryStream is left open because Image.FromStream needs its stream for the
            // image's lifetime.
            return Image.FromStream(ms);
        }

        static byte[] BitmapToBytes(Bitmap b, ImageCodecInfo codec, EncoderParameters ep)
        {
            MemoryStream ms = new MemoryStream();
            b.Save(ms, codec, ep);
            return ms.ToArray();
        }
    }
}
