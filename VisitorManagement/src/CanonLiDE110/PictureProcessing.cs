/*
 * Cleans up a scanned page held in the public bitmap field. GetPicValid whitens a 20-pixel frame,
 * estimates the skew angle from the edges of the dark content, rotates to undo it, and crops to
 * the dark content. The order matters because GetPositiveSlopePoint sets beginRow, which the
 * negative-edge scan and the crop then use as their starting row. Rotation and cropping replace
 * the bitmap field with a new Bitmap, so callers should read the field after GetPicValid returns.
 * The elapsed time of each stage is written to the console.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Drawing.Drawing2D;

namespace CanonLiDE110
{
    public class PictureProcessing
    {
        /// <summary>
        /// The given bitmap is stored as is. The border clearing in GetPicValid then edits this
        /// same object before later steps replace it.
        /// </summary>
        public PictureProcessing(Bitmap bitmap)
        {
            this.bitmap = bitmap;
        }

        public void GetPicValid()
        {
            DateTime startTime = DateTime.Now;
            //清理边框
            ClearPicBorder();
            // The printed figure joins the Seconds and Milliseconds components, so 1 s 50 ms
            // prints as 1.50, not 1.050.
            Console.WriteLine("清理边框用了" + (DateTime.Now - startTime).Seconds + "." + (DateTime.Now - startTime).Milliseconds);

            startTime = DateTime.Now;
            //获取倾斜角度
            double angle = GetAngle();
            Console.WriteLine("获取角度用了" + (DateTime.Now - startTime).Seconds + "." + (DateTime.Now - startTime).Milliseconds);

            startTime = DateTime.Now;
            //旋转图像
            this.Rotate(angle);
            Console.WriteLine("旋转角度用了" + (DateTime.Now - startTime).Seconds + "." + (DateTime.Now - startTime).Milliseconds);

            startTime = DateTime.Now;
            //修建图像
            ProcessImage();
            Console.WriteLine("图像处理用了" + (DateTime.Now - startTime).Seconds + "." + (DateTime.Now - startTime).Milliseconds);


        }

        /// <summary>
        /// 图像处理
        /// </summary>
        private void ProcessImage()
        {
            // Scans every second row and column from beginRow and grows a bounding box around
            // pixels whose red channel is below 120. Once dark content has been seen, iY counts
            // consecutive scanned rows without a dark pixel. More than 100 such rows, about 200
            // pixel rows, ends the scan early.
            int iY = 0;
            bool flag1 = true, flag2 = false;
            int iLeft = 120;
            int iMinX = bitmap.Width;
            int iMinY = bitmap.Height;
            int iMaxX = 0;
            int iMaxY = 0;

            for (int y = beginRow; y < bitmap.Height; y += 2)
            {
                for (int x = 0; x < bitmap.Width; x += 2)
                {
                    //是黑点
                    if (bitmap.GetPixel(x, y).R < iLeft)
                    {
                        flag2 = true;
                        flag1 = false;
                        if (iMinX > x)
                            iMinX = x;
                        if (iMinY > y)
                            iMinY = y;
                        if (iMaxX < x)
                            iMaxX = x;
                        if (iMaxY < y)
                            iMaxY = y;
                    }
                }
                if (flag2)
                {
                    if (flag1)
                    {
                        iY++;
                        if (iY > 100)
                        {
                            break;
                        }
                    }
                    else
                    {
                        flag1 = true;
                        iY = 0;
                    }

                }
            }
            // The box is padded by 5 pixels on each side. For example, iMinX 40 and iMaxX 139 give
            // X 35 and width 110.
            Rectangle rect = new Rectangle(iMinX - 5, iMinY - 5, iMaxX - iMinX + 1 + 10, iMaxY + 10 - iMinY + 1);
            // If no dark pixel was found, iMaxX and iMaxY stay 0 and no crop is made.
            if (iMaxX > 0 && iMaxY > 0)
            {
                try
                {
                    // If Clone throws, for instance because the padded box reaches past an image
                    // edge, the empty catch keeps the uncropped bitmap.
                    Bitmap cropped = bitmap.Clone(rect, bitmap.PixelFormat);
                    // The old bitmap is disposed only after the copy exists, since Clone reads
                    // from it.
                    bitmap.Dispose();
                    bitmap = cropped;
                }
                catch
                { }
            }
        }

        /// <summary>
        /// 获取倾斜角度
        /// </summary>
        private double GetAngle()
        {
            // Both edges are measured, and the one whose last fitted window held more points wins,
            // with a tie going to the negative edge. The result is 0 when neither edge produced a
            // slope.
            int nPositive, nNegative;

            //取正斜率
            double anglePositive = GetPositiveSlopeAngle(out nPositive);
            //取负斜率
            double angleMinus = GetNegativeSlopeAngle(out nNegative);
            double angle = 0;
            if (angleMinus != 0 || anglePositive != 0)
            {
                if (nPositive > nNegative)
                    angle = anglePositive;
                else
                    angle = angleMinus;
            }
            return angle;
        }

        /// <summary>
        /// 取负斜率
        /// </summary>
        private double GetNegativeSlopeAngle(out int n)
        {
            Point[] points = GetNegativeSlopePoint();
            double angle = GetSlopeByPoints(points, out n);
            if (angle != 0)
            {
                // Converts the fitted slope dy/dx to degrees, so a slope of 1 gives 45.
                return Math.Atan(angle) / Math.PI * 180;
            }
            return 0;
        }

        /// <summary>
        /// 取正斜率
        /// </summary>
        private double GetPositiveSlopeAngle(out int n)
        {
            Point[] points = GetPositiveSlopePoint();
            double angle = GetSlopeByPoints(points, out n);
            if (angle != 0)
            {
                return Math.Atan(angle) / Math.PI * 180;
            }
            return 0;
        }

        /// <summary>
        /// 或取波形斜率
        /// </summary>
        private double GetSlopeByPoints(Point[] point, out int n)
        {
            // Walks the points in windows of 10 and fits a least-squares line to each window.
            // While a window's correlation magnitude exceeds 0.99, the window grows by 10 points
            // from the same start and the slope is refitted. Before any fit succeeds, a failing
            // window slides forward by 10. After a fit, the first failing window ends the search.
            // n ends as the width of the last window tried. With fewer than 10 points the loop
            // never runs and the result is 0.
            double dSlope = 0;
            int beginIndex = 0;
            int endIndex = 10;
            n = endIndex - beginIndex;

            while (endIndex <= point.Length)
            {
                int xSum = 0;
                int ySum = 0;
                long xySum = 0;
                long xQuadSum = 0;
                double dividend = 0;
                double dividendX = 0;
                double dividendY = 0;
                for (int i = beginIndex; i < endIndex; i++)
                {
                    xSum += point[i].X;
                    ySum += point[i].Y;
                }

                double averX = (double)xSum / (double)n;
                double averY = (double)ySum / (double)n;

                for (int j = beginIndex; j < endIndex; j++)
                {
                    dividend += (point[j].X - averX) * (point[j].Y - averY);
                    dividendX += (point[j].X - averX) * (point[j].X - averX);
                    dividendY += (point[j].Y - averY) * (point[j].Y - averY);
                }

                // This is the Pearson correlation of the window, and above 0.99 means the points
                // lie almost on a straight line. A window with constant X or Y gives NaN here,
                // which fails the test.
                if (Math.Abs(dividend / (Math.Sqrt(dividendX) * Math.Sqrt(dividendY))) > 0.99)
                {
                    for (int k = beginIndex; k < endIndex; k++)
                    {
                        xySum += (long)point[k].X * point[k].Y;
                        xQuadSum += (long)point[k].X * point[k].X;
                    }
                    //斜率
                    dSlope = (xySum - (double)n * averX * averY) / (xQuadSum - ((double)n * (averX * averX)));
                    endIndex += 10;
                    n = endIndex - beginIndex;
                    continue;
                }
                else
                {
                    // Once some window has fitted, a break in linearity ends the edge instead of
                    // skipping past it.
                    if (dSlope != 0)
                        break;

                    beginIndex += 10;
                    endIndex += 10;
                }
            }

            return dSlope;
        }

        /// <summary>
        /// 获取负斜率的点
        /// </summary>
        private Point[] GetNegativeSlopePoint()
        {
            // From beginRow down, collects the leftmost pixel with red below 128 in each row, up
            // to 100 rows. Rows with no dark pixel add nothing.
            int iLeft = 128;
            List<Point> pts = new List<Point>();
            for (int y = beginRow; y < bitmap.Height; y++)
            {
                for (int x = 0; x < bitmap.Width; x++)
                {
                    if (bitmap.GetPixel(x, y).R < iLeft)
                    {
                        if (pts.Count < 100)
                        {
                            pts.Add(new Point(x, y));
                            break;
                        }
                        else
                        {
                            return pts.ToArray();
                        }
                    }
                }
            }
            return pts.ToArray();
        }

        /// <summary>
        /// 获取正斜率的点
        /// </summary>
        private Point[] GetPositiveSlopePoint()
        {
            // Scans right to left for the rightmost dark pixel in each row. Rows and columns are
            // stepped by 2 until the first dark pixel, then rows by 1. beginRow is set only while
            // still 0, so the row of the first hit becomes the start row shared with the other
            // scans.
            int iLeft = 128;
            int iInc = 2;
            List<Point> pts = new List<Point>();
            for (int y = 0; y < bitmap.Height; y += iInc)
            {
                for (int x = bitmap.Width - 1; x > 0; x -= iInc)
                {
                    if (bitmap.GetPixel(x, y).R < iLeft)
                    {
                        iInc = 1;
                        if (pts.Count < 100)
                        {
                            if (beginRow == 0)
                            {
                                beginRow = y;
                            }

                            pts.Add(new Point(x, y));
                            break;
                        }
                        else
                        {
                            return pts.ToArray();
                        }
                    }
                }
            }
            return pts.ToArray();
        }

        /// <summary>
        /// 清理图像边缘的黑点
        /// </summary>
        private void ClearPicBorder()
        {
            // Paints the 20 leftmost and rightmost columns white, then the top and bottom 20 rows,
            // so edge shadows from the scan are not taken as content. The bitmap must be at least
            // 20 pixels in each direction for these SetPixel coordinates to stay inside it.
            for (int x = 0; x < 20; x++)
            {
                for (int y = 0; y < bitmap.Height; y++)
                {
                    bitmap.SetPixel(x, y, Color.FromArgb(255, 255, 255));
                    bitmap.SetPixel(bitmap.Width - 1 - x, y, Color.FromArgb(255, 255, 255));
                }
            }
            for (int y = 0; y < 20; y++)
            {
                for (int x = 19; x < bitmap.Width - 19; x++)
                {
                    bitmap.SetPixel(x, y, Color.FromArgb(255, 255, 255));
                    bitmap.SetPixel(x, bitmap.Height - 1 - y, Color.FromArgb(255, 255, 255));
                }
            }
        }

        /// <summary>
        /// 按角度旋转图像
        /// </summary>
        /// <param name="angle">旋转角度</param>
        private void Rotate(double angle)
        {
            // The new canvas is sized to the rotated bounding box. For a 100x50 image turned 90
            // degrees, W and H come out near 50 and 100.
            angle = angle % 360;
            //弧度转换
            double radian = angle * Math.PI / 180.0;
            double cos = Math.Cos(radian);
            double sin = Math.Sin(radian);
            //原图的宽和高
            int w = bitmap.Width;
            int h = bitmap.Height;
            int W = (int)(Math.Max(Math.Abs(w * cos - h * sin), Math.Abs(w * cos + h * sin)));
            int H = (int)(Math.Max(Math.Abs(w * sin - h * cos), Math.Abs(w * sin + h * cos)));
            //目标位图
            Bitmap dsImage = new Bitmap(W, H);
            Graphics g = Graphics.FromImage(dsImage);
            g.Clear(Color.FromArgb(255, 255, 255));
            g.InterpolationMode = InterpolationMode.Bilinear;
            g.SmoothingMode = SmoothingMode.HighQuality;
            //计算偏移量
            Point Offset = new Point((W - w) / 2, (H - h) / 2);
            //构造图像显示区域：让图像的中心与窗口的中心点一致
            Rectangle rect = new Rectangle(Offset.X, Offset.Y, w, h);
            Point center = new Point(rect.X + rect.Width / 2, rect.Y + rect.Height / 2);
            g.TranslateTransform(center.X, center.Y);
            // Rotating by 360 − angle about the image centre equals a turn of −angle, which undoes
            // the measured skew. The earlier white clear fills the uncovered corners.
            g.RotateTransform((float)(360 - angle));
            //恢复图像在水平和垂直方向的平移
            g.TranslateTransform(-center.X, -center.Y);
            g.DrawImage(bitmap, rect);
            //重至绘图的所有变换
            g.ResetTransform();
            g.Save();
            g.Dispose();
            bitmap = dsImage;
        }

        /// <summary>
        /// Holds the first row with a dark pixel, found by GetPositiveSlopePoint. It stays 0 until
        /// then, so the other scans start at the top if that scan has not run.
        /// </summary>
        private int beginRow;

        /// <summary>
        /// 存储图像信息的Bitmap
        /// </summary>
        public Bitmap bitmap;
    }
}
