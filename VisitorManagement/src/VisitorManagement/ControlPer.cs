using System.Drawing;
using System.Windows.Forms;

namespace VisitorManagement
{
    /// <summary>
    /// Holds a control's size and position both in pixels and as fractions of its form, so the
    /// layout can be rebuilt when the form is resized.
    /// </summary>
    public class ControlPer
    {
        /// <summary>
        /// 控件高度
        /// </summary>
        public int Heigh { get; set; }

        /// <summary>
        /// 控件宽度
        /// </summary>
        public int Width { get; set; }

        /// <summary>
        /// 控件的窗体高度百分比
        /// </summary>
        public float HeighPer { get; set; }

        /// <summary>
        /// 控件的窗体宽度百分比
        /// </summary>
        public float WidthPer { get; set; }

        /// <summary>
        /// 控件的左上角坐标
        /// </summary>
        public Point Location { get; set; }


        /// <summary>
        /// 控件的窗体横坐标百分比
        /// </summary>
        public float XPer { get; set; }

        /// <summary>
        /// 控件的窗体纵坐标百分比
        /// </summary>
        public float YPer { get; set; }
    }


}
