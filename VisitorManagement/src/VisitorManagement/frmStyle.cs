/*
 * Lets a borderless window be dragged by its title bar and side images. Load attaches the same
 * three mouse handlers to those child controls, alongside the ones the designer puts on the form
 * itself. A left press stores an offset and sets formMove, each move then places the window
 * relative to the cursor, and a left release ends the drag.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace VisitorManagement
{
    public partial class frmStyle : BaseForm
    {
        public frmStyle()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Set by a left press and cleared by a left release; moves reposition the form only in
        /// between.
        /// </summary>
        private bool formMove = false;
        private Point formPoint;

        /// <summary>
        /// 获取或设置窗体caption.
        /// </summary>
        public string Caption
        {
            get { return LblTitle.Text; }
            set { LblTitle.Text = value; }
        }

        /// <summary>
        /// Child controls receive mouse events themselves rather than passing them to the form, so
        /// each surface that should start a drag needs the handlers attached.
        /// </summary>
        private void frmStyle_Load(object sender, EventArgs e)
        {
            //增加鼠标移动事件
            this.AddMouseEventOnFormMove(PnlTitleRight);
            this.AddMouseEventOnFormMove(PnlTitleLeft);
            this.AddMouseEventOnFormMove(LblTitle);
            this.AddMouseEventOnFormMove(PicRightImage);
            this.AddMouseEventOnFormMove(PicLeftImage);
            LblTitle.Text = this.Caption;
        }

        /// <summary>
        /// 增加鼠标事件，控制窗体的移动。
        /// </summary>
        /// <param name="o">需要增加事件的对象</param>
        protected void AddMouseEventOnFormMove(Control o)
        {
            o.MouseDown += new MouseEventHandler(this.frmStyle_MouseDown);
            o.MouseMove += new MouseEventHandler(this.frmStyle_MouseMove);
            o.MouseUp += new MouseEventHandler(this.frmStyle_MouseUp);
        }

        /// <summary>
        /// 窗体MouseDown事件.
        /// </summary>
        /// <param name="sender">事件触发对象.</param>
        /// <param name="e">事件参数.</param>
        private void frmStyle_MouseDown(object sender, MouseEventArgs e)
        {
            // The offset is reset on any press made while no drag is active, but only a left press starts a drag.
            if (!this.formMove)
            {
                this.formPoint = new Point();
            }
            if (e.Button == MouseButtons.Left)
            {
                // e.X and e.Y are relative to whichever control raised the event; the offset
                // negates them and subtracts the system frame and caption sizes.
                int xPos = -e.X - SystemInformation.FrameBorderSize.Width;
                int yPos = -e.Y - SystemInformation.CaptionHeight - SystemInformation.FrameBorderSize.Height;
                this.formPoint = new Point(xPos, yPos);
                this.formMove = true;
            }
        }

        /// <summary>
        /// 窗体MouseMove事件.
        /// </summary>
        /// <param name="sender">事件触发对象.</param>
        /// <param name="e">事件参数.</param>
        private void frmStyle_MouseMove(object sender, MouseEventArgs e)
        {
            if (this.formMove)
            {
                Point mousePos = Control.MousePosition;
                // Example: a press at (10, 5) with a 4×4 frame and caption height 23 gives
                // formPoint (-14, -32), so a cursor at (500, 300) puts the form at (493, 299).
                mousePos.Offset(this.formPoint.X + 7, this.formPoint.Y + 31);
                this.Location = mousePos;
            }
        }

        /// <summary>
        /// 窗体MouseUp事件.
        /// </summary>
        /// <param name="sender">事件触发对象.</param>
        /// <param name="e">事件参数.</param>
        private void frmStyle_MouseUp(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                this.formMove = false;
            }
        }
    }
}
