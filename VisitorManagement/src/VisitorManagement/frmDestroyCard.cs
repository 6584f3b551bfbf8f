/*
 * Polls the card reader through frmMainUI every 300 ms until it reports a nonzero card ID. It then
 * stops polling and asks CardBLL to resolve the card into its visitor, card and visit records.
 * Only a successful lookup enables the destroy button, which calls LoseCard with those records,
 * writes a system log entry and sets LostCard for the caller to read after the dialog closes. Any
 * other lookup result only shows a message.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    /// <summary>
    /// 注销卡（访客还卡）：等待发卡器读到卡号，显示持卡访客，确认后收回卡片
    /// </summary>
    public class frmDestroyCard : frmStyle
    {
        private frmMainUI fmUI;
        private CardBLL bll = new CardBLL();
        /// <summary>
        /// visitor, card and visitTimes are filled by reference in the tick handler and read by
        /// btnDestroy_Click, which is enabled only after a Succeed result has set them.
        /// </summary>
        private Model.Visitor visitor;
        private Model.Card card;
        private VisitTimes visitTimes;
        private Label labTip;
        private Label labInfo;
        private DevComponents.DotNetBar.ButtonX btnDestroy;
        private DevComponents.DotNetBar.ButtonX btnCancel;
        private Timer tmrReadCard;

        /// <summary>
        /// 是否收回了卡片
        /// </summary>
        public bool LostCard { get; private set; }

        public frmDestroyCard(frmMainUI fmUI)
        {
            this.fmUI = fmUI;
            InitializeComponent();
            UpdateTexts();
        }

        public override void UpdateTexts()
        {
            this.Caption = I18N.GetString("注销卡");
            labTip.Text = I18N.GetString(labTip.Text);
            btnDestroy.Text = I18N.GetString(btnDestroy.Text);
            btnCancel.Text = I18N.GetString(btnCancel.Text);
        }

        /// <summary>
        /// 读到卡号后检查卡片，显示持卡访客
        /// </summary>
        private void tmrReadCard_Tick(object sender, EventArgs e)
        {
            uint cardID = fmUI.GetReaderCard();
            // A zero ID means no card has been read yet, so the timer keeps ticking until one is.
            if (cardID == 0) return;
            // Stopping before the lookup means each dialog handles one card. A rejected card is
            // not retried, so the form must be reopened to try another.
            tmrReadCard.Stop();
            switch (bll.UnpinlessCard(cardID, ref visitor, ref card, ref visitTimes))
            {
                case CardReaderEnum.Succeed:
                    labTip.Text = I18N.GetString("卡号：") + card.CardID;
                    labInfo.Text = I18N.GetString("姓名：") + visitor.Name + "\r\n"
                        + I18N.GetString("登记时间：") + card.CheckInTime.ToString("yyyy/MM/dd HH:mm:ss");
                    btnDestroy.Enabled = true;
                    break;
                case CardReaderEnum.CardNotUsing:
                    labTip.Text = I18N.GetString("此卡未使用！");
                    break;
                case CardReaderEnum.CardLosing:
                    labTip.Text = I18N.GetString("此卡已挂失！");
                    break;
                case CardReaderEnum.BlackCard:
                    labTip.Text = I18N.GetString("此卡为黑名单卡！");
                    break;
                default:
                    labTip.Text = I18N.GetString("此卡不是本系统的卡！");
                    break;
            }
        }

        private void btnDestroy_Click(object sender, EventArgs e)
        {
            if (bll.LoseCard(card.CardID, card.ID, visitor.ID))
            {
                new SystemLogBLL().DestroyCard(visitor.Name, card.CardID);
                LostCard = true;
                MessageBox.Show(I18N.GetString("注销成功！"), I18N.GetString("提示"));
                this.Close();
            }
            else
            {
                MessageBox.Show(I18N.GetString("注销失败！"), I18N.GetString("提示"));
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void InitializeComponent()
        {
            this.labTip = new Label();
            this.labInfo = new Label();
            this.btnDestroy = new DevComponents.DotNetBar.ButtonX();
            this.btnCancel = new DevComponents.DotNetBar.ButtonX();
            this.tmrReadCard = new Timer();
            this.SuspendLayout();
            this.labTip.Text = "请在发卡器上放卡……";
            this.labTip.Location = new Point(20, 50);
            this.labTip.Size = new Size(320, 25);
            this.labTip.TextAlign = ContentAlignment.MiddleCenter;
            this.labInfo.Location = new Point(20, 80);
            this.labInfo.Size = new Size(320, 45);
            this.labInfo.TextAlign = ContentAlignment.MiddleCenter;
            this.btnDestroy.Name = "btnDestroy";
            this.btnDestroy.Text = "注销";
            this.btnDestroy.Enabled = false;
            this.btnDestroy.Location = new Point(80, 135);
            this.btnDestroy.Size = new Size(90, 28);
            this.btnDestroy.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnDestroy.Click += new EventHandler(this.btnDestroy_Click);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Text = "取消";
            this.btnCancel.Location = new Point(190, 135);
            this.btnCancel.Size = new Size(90, 28);
            this.btnCancel.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);
            this.tmrReadCard.Interval = 300;
            this.tmrReadCard.Enabled = true;
            this.tmrReadCard.Tick += new EventHandler(this.tmrReadCard_Tick);
            this.Controls.Add(this.labTip);
            this.Controls.Add(this.labInfo);
            this.Controls.Add(this.btnDestroy);
            this.Controls.Add(this.btnCancel);
            this.ClientSize = new Size(360, 185);
            this.Name = "frmDestroyCard";
            this.ResumeLayout(false);
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            // The timer is disposed when the form closes, so no further ticks call into frmMainUI.
            tmrReadCard.Dispose();
            base.OnFormClosed(e);
        }
    }
}
