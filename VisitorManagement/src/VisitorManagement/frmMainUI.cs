/*
 * Drives the visitor registration screen. It shows a live camera view, captures the visitor's ID
 * by second-generation ID card reader or by scanner, issues access cards to a chosen permission
 * group, and prints a visitor slip. Check-in finds a card issuer asynchronously, opens its
 * connection and routes its card records into WatchEvent, which stores the card number in
 * mReaderCard; the team buttons then send a card-select command, wait briefly and issue the card
 * through MainBLL. Registration state lives in shared fields (mVisitorDetail, mVisitRegDeatil,
 * mPVisitor, cardsnum) and in a countdown held only as labSecond's text. btnComplete_Click ends a
 * registration whether it is clicked, times out, the form closes or the MaxCard limit is reached,
 * and it prints on a background task that ClearVisitorDetail waits for before reusing the slip
 * data. Timers set up the camera and thumbnail strip after startup and check for expired cards
 * each minute.
 */
#define TRACE

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading.Tasks;
using System.Windows.Forms;
using AForge.Video.DirectShow;
using VisitorManagement.Properties;
using VisitorManagement.TOOL;
using Microsoft.Reporting.WinForms;
using FCARD.Common.Extensions;
using FCardCDrive.Connect;
using FCardCDrive.RuleOrCommand.Command;
using FCardCDrive.RuleOrCommand.Common;
using System.Xml.Linq;
using System.Drawing.Imaging;
using System.Text.RegularExpressions;
using System.Xml;

namespace VisitorManagement
{
    public class frmMainUI : BaseForm
    {
        /// <summary>
        /// Permission-group names from PermissionBLL, with blanks replaced; indexes 0 to 3 label
        /// btnTeam1 to btnTeam4.
        /// </summary>
        private string[] teamName;
        /// <summary>
        /// Name of the DirectShow video device to open; LoadCamera overwrites it with the first
        /// device's name when no device matches.
        /// </summary>
        private string mUSBVideoName;
        private FilterInfoCollection videoDevices;
        /// <summary>
        /// Maximum number of cards per registration, from the MaxCard setting, or int.MaxValue when
        /// unlimited; it is compared against cardsnum after each successful issue.
        /// </summary>
        private int Cards;
        /// <summary>
        /// Last temporary-group dialog opened; btnComplete_Click closes it if set.
        /// </summary>
        private frmTemporaryTeam ft;
        private MainBLL bll = new MainBLL();
        /// <summary>
        /// Timestamp of the current registration, reset by each ID-card or scanner capture and
        /// passed to PictureUtil so the face and card pictures share it.
        /// </summary>
        private DateTime VisitorRegTime = DateTime.Now;
        /// <summary>
        /// Card number parsed by WatchEvent from the last reader record; 0 means no card has been
        /// read since the last reset.
        /// </summary>
        private uint mReaderCard;
        /// <summary>
        /// Kept between 2 and 4 by LoadReaderPar; it is the number of trailing id bytes that
        /// WatchEvent turns into the card number.
        /// </summary>
        private int mReaderBytes; //读取Card字节
        /// <summary>
        /// Twelve thumbnail panels built once by CreateMiniBox; the field stays null until the
        /// first TmrLoadCamera tick.
        /// </summary>
        private Panel[] mMiniBoxs;
        /// <summary>
        /// Single picture viewer, created on the first thumbnail click and reused after that.
        /// </summary>
        private frmPicture fp;
        /// <summary>
        /// Path of the saved face photo for the current registration; it is emptied when a capture
        /// fails and its file is deleted on a retake.
        /// </summary>
        private string VisitorFaceFile;
        private Random rd = new Random();
        /// <summary>
        /// Fields for the printed slip, filled during registration, read by GetReport on the print
        /// task, and cleared by ClearVisitorDetail.
        /// </summary>
        private PrintVisitorInfo mPVisitor;
        /// <summary>
        /// First card issuer found by MainBLL.SearchReader; its COM and Addr build the ConnectInfo
        /// that SearchCard uses.
        /// </summary>
        private ReaderDetial mReader;
        /// <summary>
        /// Visitor and visit records filled by the ID-card or scanner path; null means no visitor
        /// is pending, so btnComplete_Click skips proofreading and printing.
        /// </summary>
        private Model.Visitor mVisitorDetail;
        private VisitTimes mVisitRegDeatil;
        /// <summary>
        /// Number of cards issued in the current registration; btnComplete_Click resets it to 0.
        /// </summary>
        private int cardsnum;
        /// <summary>
        /// Printer name from PrintDocumentDrive; PrintVisitor needs an exact match in the installed
        /// printer list.
        /// </summary>
        private string mPrintDriveName;
        /// <summary>
        /// "B7" or "72mm" selects the report layout; any other value falls back to B7.
        /// </summary>
        private string mPrintPaper;
        /// <summary>
        /// False until the first TmrLoadCamera tick has built the thumbnails and opened the camera.
        /// </summary>
        private bool mIniCamera;
        private bool mPrintDocument;
        /// <summary>
        /// Last print task; ClearVisitorDetail waits on it so mPVisitor is not cleared while the
        /// slip is still being built.
        /// </summary>
        private Task mPrintTask;

        private System.ComponentModel.IContainer components;
        public DevComponents.DotNetBar.Bar bar1;
        private DevComponents.DotNetBar.ButtonItem btnCheckIn;
        private DevComponents.DotNetBar.ButtonItem btnDestroyCard;
        private DevComponents.DotNetBar.ButtonItem btnQueryForVisitor;
        private DevComponents.DotNetBar.ButtonItem btnPermission;
        private DevComponents.DotNetBar.ButtonItem btnStatement;
        private System.Windows.Forms.Panel panel7;
        private System.Windows.Forms.PictureBox pictureIDCard;
        private DevComponents.DotNetBar.ButtonX btnPhotoAgain;
        private System.Windows.Forms.PictureBox picturePerson;
        public DevComponents.DotNetBar.ButtonX btnOtherCard;
        public DevComponents.DotNetBar.ButtonX btn2ndIDCard;
        private DevComponents.DotNetBar.ButtonX btnTeam4;
        private DevComponents.DotNetBar.ButtonX btnTeam3;
        private DevComponents.DotNetBar.ButtonX btnTeam2;
        private DevComponents.DotNetBar.ButtonX btnTeam1;
        public AForge.Controls.VideoSourcePlayer videoSourcePlayer1;
        private DevComponents.DotNetBar.LabelItem labCardNum;
        private DevComponents.DotNetBar.LabelItem labSecond;
        private System.Windows.Forms.Timer timer1;
        private DevComponents.DotNetBar.ButtonItem btnCardState;
        private System.Windows.Forms.PictureBox pictureLamp;
        private System.Windows.Forms.Timer TmrCheckExpiredCard;
        private DevComponents.DotNetBar.LabelItem labelItem1;
        private DevComponents.DotNetBar.LabelItem labelItem2;
        private DevComponents.DotNetBar.ButtonX btnTeamSetting;
        private DevComponents.DotNetBar.ButtonX btnComplete;
        private System.Windows.Forms.PictureBox PicNoCamera;
        private System.Windows.Forms.Timer TmrLoadCamera;

        /// <summary>
        /// Sets the print defaults once the designer controls exist, then translates their texts;
        /// LoadSetting later overrides the paper and printer from the XML.
        /// </summary>
        public frmMainUI()
        {
            InitializeComponent();
            this.mUSBVideoName = string.Empty;
            this.mPVisitor = new PrintVisitorInfo();
            this.mPrintDriveName = string.Empty;
            this.mPrintPaper = "B7";
            this.UpdateTexts();
        }

        /// <summary>
        /// Passes each designer text through I18N as its lookup key, so it must run once, after
        /// InitializeComponent; a second call would look up text that is already translated.
        /// </summary>
        public override void UpdateTexts()
        {
            this.bar1.Text = I18N.GetString(this.bar1.Text);
            this.btnCheckIn.Text = I18N.GetString(this.btnCheckIn.Text);
            this.btnDestroyCard.Text = I18N.GetString(this.btnDestroyCard.Text);
            this.btnQueryForVisitor.Text = I18N.GetString(this.btnQueryForVisitor.Text);
            this.btnPermission.Text = I18N.GetString(this.btnPermission.Text);
            this.btnStatement.Text = I18N.GetString(this.btnStatement.Text);
            this.panel7.Text = I18N.GetString(this.panel7.Text);
            this.pictureIDCard.Text = I18N.GetString(this.pictureIDCard.Text);
            this.btnPhotoAgain.Text = I18N.GetString(this.btnPhotoAgain.Text);
            this.picturePerson.Text = I18N.GetString(this.picturePerson.Text);
            // Looks up a key prefixed with $MainUI$ and strips that prefix from the result, so the
            // prefix never appears on the button whether or not a screen-specific entry exists.
            this.btnOtherCard.Text = I18N.GetString("$MainUI$" + this.btnOtherCard.Text).Replace("$MainUI$", string.Empty);
            this.btn2ndIDCard.Text = I18N.GetString(this.btn2ndIDCard.Text);
            this.btnTeam4.Text = I18N.GetString(this.btnTeam4.Text);
            this.btnTeam3.Text = I18N.GetString(this.btnTeam3.Text);
            this.btnTeam2.Text = I18N.GetString(this.btnTeam2.Text);
            this.btnTeam1.Text = I18N.GetString(this.btnTeam1.Text);
            this.videoSourcePlayer1.Text = I18N.GetString(this.videoSourcePlayer1.Text);
            this.labCardNum.Text = I18N.GetString(this.labCardNum.Text);
            this.labSecond.Text = I18N.GetString(this.labSecond.Text);
            this.btnCardState.Text = I18N.GetString(this.btnCardState.Text);
            this.pictureLamp.Text = I18N.GetString(this.pictureLamp.Text);
            this.labelItem1.Text = I18N.GetString(this.labelItem1.Text);
            this.labelItem2.Text = I18N.GetString(this.labelItem2.Text);
            this.btnTeamSetting.Text = I18N.GetString(this.btnTeamSetting.Text);
            this.btnComplete.Text = I18N.GetString(this.btnComplete.Text);
            this.PicNoCamera.Text = I18N.GetString(this.PicNoCamera.Text);
        }

        /// <summary>
        /// 添加这个方法主要是二代证登记订会调用
        /// </summary>
        public void ShowControl()
        {
            // Shows the two ID-capture buttons; ClearVisitorDetail calls it when a new
            // registration starts, and TakePictures hides them once a capture succeeds.
            this.btn2ndIDCard.Show();
            this.btnOtherCard.Show();
        }

        private void frmMainUI_SizeChanged(object sender, EventArgs e)
        {
            // Spreads the spare height evenly. The span from btnTeam1's top to btnComplete's top,
            // plus 75, holds six 75-pixel slots (450), and the remainder is split into five gaps.
            // With the designer Y values 63 and 476: (476-63+75-450)/5 = 7, which puts the next
            // buttons at 145, 227, 309 and 391.
            int y = (this.btnComplete.Location.Y - this.btnTeam1.Location.Y + 75 - 450) / 5;
            // Each button sits 75 pixels plus one gap below the one before it; btnComplete itself
            // is not moved.
            this.btnTeam2.Location = new Point(this.btnTeam2.Location.X, this.btnTeam1.Location.Y + 75 + y);
            this.btnTeam3.Location = new Point(this.btnTeam2.Location.X, this.btnTeam2.Location.Y + 75 + y);
            this.btnTeam4.Location = new Point(this.btnTeam2.Location.X, this.btnTeam3.Location.Y + 75 + y);
            this.btnTeamSetting.Location = new Point(this.btnTeam2.Location.X, this.btnTeam4.Location.Y + 75 + y);
        }

        private void frmMainUI_Load(object sender, EventArgs e)
        {
            // The countdown and card-count labels start blank; the countdown is filled from
            // MaxSecond when a registration begins.
            this.labCardNum.Text = string.Empty;
            this.labSecond.Text = string.Empty;
            // Card records from MainBLL.IO arrive in WatchEvent; this subscription has to exist
            // before check-in opens a connection.
            MainBLL.IO.WatchEvent += new FCardCDrive.ConnectMain.WatchEventEventHandler(WatchEvent);
            this.pictureLamp.Hide();
            this.PicNoCamera.Hide();
            this.GetButtenName();
            // Replaces the designer interval of 10 seconds with one minute.
            this.TmrCheckExpiredCard.Interval = 60 * 1000;
            this.TmrCheckExpiredCard.Start();

            // Marks that no registration is in progress, so the first ClearVisitorDetail shows the
            // capture buttons.
            VisitorHelper.IsComplete = true;
            SetCameraLocationAndSize();
            // The camera and thumbnail strip are set up on the first TmrLoadCamera tick, 300 ms
            // after load, not here.
            this.TmrLoadCamera.Interval = 300;
            this.TmrLoadCamera.Start();
            this.videoSourcePlayer1.Visible = false;
            this.PicNoCamera.Visible = true;
            // LoadSetting sets Cards, the printing options and the reader width.
            // LoadNoLeaveVisitor needs MdiParent to be a frmMain. HideControlAndPhoneSetting only
            // hides controls at this point, because mMiniBoxs is still null.
            this.LoadSetting();
            this.LoadNoLeaveVisitor();
            this.HideControlAndPhoneSetting();
        }
        /// <summary>
        /// 登记访客时读卡赋值
        /// </summary>
        /// <returns></returns>
        public uint GetReaderCard()
        {
            // Returns 0 when no card has been read since the last reset by check-in, destroy,
            // TakePictures, SearchCard or a successful issue.
            return this.mReaderCard;
        }

        private void LoadReaderPar()
        {
            // Reads ReaderBytes from the settings XML, defaulting to "3"; any value outside 2 to 4
            // falls back to 3.
            string sValue = new FCARD.Common.MyXML(VisitorHelper.xmlPath).GetElementValue("ReaderBytes", "3");
            this.mReaderBytes = sValue.ToInt32();
            if (this.mReaderBytes < 2 || this.mReaderBytes > 4)
            {
                this.mReaderBytes = 3;
            }
        }

        /// <summary>
        /// Handles reader records, processing only record code 1. bData holds the card type at
        /// offset 0, the id length at offset 1 and the id from offset 2 onward, which is the same
        /// layout SearchCard builds.
        /// </summary>
        private void WatchEvent(ConnectInfo oInfo, int iRecordCode, byte[] bData)
        {
            string data = string.Empty;
            if (iRecordCode == 1)
            {
                int cardtype = bData[0];
                byte length = bData[1];
                byte[] cardid = ArrayExtensions.Copy(bData, 2, length);
                // Cleared before parsing so that only this record's value remains.
                this.mReaderCard = 0;
                // An id longer than 4 bytes keeps the 4 bytes that start at offset 4.
                if (length > 4)
                {
                    cardid = ArrayExtensions.Copy(cardid, 4, 4);
                }
                // From this point the id is treated as 4 bytes wide.
                length = 4;
                if (length == this.mReaderBytes)
                {
                    // With mReaderBytes equal to 4, the whole id becomes the number.
                    this.mReaderCard = cardid.ToInt32();
                }
                else
                {
                    // Otherwise the last mReaderBytes bytes form the number; with mReaderBytes 3,
                    // the copy starts at offset 1 and takes 3 bytes.
                    this.mReaderCard = ArrayExtensions.Copy(cardid
                        , length - this.mReaderBytes
                        , this.mReaderBytes).ToInt32();
                }
            }
        }


        /// <summary>
        /// 构造临时访客框
        /// </summary>
        private void CreateMiniBox()
        {
            // Builds 12 hidden panels in one row below the video area, each 200 wide at a
            // 210-pixel pitch. Each panel holds picture boxes pic0 and pic1, which open the viewer
            // when clicked. HideControlAndPhoneSetting later moves and shows them.
            Panel pnl;
            PictureBox pic;
            int left = 10;
            int top = this.videoSourcePlayer1.Top + this.videoSourcePlayer1.Height + 20;
            this.mMiniBoxs = new Panel[12];
            for (int i = 0; i < 12; i++)
            {
                pnl = new Panel();
                pnl.BackgroundImage = Resources.MiniBox;
                pnl.Size = new Size(200, 173);
                pnl.Location = new Point(left, top);
                left += 210;
                pnl.Visible = false;
                // HideControlAndPhoneSetting parses this numeric suffix back to match each panel
                // with its visit.
                pnl.Name = "PnlMiniBox" + i.ToString();
                for (int k = 0; k < 2; k++)
                {
                    pic = new PictureBox();
                    pic.Name = "pic" + k.ToString();
                    pic.BackColor = Color.Transparent;
                    pic.SizeMode = PictureBoxSizeMode.StretchImage;
                    pic.Visible = false;
                    pic.Click += this.PicClick;
                    // A null Tag makes PicClick ignore the box until a visit ID is assigned to it.
                    pic.Tag = null;
                    pnl.Controls.Add(pic);
                }
                this.mMiniBoxs[i] = pnl;
                this.Controls.Add(pnl);
                pnl = null;
            }
        }

        /// <summary>
        /// 设置摄像头相关
        /// </summary>
        private void SetCameraLocationAndSize()
        {
            //高度
            int iHeight = this.Size.Height - 260;
            // The video area is 4:3 and 260 pixels shorter than the form, centred horizontally
            // under the 57-pixel toolbar; a form height of 760 gives 666 by 500.
            int iWidth = iHeight * 4 / 3;
            this.videoSourcePlayer1.Size = new Size(iWidth, iHeight);
            int iLeft = (this.Size.Width - iWidth) / 2;
            this.videoSourcePlayer1.Location = new Point(iLeft, 57);
            // The placeholder image covers the same area, shifted down by 10 pixels.
            this.PicNoCamera.Width = this.videoSourcePlayer1.Size.Width;
            this.PicNoCamera.Height = this.videoSourcePlayer1.Size.Height + 10;
            this.PicNoCamera.Left = this.videoSourcePlayer1.Left;
            this.PicNoCamera.Top = this.videoSourcePlayer1.Top + 10;
            this.PicNoCamera.SizeMode = PictureBoxSizeMode.StretchImage;
            #region 黄灯警示

            // The expired-card lamp sits 5 pixels inside the video's left edge and 20 pixels above
            // its bottom.
            this.pictureLamp.Location = new Point(this.videoSourcePlayer1.Location.X + 5,
                this.videoSourcePlayer1.Location.Y + this.videoSourcePlayer1.Size.Height - this.pictureLamp.Size.Height - 20);

            #endregion

            // The ID-capture buttons sit in the video's bottom-right corner, with btn2ndIDCard 126
            // pixels to the left of btnOtherCard.
            this.btnOtherCard.Location = new Point(
                this.videoSourcePlayer1.Location.X + this.videoSourcePlayer1.Size.Width - this.btnOtherCard.Width - 5,
                this.videoSourcePlayer1.Location.Y + this.videoSourcePlayer1.Size.Height - this.btnOtherCard.Height - 6
                );
            this.btn2ndIDCard.Location = new Point(this.btnOtherCard.Location.X - 126, this.btnOtherCard.Location.Y);
            this.pictureIDCard.Image = null;
            this.pictureIDCard.Location = new Point(0, 0);
            // The ID-card picture is 3:4 at the panel's height; with the designer height of 139 it
            // becomes 104 by 139, and the person photo is placed right after it.
            this.pictureIDCard.Size = new Size(this.panel7.Size.Height * 3 / 4, this.panel7.Size.Height);
            this.picturePerson.Location = new Point(this.pictureIDCard.Size.Width, 0);
            // panel7 is resized to hold both pictures and anchored to the video's bottom-right
            // corner, from where ShowTheCardPicture later grows it to the left.
            this.panel7.Size = new Size(this.picturePerson.Size.Width + this.panel7.Size.Height * 3 / 4, this.panel7.Size.Height);
            this.btnPhotoAgain.Location = new Point(this.panel7.Size.Width - this.btnPhotoAgain.Size.Width, this.btnPhotoAgain.Location.Y);
            this.panel7.Location = new Point(this.videoSourcePlayer1.Location.X + this.videoSourcePlayer1.Size.Width - this.panel7.Size.Width,
                this.videoSourcePlayer1.Location.Y + this.videoSourcePlayer1.Size.Height - this.panel7.Size.Height);
        }

        public void LoadNoLeaveVisitor()
        {
            // Count of visitors who have not left, displayed by the parent MDI form; the cast
            // needs MdiParent to be a frmMain.
            int iCount = bll.GetNoLeaveVisitors();
            ((frmMain)this.MdiParent).SetVisitorCount(iCount);
        }
        private void LoadSetting()
        {
            // Reloads the settings file on every call, so changes made elsewhere apply at the next
            // check-in. MaxCard must exist and hold either the localized unlimited text or an
            // integer; anything else makes this throw.
            VisitorHelper.xml = System.Xml.Linq.XDocument.Load(VisitorHelper.xmlPath);
            XElement root = VisitorHelper.xml.Root;
            XElement node = root.Element("MaxCard");
            if (node.Value == I18N.GetString("无限制"))
            {
                this.Cards = int.MaxValue;
            }
            else
            {
                this.Cards = Convert.ToInt32(node.Value);
            }
            // A missing USBVideoName clears the name, so LoadCamera falls back to the first
            // device.
            node = root.Element("USBVideoName");
            if (node != null)
            {
                this.mUSBVideoName = node.Value;
            }
            else
            {
                this.mUSBVideoName = string.Empty;
            }
            #region 打印单据
            // Only the exact text "true" turns printing on; a missing element keeps the previous
            // setting.
            node = root.Element("PrintDocument");
            if (node != null)
            {
                if (node.Value == "true")
                {
                    this.mPrintDocument = true;
                }
                else
                {
                    this.mPrintDocument = false;
                }
            }
            node = root.Element("PrintDocumentDrive");
            if (node != null)
            {
                this.mPrintDriveName = node.Value;
            }
            node = root.Element("PrintPaper");
            if (node != null)
            {
                this.mPrintPaper = node.Value;
            }

            // Empty or missing bottom text falls back to a localized welcome line.
            this.mPVisitor.BottomText = string.Empty;
            node = root.Element("PrintBottomText");
            if (node != null)
            {
                this.mPVisitor.BottomText = node.Value;
            }
            if (string.IsNullOrEmpty(this.mPVisitor.BottomText))
            {
                this.mPVisitor.BottomText = I18N.GetString("欢迎使用智能访客管理系统！");
            }
            #endregion
            LoadReaderPar();

        }

        /// <summary>
        /// 获取临时分组
        /// </summary>
        public void GetButtenName()
        {
            // Fills teamName from PermissionBLL; the array needs at least four entries, since
            // indexes 0 to 3 are read below.
            PermissionBLL blls = new PermissionBLL();
            this.teamName = blls.GetTeamName();
            for (int i = 0; i < this.teamName.Length; i++)
            {
                if (string.IsNullOrEmpty(this.teamName[i]))
                {
                    this.teamName[i] = I18N.GetString("未定义");
                }
            }
            // The names go through I18N again, so stored names that are translation keys are shown
            // translated.
            this.btnTeam1.Text = I18N.GetString(this.teamName[0]);
            this.btnTeam2.Text = I18N.GetString(this.teamName[1]);
            this.btnTeam3.Text = I18N.GetString(this.teamName[2]);
            this.btnTeam4.Text = I18N.GetString(this.teamName[3]);
        }

        public void setMaxCard(int iCount)
        {
            // Overrides the MaxCard limit until the next LoadSetting, which runs at every
            // check-in.
            this.Cards = iCount;
        }
        /// <summary>
        /// 重新加载摄像头
        /// </summary>
        /// <param name="sVideoName">摄像头名字</param>
        public void ReLoadCamrea(string sVideoName)
        {
            // Does nothing when the name is unchanged. Otherwise it stops and drops the running
            // source before LoadCamera opens the new device, and restarts TmrLoadCamera to keep
            // the player and the placeholder in step.
            if (!this.mUSBVideoName.Equals(sVideoName))
            {
                this.mUSBVideoName = sVideoName;
                this.videoSourcePlayer1.Visible = false;
                this.PicNoCamera.Visible = true;
                if (this.videoSourcePlayer1.VideoSource != null)
                {
                    this.videoSourcePlayer1.VideoSource.Stop();
                    this.videoSourcePlayer1.VideoSource = null;
                }
                LoadCamera();
                this.TmrLoadCamera.Start();
            }
        }

        /// <summary>
        /// 加载摄像头
        /// </summary>
        private void LoadCamera()
        {
            string sMoniker = string.Empty;
            // Enumerates the DirectShow video input devices again on each call.
            this.videoDevices = new FilterInfoCollection(FilterCategory.VideoInputDevice);
            string sMsg = string.Empty;
            for (int iIndex = 0; iIndex < this.videoDevices.Count; iIndex++)
            {
                sMsg += this.videoDevices[iIndex].Name + "\r\n";
                if (this.videoDevices[iIndex].Name.Equals(this.mUSBVideoName))
                {
                    sMoniker = this.videoDevices[iIndex].MonikerString;
                }
            }
            // When no name matches, the first device is used and its name remembered, so later
            // ReLoadCamrea calls compare against it.
            if (sMoniker == string.Empty && this.videoDevices.Count > 0)
            {
                sMoniker = this.videoDevices[0].MonikerString;
                this.mUSBVideoName = this.videoDevices[0].Name;
            }
            // An empty moniker means there are no devices at all; the user is told, and the
            // placeholder stays visible.
            if (sMoniker != string.Empty)
            {
                VideoCaptureDevice videoSource = new VideoCaptureDevice(sMoniker);
                this.videoSourcePlayer1.VideoSource = videoSource;
                videoSource.Start();
                this.videoSourcePlayer1.Visible = true;
                this.PicNoCamera.Visible = false;
            }
            else
            {
                MessageBox.Show(I18N.GetString("未检测到摄像头，请保证摄像头能正常使用。"), I18N.GetString("提示"));
                this.videoSourcePlayer1.Visible = false;
                this.PicNoCamera.Visible = true;
            }
        }

        /// <summary>
        /// 隐藏控件 调整提示语的相关
        /// </summary>
        private void HideControlAndPhoneSetting()
        {
            #region 隐藏相应的
            // Returns the screen to its idle state: the capture and team controls are hidden, then
            // the thumbnail strip is refreshed.
            this.panel7.Hide();
            this.btnOtherCard.Hide();
            this.btn2ndIDCard.Hide();
            this.btnTeam1.Hide();
            this.btnTeam2.Hide();
            this.btnTeam3.Hide();
            this.btnTeam4.Hide();
            this.btnComplete.Hide();
            this.btnTeamSetting.Hide();
            #endregion
            #region 放置小框
            int iMaxCount = 0;
            int iMaxWidth = 0;
            // Thumbnails exist only after the first TmrLoadCamera tick; before that, only the
            // hiding above takes place.
            if (this.mMiniBoxs == null)
                return;
            // Counts how many 200-wide boxes with 10-pixel gaps fit in the form width, up to 11.
            // For a width of 1150, five boxes take 1040 (1050 with the trailing gap), and a sixth
            // would reach 1250, so iMaxCount is 5 and iMaxWidth ends at 1050.
            for (int i = 1; i < 12; i++)
            {
                iMaxWidth += this.mMiniBoxs[0].Size.Width; //框的宽度
                if (iMaxWidth > this.Size.Width)
                {
                    iMaxCount = i - 1;
                    iMaxWidth -= this.mMiniBoxs[0].Size.Width;
                    break;
                }
                else
                {
                    iMaxCount = i;
                    iMaxWidth += 10;
                }
            }
            // Keeps only visits that have a stored picture of type 1, stopping at 12, one for each
            // panel.
            List<VisitTimes> lst = bll.GetVisitTimes();
            List<VisitTimes> lstExits = new List<VisitTimes>(this.mMiniBoxs.Length);
            foreach (var vTimes in lst)
            {
                if (string.IsNullOrEmpty(PictureUtil.FindPicture(vTimes.VisitTime, 1)))
                {
                    continue;
                }
                lstExits.Add(vTimes);
                if (lstExits.Count >= this.mMiniBoxs.Length)
                {
                    break;
                }
            }
            lst.Clear();
            //总的间距
            int iLeft = ((this.Size.Width - iMaxWidth) / 2);
            int iX = 0, iY = 0;
            iX = iLeft;
            foreach (Panel pnl in this.mMiniBoxs)
            {
                // The index taken from the panel's name decides both its visibility and which
                // visit it shows; indexes at or beyond iMaxCount stay hidden even when a visit
                // exists for them.
                Int32 iBoxIndex = Convert.ToInt32(pnl.Name.Replace("PnlMiniBox", string.Empty));
                pnl.Left = iX;
                iX = iX + 10 + pnl.Width;
                if (iBoxIndex >= iMaxCount)
                {
                    pnl.Visible = false;
                }
                else
                {
                    pnl.Visible = true;
                }
                if (iBoxIndex < lstExits.Count)
                {
                    var vTimes = lstExits[iBoxIndex];
                    //显示图片
                    foreach (PictureBox pcBox in pnl.Controls)
                    {
                        string sImgFile = string.Empty;
                        int iXL = 0;
                        int iXU = 5;
                        double iWidth = 0;
                        double iHeight = 0;
                        // Each picture is fitted into an 85 by 115 cell, pic0 at x 10 and pic1 at
                        // x 105, 5 pixels from the top.
                        int dboxWidth = 85;
                        int dboxHeight = 115;
                        // The visit ID lets PicClick open the viewer for this visit.
                        pcBox.Tag = vTimes.AutoID;
                        switch (pcBox.Name)
                        {
                            case "pic0":
                                iXL = 10;
                                sImgFile = PictureUtil.FindPicture(vTimes.VisitTime, 1);
                                break;
                            case "pic1":
                                iXL = 105;
                                sImgFile = PictureUtil.FindPicture(vTimes.VisitTime, 2);
                                break;
                        }
                        Image img = null;
                        if (File.Exists(sImgFile))
                        {
                            img = MainBLL.GetImageOnFile(sImgFile);
                            iWidth = img.Size.Width;
                            iHeight = img.Size.Height;
                            double dH = 1;
                            // Scales down by width first, then by height, keeping the aspect
                            // ratio. For a 640 by 480 image, 640/85 ≈ 7.53 gives 85 by 63.75; the
                            // height already fits, so the box is 85 by 63, placed at left 10 and
                            // top 5 + (115-63)/2 = 31.
                            if (iWidth > dboxWidth)
                            {
                                dH = iWidth / dboxWidth;
                                iWidth = iWidth / dH;
                                iHeight = iHeight / dH;
                            }
                            if (iHeight > dboxHeight)
                            {
                                dH = iHeight / dboxHeight;
                                iWidth = iWidth / dH;
                                iHeight = iHeight / dH;
                            }
                            pcBox.Width = (int)iWidth;
                            pcBox.Height = (int)iHeight;
                            pcBox.Image = img;
                            img = null;
                            pcBox.Left = iXL + (dboxWidth - (int)iWidth) / 2;
                            pcBox.Top = iXU + (dboxHeight - (int)iHeight) / 2;
                            pcBox.Visible = true;
                        }
                        else
                        {
                            // With the file missing, the box is cleared and hidden, and its null
                            // Tag turns off clicking.
                            pcBox.Image = null;
                            pcBox.Tag = null;
                            pcBox.Visible = false;
                        }
                    }
                }
                else
                {
                    // Both boxes of a panel without a visit are cleared, so old thumbnails do not
                    // stay on screen.
                    foreach (PictureBox pcBox in pnl.Controls)
                    {
                        pcBox.Image = null;
                        pcBox.Tag = null;
                        pcBox.Visible = false;
                    }
                }
            }
            #endregion
        }

        /// <summary>
        /// 图片点击
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void PicClick(object sender, EventArgs e)
        {
            // Thumbnails without a visit ID are ignored. One frmPicture is created on first use
            // and reused afterwards, pointed at the clicked visit each time.
            PictureBox pic = (PictureBox)sender;
            if (pic.Tag == null)
            {
                return;
            }
            if (this.fp == null)
            {
                this.fp = new frmPicture(this.MdiParent);
            }
            int iVisitorRegID = (int)pic.Tag;
            this.fp.SetVisitorRegID(iVisitorRegID);
            this.fp.Visible = true;
            this.fp.Select();
        }

        private void TakePictures()
        {
            // Switches from capture mode to card-issuing mode: the retake button and photo panel
            // are shown, the ID buttons hidden, and the team and complete buttons shown. The card
            // number is cleared so that an earlier read is not issued, and then the face photo is
            // taken.
            this.btnPhotoAgain.Show();
            this.btn2ndIDCard.Hide();
            this.btnOtherCard.Hide();
            this.panel7.Show();
            this.btnTeamSetting.Show();
            this.btnTeam1.Show();
            this.btnTeam2.Show();
            this.btnTeam3.Show();
            this.btnTeam4.Show();
            this.btnComplete.Show();
            this.mReaderCard = 0;
            Photograph();
        }

        private void Photograph()
        {
            try
            {
                // The face file path is derived from VisitorRegTime, using picture type 2.
                this.VisitorFaceFile = PictureUtil.GetPicturePath(this.VisitorRegTime, 2);
                // Any failure, including a missing video source, goes to the catch, which clears
                // the path and the preview. When the source is not running, the path is set but no
                // file is written.
                if (this.videoSourcePlayer1.VideoSource.IsRunning)
                {
                    Bitmap bmp = this.videoSourcePlayer1.GetCurrentVideoFrame();
                    this.picturePerson.Image = bmp;
                    // The frame is saved as a JPEG, and its path is recorded for the printed slip.
                    bmp.Save(VisitorFaceFile, System.Drawing.Imaging.ImageFormat.Jpeg);
                    this.mPVisitor.VisitorPhoto = this.VisitorFaceFile;
                    this.picturePerson.Image = bmp;
                }
            }
            catch
            {
                this.VisitorFaceFile = string.Empty;
                this.picturePerson.Image = null;
            }
        }

        /// <summary>
        /// 获取访客图片路径，该目录是当前软件的目录\PersonImg
        /// </summary>
        /// <returns></returns>
        public static string GetImagePath()
        {
            // BaseDirectory normally ends with a separator, so GetDirectoryName yields the
            // application folder itself; the PersonImg subfolder is created when it does not
            // exist.
            string sPath = Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory);
            string fullPath = sPath + Path.DirectorySeparatorChar + "PersonImg";
            if (!Directory.Exists(fullPath))
            {
                Directory.CreateDirectory(fullPath);
            }
            return fullPath;
        }

        public static string GetCardPath()
        {
            // Works like GetImagePath, for the CardImg subfolder.
            string sPath = Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory);
            string fullPath = sPath + Path.DirectorySeparatorChar + "CardImg";
            if (!Directory.Exists(fullPath))
            {
                Directory.CreateDirectory(fullPath);
            }
            return fullPath;
        }

        private void btnPhotoAgain_Click(object sender, EventArgs e)
        {
            // Disposes the frame on screen and deletes the saved file before taking a new one, so
            // the retake reuses the same path.
            if (this.picturePerson.Image != null)
            {
                Image img = this.picturePerson.Image;
                this.picturePerson.Image = null;
                img.Dispose();
            }
            if (File.Exists(this.VisitorFaceFile))
            {
                File.Delete(this.VisitorFaceFile);
            }
            Photograph();
        }

        private void btn2ndIDCard_Click_1(object sender, EventArgs e)
        {
            // Takes a new registration timestamp for this capture. The countdown is paused while
            // the reader works and restarted from MaxSecond afterwards, whatever the outcome.
            this.VisitorRegTime = DateTime.Now;
            this.timer1.Stop();
            try
            {
                Bitmap bitmap;
                // The BLL fills mVisitorDetail and mVisitRegDeatil through ref and returns the
                // card image; only Succeed goes on to photographing.
                IDCardReader state = bll.AddVisitorBySecondGenerationIDCardReader(ref this.mVisitorDetail, ref this.mVisitRegDeatil, this.VisitorRegTime, out bitmap);
                switch (state)
                {
                    case IDCardReader.NoReader:
                        MessageBox.Show(I18N.GetString("身份证阅读机未连接"), I18N.GetString("连接阅读机失败"));
                        break;
                    case IDCardReader.NoCard:
                        MessageBox.Show(I18N.GetString("卡认证失败"), I18N.GetString("提示"));
                        break;
                    case IDCardReader.Succeed:
                        // Copies the ID details into the slip and switches the screen to card
                        // issuing.
                        this.mPVisitor.IDCardType = this.mVisitorDetail.CardClass;
                        this.mPVisitor.IDCard = this.mVisitorDetail.CardID;
                        this.mPVisitor.Age = this.mVisitorDetail.Age.ToString();
                        this.mPVisitor.Name = this.mVisitorDetail.Name;
                        this.mPVisitor.IDCardPhoto = this.mVisitorDetail.Photo;
                        ShowTheCardPicture(bitmap);
                        TakePictures();
                        break;
                    case IDCardReader.Failure:
                        MessageBox.Show(I18N.GetString("读卡失败"), I18N.GetString("提示"));
                        break;
                }
            }
            catch (DllNotFoundException ex)
            {
                // A missing reader library is reported to the user instead of being thrown.
                Console.WriteLine(ex.Message);
                MessageBox.Show(I18N.GetString("缺少系统文件") + ex.Message);
            }
            #region 重置倒记时
            // timer1_Tick parses this label back every second, so the text is the countdown's only
            // state.
            XElement root = VisitorHelper.ConnectionSettingXML().Root;
            XElement node = root.Element("MaxSecond");
            this.labSecond.Text = string.Format(I18N.GetString("操作时间剩余{0}秒"), node.Value);
            #endregion
            this.timer1.Start();
        }

        private void btnOtherCard_Click(object sender, EventArgs e)
        {
            // Runs the scanner capture with the countdown paused. COM errors are only written to
            // the console, other errors are shown, and the countdown restarts in either case.
            this.timer1.Stop();

            try
            {
                TakePictureByScaner();
            }
            catch (COMException ex)
            {
                Console.WriteLine(ex.Message);
            }
            catch (Exception)
            {
                MessageBox.Show(I18N.GetString("发生未知错误，请重试。\r\n错误信息："), I18N.GetString("提示"));
            }
            #region 重置倒记时
            XElement root = VisitorHelper.ConnectionSettingXML().Root;
            XElement node = root.Element("MaxSecond");
            this.labSecond.Text = string.Format(I18N.GetString("操作时间剩余{0}秒"), node.Value);
            #endregion

            this.timer1.Start();

        }

        private void btnComplete_Click(object sender, EventArgs e)
        {
            // Proofreading and printing happen only when a visitor was captured. The slip prints
            // on a background task so the screen resets at once; mPrintTask is awaited before the
            // slip data is cleared.
            if (this.mVisitorDetail != null)
            {
                this.bll.Proofread(this.mVisitorDetail, this.mVisitRegDeatil);
                this.mPVisitor.VisitorEmpl = this.mVisitRegDeatil.VisitorEmplName;
                this.mPVisitor.VisitorDesc = this.mVisitRegDeatil.VisitorDesc;
                this.mPVisitor.Organisation = this.mVisitRegDeatil.Organisation;

                this.mPrintTask = Task.Factory.StartNew(() =>
                    {
                        PrintVisitor();
                    });
            }
            // Clears the registration state; mPVisitor is left for the print task and cleared at
            // the next check-in.
            this.cardsnum = 0;
            this.mVisitorDetail = null;
            this.mVisitRegDeatil = null;
            this.VisitorFaceFile = null;
            this.pictureIDCard.Image = null;
            this.labCardNum.Text = string.Empty;
            this.labSecond.Text = string.Empty;
            // Re-enables check-in, which btnCheckIn_Click disabled.
            this.btnCheckIn.Enabled = true;
            if (this.ft != null)
            {
                this.ft.Close();
            }
            LoadNoLeaveVisitor();
            this.timer1.Stop();
            // Stops the countdown and returns the screen to idle; IsComplete being true lets the
            // next ClearVisitorDetail show the capture buttons.
            HideControlAndPhoneSetting();
            VisitorHelper.IsComplete = true;
        }

        private void btnStatement_Click(object sender, EventArgs e)
        {
            ((frmMain)this.MdiParent).ShowStatement();
        }

        public void btnCheckIn_Click(object sender, EventArgs e)
        {
            // Stays disabled until btnComplete_Click runs or the issuer search finds nothing.
            // SearchReader reports its result through SearchReaderResul.
            this.btnCheckIn.Enabled = false;
            this.mReaderCard = 0;
            this.mReader = null;
            MainBLL.SearchReader(SearchReaderResul);

        }

        private void SearchReaderResul(List<ReaderDetial> lst)
        {
            // The callback may run off the UI thread, so its work is posted with BeginInvoke.
            InvokeEx(new Action(() =>
              {
                  if (lst.Count > 0)
                  {
                      // Uses the first issuer found, resets the screen for a new visitor, then
                      // opens the connection and registers its packet type so that its card
                      // records reach WatchEvent.
                      this.mReader = lst[0];
                      ClearVisitorDetail();
                      var info = MainBLL.GetReaderConnInfo(this.mReader.COM, this.mReader.Addr);
                      MainBLL.IO.OpenConnForcibly(info);
                      MainBLL.IO.ChannelAddWatchPacketType(info, info.EquptType);

                  }
                  else
                  {
                      MsgBox(I18N.GetString("没有找到发卡器！"), I18N.GetString("错误"));
                      this.btnCheckIn.Enabled = true;
                  }
              }));
        }
        private void SearchCard()
        {
            // Selects a card on the current issuer; mReader has to be set by a search callback
            // first.
            ConnectInfo info = MainBLL.GetReaderConnInfo(this.mReader.COM, this.mReader.Addr);
            // Runs when the command completes. A selected card's response is reshaped into
            // WatchEvent's layout: rd[1] as the card type, rd[2] as the length, then the id bytes
            // from offset 3 in reverse order. For rd = {x, 1, 4, a, b, c, d}, WatchEvent receives
            // {1, 4, d, c, b, a}.
            info.CommandAchieve = (a, b, c) =>
                {
                    var ht = MainBLL.objectToKeyValue(c);
                    var isSeleted = (bool)ht["IsSelected"];
                    if (isSeleted)
                    {
                        var rd = (byte[])ht["Data"];
                        var lst = new List<byte>(10);
                        lst.Add(rd[1]);
                        lst.Add(rd[2]);
                        rd = ArrayExtensions.Copy(rd, 3, rd[2]);
                        Array.Reverse(rd);
                        lst.AddRange(rd);
                        WatchEvent(a, 1, lst.ToArray());
                    }
                    else
                    {
                        // With no card selected, only a message is shown and mReaderCard stays 0.
                        MsgBox(I18N.GetString("未检测到卡片！"), I18N.GetString("错误"));
                    }
                };
            MainBLL.IO.Command(info
                , "IC_SelectCard");
            // Reset right after the command is sent. GetRandomVisitorBy2thIDCard reads the field
            // 500 ms later, so it only sees a value the callback writes after this line.
            this.mReaderCard = 0;
        }

        private void ClearVisitorDetail()
        {
            // Waits for the previous slip to finish printing, because GetReport reads mPVisitor
            // and this method clears it.
            if (this.mPrintTask != null)
            {
                this.mPrintTask.Wait();
            }
            // Settings and group names are reloaded for each registration.
            LoadSetting();
            GetButtenName();
            this.mPVisitor.Clear();
            this.mVisitorDetail = null;
            // Only after a finished registration are the face file dropped, the capture buttons
            // shown and the registration marked open; repeated check-ins within one registration
            // leave these as they are.
            if (VisitorHelper.IsComplete)
            {
                this.VisitorFaceFile = null;
                ShowControl();
                VisitorHelper.IsComplete = false;
            }
            // Starts the countdown at MaxSecond.
            XElement root = VisitorHelper.ConnectionSettingXML().Root;
            XElement node = root.Element("MaxSecond");
            this.labSecond.Text = string.Format(I18N.GetString("操作时间剩余{0}秒"), node.Value);
            this.timer1.Start();
        }

        private void MsgBox(string sMsg, string sCaption)
        {
            MessageBox.Show(sMsg, sCaption, MessageBoxButtons.OK);
        }

        private void InvokeEx(Action e)
        {
            // Posts without waiting; the action runs later on the UI thread.
            this.BeginInvoke(e);
        }

        public void btnDestroyCard_Click(object sender, EventArgs e)
        {
            // Works like check-in, but the result goes to SearchReaderResul_DestroyCard; the
            // button is re-enabled after the destroy dialog closes or when no issuer is found.
            this.btnDestroyCard.Enabled = false;
            this.mReaderCard = 0;
            this.mReader = null;
            MainBLL.SearchReader(SearchReaderResul_DestroyCard);

        }

        private void SearchReaderResul_DestroyCard(List<ReaderDetial> lst)
        {
            InvokeEx(new Action(() =>
              {
                  if (lst.Count > 0)
                  {
                      this.mReader = lst[0];
                      var info = MainBLL.GetReaderConnInfo(this.mReader.COM, this.mReader.Addr);
                      MainBLL.IO.OpenConnForcibly(info);
                      MainBLL.IO.ChannelAddWatchPacketType(info, info.EquptType);
                      // Sends the card-select command, whose callback sets mReaderCard through
                      // WatchEvent, and then opens the modal destroy dialog.
                      SearchCard();
                      DestroyCard();
                  }
                  else
                  {
                      MsgBox(I18N.GetString("没有找到发卡器！"), I18N.GetString("错误"));
                      this.btnDestroyCard.Enabled = true;
                  }
              }));
        }

        private void DestroyCard()
        {
            // The dialog is modal. The button is re-enabled when it closes, and the count of
            // visitors who have not left is refreshed only when fd.LostCard is set.
            frmDestroyCard fd = new frmDestroyCard(this);
            fd.ShowDialog(); //将重复部分放入frmDestroyCard
            this.btnDestroyCard.Enabled = true;
            if (fd.LostCard)
            {
                LoadNoLeaveVisitor();
            }
        }

        private void btnQueryForVisitor_Click_1(object sender, EventArgs e)
        {
            ((frmMain)this.MdiParent).showVisitor();
        }

        private void btnPermission_Click_1(object sender, EventArgs e)
        {
            ((frmMain)this.MdiParent).ShowPermission();
        }

        private void btnTeamSetting_Click(object sender, EventArgs e)
        {
            // Accounts with no group permission are turned away.
            if (CurrentUser.CurUser.TeamPms == (int)Permission.None)
            {
                MessageBox.Show(I18N.GetString("当前账户权限不足，不法查看权限分组设置。"));
                return;
            }
            this.ft = new frmTemporaryTeam(this);
            //获取主程序窗口调整的差值
            int dcx = (this.MdiParent.Size.Width - 1024) / 2;
            int dcy = (this.MdiParent.Size.Height - 768) / 2;
            this.ft.Location = new Point(this.MdiParent.Location.X + 50 + dcx, this.MdiParent.Location.Y + 150 + dcy);
            ft.ShowDialog();
        }

        private void btnBlacklist_Click_1(object sender, EventArgs e)
        {
            ((frmMain)this.MdiParent).ShowBlacklist();
        }

        private void btnCardState_Click(object sender, EventArgs e)
        {
            frmCardState cardStateForm = new frmCardState();
            cardStateForm.ShowDialog();
        }

        private void pictureLamp_Click(object sender, EventArgs e)
        {
            // Opens the due-card list as a non-modal MDI child that fills the parent.
            frmDueCard DueCard = new frmDueCard(this);
            DueCard.MdiParent = this.MdiParent;
            DueCard.Dock = DockStyle.Fill;
            DueCard.Show();
        }

        private void frmMainUI_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Stops the capture thread and waits for it before closing the card upload; a
            // registration still open is completed, which may start a print.
            this.videoSourcePlayer1.SignalToStop();
            this.videoSourcePlayer1.WaitForStop();
            bll.CloseCardUpload();
            if (VisitorHelper.IsComplete == false) //还没有点击完成
            {
                btnComplete_Click(null, null);
            }
        }

        public void SetTeamButtonEnabled(bool bValue)
        {
            // The group, setting and complete buttons follow the countdown: enabling them restarts
            // timer1, and disabling them pauses it so no timeout fires during an issue.
            this.btnTeam1.Enabled = bValue;
            this.btnTeam2.Enabled = bValue;
            this.btnTeam3.Enabled = bValue;
            this.btnTeam4.Enabled = bValue;
            this.btnTeamSetting.Enabled = bValue;
            this.btnComplete.Enabled = bValue;
            if (bValue)
            {
                this.timer1.Start();
            }
            else
            {
                this.timer1.Stop();
            }
        }

        public void GetRandomVisitorBy2thIDCard(int teamID)
        {
            // Issues a card for group teamID (1 to 4, from the team buttons). It sends the select
            // command, resets the countdown and disables the buttons, then after 500 ms runs the
            // rest on the UI thread.
            this.SearchCard();
            XElement root = VisitorHelper.ConnectionSettingXML().Root;
            XElement node = root.Element("MaxSecond");
            this.labSecond.Text = string.Format(I18N.GetString("操作时间剩余{0}秒"), node.Value);
            this.SetTeamButtonEnabled(false);
            Task.Factory.StartNew(() =>
            {
                System.Threading.Thread.Sleep(500);
                this.BeginInvoke(new Action(() =>
                {
                    // With no card number yet, the user is prompted and can try again.
                    if (this.mReaderCard == 0)
                    {
                        MsgBox(I18N.GetString("请读卡！"), I18N.GetString("提示"));
                        this.SetTeamButtonEnabled(true);
                        return;
                    }
                    this.btnPhotoAgain.Hide();
                    // The card number is taken as text before it is reset, for the slip's card
                    // list.
                    var cardid = this.mReaderCard.ToString();
                    // Only Succeed changes state; every other result just shows its message. The
                    // buttons are re-enabled after the switch, except on the MaxCard finish, which
                    // re-enables them itself before returning.
                    var issueResult = this.bll.AddCard(this.mVisitorDetail, this.mVisitRegDeatil, teamID, this.mReaderCard);
                    switch (issueResult)
                    {
                        case CardReaderEnum.ConnectionFail:
                            MessageBox.Show(I18N.GetString("读卡器连接失败。"));
                            break;
                        case CardReaderEnum.Fail:
                            MessageBox.Show(I18N.GetString("读卡失败。"));
                            break;
                        case CardReaderEnum.AntiCollision:
                            MessageBox.Show(I18N.GetString("防碰撞检测失败。"));
                            break;
                        case CardReaderEnum.TooMuchCards:
                            MessageBox.Show(I18N.GetString("感应区卡片过多。"));
                            break;
                        case CardReaderEnum.SelectCardFail:
                            MessageBox.Show(I18N.GetString("选择卡失败。"));
                            break;
                        case CardReaderEnum.Succeed:
                            // The count feeds both the toolbar label and the slip's visitor count.
                            this.cardsnum++;
                            this.labCardNum.Text = I18N.GetString("已发卡数:") + this.cardsnum.ToString();

                            this.mPVisitor.VisitorCount = cardsnum;
                            this.mPVisitor.VisitorCard.Add(cardid);
                            this.mReaderCard = 0;
                            MessageBox.Show(I18N.GetString("发卡成功。"));
                            // Once the MaxCard limit is reached, the registration finishes
                            // automatically. The buttons are re-enabled for the next registration
                            // before Complete resets the screen and stops the countdown. When
                            // MaxCard is "无限制", Cards is int.MaxValue and this never triggers.
                            if (this.cardsnum >= this.Cards)
                            {
                                this.SetTeamButtonEnabled(true);
                                this.btnComplete_Click(null, null);
                                return;
                            }
                            break;
                        case CardReaderEnum.CardUsing:
                            MessageBox.Show(I18N.GetString("卡片使用中。"));
                            break;
                        case CardReaderEnum.CardLosing:
                            MessageBox.Show(I18N.GetString("此卡已挂失。"));
                            break;
                        case CardReaderEnum.BlackCard:
                            MessageBox.Show(I18N.GetString("此卡已被列入黑名单。"));
                            break;
                        case CardReaderEnum.NotEmplInTeam:
                            MessageBox.Show(I18N.GetString("该权限分组没有任何门设备"));
                            break;
                    }
                    this.SetTeamButtonEnabled(true);
                }));
            });
        }

        private void btnTeam1_Click(object sender, EventArgs e)
        {
            // The team buttons pass group IDs 1 to 4.
            GetRandomVisitorBy2thIDCard(1);
        }

        private void btnTeam2_Click(object sender, EventArgs e)
        {
            GetRandomVisitorBy2thIDCard(2);
        }

        private void btnTeam3_Click(object sender, EventArgs e)
        {
            GetRandomVisitorBy2thIDCard(3);
        }

        private void btnTeam4_Click(object sender, EventArgs e)
        {
            GetRandomVisitorBy2thIDCard(4);
        }

        private void timer1_Tick(object sender, EventArgs e)
        {
            // Reads the first run of digits from the label, so a label showing 30 is rewritten
            // with 29. At 0, the registration is completed and the timer stopped.
            int iSecond = Convert.ToInt32(Regex.Match(this.labSecond.Text, @"\d+").Value);
            if (iSecond > 0)
            {
                iSecond--;
                this.labSecond.Text = string.Format(I18N.GetString("操作时间剩余{0}秒"), iSecond);
            }
            else
            {
                this.btnComplete_Click(null, null);
                this.timer1.Stop();
            }
        }
        /// <summary>
        /// 用于检查过期卡的定时器
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void TmrCheckExpiredCard_Tick(object sender, EventArgs e)
        {
            //进入方法后停止计时器，不允许执行过多的检查，防止进行多次检查
            this.TmrCheckExpiredCard.Stop();
            #region 设置时间
            ((frmMain)this.MdiParent).setTimeLbl();
            #endregion

            // Due cards are checked only when the database can be used. The timer was stopped on
            // entry and restarts at the end, so checks never overlap.
            if (VisitorHelper.SqlCanRun)
            {
                DueCardBLL DueCard = new DueCardBLL();
                DueCard[] DueCardList = DueCard.GetDueCards();
                if (DueCardList.Length == 0)
                {
                    pictureLamp.Hide();
                }
                else
                {
                    // A CardAutoDelete value of "1" in Setting.xml, read from the current
                    // directory, reports each due card as lost and refreshes the count; any other
                    // value shows the warning lamp instead. With no due cards, the lamp is hidden.
                    if (new FCARD.Common.MyXML(Path.Combine(Environment.CurrentDirectory, "Setting.xml")).GetElementValue("CardAutoDelete", "") == "1")//1：自动挂失	0：不自动挂失
                    {
                        #region 挂失过期卡
                        CardBLL Card = new CardBLL();
                        foreach (DueCardByVisitor oDueCard in DueCard.GetDueCardList())
                        {
                            Card.LoseCard(oDueCard.CardData.ToString(), oDueCard.VisitorCardsID, oDueCard.VisitorID);
                        }
                        this.LoadNoLeaveVisitor();
                        #endregion
                    }
                    else
                    {
                        #region 黄灯警示

                        this.pictureLamp.Show();

                        #endregion
                    }

                }
            }
            this.TmrCheckExpiredCard.Start();
        }

        private void TakePictureByScaner()
        {
            this.VisitorRegTime = DateTime.Now;
            Bitmap bitmap;
            string sPicFile = string.Empty;
            // A scanner failure stops the method before any state changes. On success, the scan
            // becomes the slip's ID photo, the visitor records come from AddVisitorByScaner, and
            // the scan path is stored as the visitor's photo; this path sets no age.
            bool bTakePicByScaner = bll.TakePictureByScaner(out bitmap, this.VisitorRegTime, out sPicFile);
            if (!bTakePicByScaner)
            {
                MessageBox.Show(I18N.GetString("连接扫描仪失败，请检查扫描仪。"));
                return;
            }
            this.mPVisitor.IDCardPhoto = sPicFile;
            ShowTheCardPicture(bitmap);
            bll.AddVisitorByScaner(this.VisitorRegTime, out this.mVisitorDetail, out this.mVisitRegDeatil);
            this.mVisitorDetail.Photo = sPicFile;
            this.mPVisitor.IDCardType = this.mVisitorDetail.CardClass;
            this.mPVisitor.IDCard = this.mVisitorDetail.CardID;
            this.mPVisitor.Name = this.mVisitorDetail.Name;
            TakePictures();
        }

        private void ShowTheCardPicture(Bitmap bitmap)
        {
            // Keeps the picture's height and sets its width from the scan's aspect ratio, then
            // widens panel7 to the left by the difference so its right edge stays at the video
            // corner. For a 1000 by 630 scan in a 104 by 139 box, the width becomes 220 and the
            // delta 116: panel7 grows by 116 and moves 116 left, while the photo and retake button
            // move 116 right inside it.
            double heightToWidth = (double)bitmap.Height / bitmap.Width;
            int iWidth = this.pictureIDCard.Width;
            this.pictureIDCard.Image = bitmap;
            this.pictureIDCard.Location = new Point(0, 0);
            this.pictureIDCard.Width = (int)(this.pictureIDCard.Height / heightToWidth);
            iWidth = this.pictureIDCard.Width - iWidth;
            this.panel7.Size = new Size(this.panel7.Size.Width + iWidth, this.panel7.Size.Height);
            this.panel7.Location = new Point(this.panel7.Location.X - iWidth, this.panel7.Location.Y);
            this.picturePerson.Location = new Point(this.picturePerson.Location.X + iWidth, 0);
            this.btnPhotoAgain.Location = new Point(this.btnPhotoAgain.Location.X + iWidth, this.btnPhotoAgain.Location.Y);
        }
        #region 摄像头相关
        private void TmrLoadCamera_Tick(object sender, EventArgs e)
        {
            // On the first tick, 300 ms after load, it builds and lays out the thumbnails, opens
            // the camera and switches to ticking every second. The running check below also runs
            // on this first tick.
            if (!this.mIniCamera) //第一次进行
            {
                this.TmrLoadCamera.Stop();
                CreateMiniBox();
                HideControlAndPhoneSetting();
                LoadCamera();
                this.mIniCamera = true;
                this.TmrLoadCamera.Interval = 1000;
                this.TmrLoadCamera.Start();
            }
            // When the player is not running, it tries to restart the source, ignoring errors, and
            // shows the placeholder; when it is running, the player is shown. This keeps the view
            // correct after a device is lost or after ReLoadCamrea.
            if (!this.videoSourcePlayer1.IsRunning) //未启动摄像头
            {
                try
                {
                    if (this.videoSourcePlayer1.VideoSource != null)
                    {
                        this.videoSourcePlayer1.VideoSource.Start();
                    }
                }
                catch
                {

                }
                //切换之后为黑屏
                if (this.videoSourcePlayer1.Visible)
                {
                    this.videoSourcePlayer1.Visible = false;
                    this.PicNoCamera.Visible = true;
                }
            }
            else //已启动摄像头
            {
                //自动加载
                if (!this.videoSourcePlayer1.Visible)
                {
                    this.videoSourcePlayer1.Visible = true;
                    this.PicNoCamera.Visible = false;
                }
            }
        }
        #endregion

        /// <summary>
        /// 生成访客单报表
        /// </summary>
        /// <returns></returns>
        private LocalReport GetReport()
        {
            #region 生成报表
            // Builds the slip report from an embedded RDLC chosen by paper size and language,
            // falling back to the CHS layout when the language has no resource. proc records the
            // last step reached for the error message; on an error, the partly filled report is
            // still returned.
            LocalReport report = new LocalReport();
            int proc = 1;
            try
            {
                bool bB7Paper = true;
                string areaLan = I18N.areaLanguageShortName;
                var b7Resource = "VisitorManagement.PrintReport.Visitor_B7-" + areaLan + ".rdlc";
                var rl72mmReport = "VisitorManagement.PrintReport.Visitor_72mm-" + areaLan + ".rdlc";
                if (!ExistsEmbedResource(b7Resource))
                {
                    b7Resource = "VisitorManagement.PrintReport.Visitor_B7-CHS.rdlc";
                }
                if (!ExistsEmbedResource(rl72mmReport))
                {
                    rl72mmReport = "VisitorManagement.PrintReport.Visitor_72mm-CHS.rdlc";
                }

                switch (this.mPrintPaper)
                {
                    case "B7":
                        report.ReportEmbeddedResource = b7Resource;
                        break;
                    case "72mm":
                        report.ReportEmbeddedResource = rl72mmReport;
                        bB7Paper = false;
                        break;
                    default:
                        report.ReportEmbeddedResource = b7Resource;
                        break;
                }
                proc = 2;
                report.SetParameters(new ReportParameter("BottomText", this.mPVisitor.CheckFieldNull(this.mPVisitor.BottomText)));
                proc = 3;
                report.SetParameters(new ReportParameter("VName", this.mPVisitor.CheckFieldNull(this.mPVisitor.Name)));
                proc = 4;
                report.SetParameters(new ReportParameter("VAge", this.mPVisitor.CheckFieldNull(this.mPVisitor.Age)));
                report.SetParameters(new ReportParameter("IDCardType", this.mPVisitor.CheckFieldNull(this.mPVisitor.IDCardType)));
                report.SetParameters(new ReportParameter("IDCard", this.mPVisitor.CheckFieldNull(this.mPVisitor.IDCard)));
                proc = 5;
                // No issued cards still counts as one visitor.
                if (mPVisitor.VisitorCount == 0)
                {
                    report.SetParameters(new ReportParameter("VisitorCount", "1"));
                }
                else
                {
                    report.SetParameters(new ReportParameter("VisitorCount", this.mPVisitor.VisitorCount.ToString()));
                }
                // The card list, its label and the visitor photo are set only for B7 paper.
                if (bB7Paper)
                {
                    report.SetParameters(new ReportParameter("VisitorCard", this.mPVisitor.CheckFieldNull(this.mPVisitor.GetVisitorCardList())));
                }
                report.SetParameters(new ReportParameter("VisitorDept", this.mPVisitor.CheckFieldNull(this.mPVisitor.VisitorDept)));
                report.SetParameters(new ReportParameter("VisitorEmpl", this.mPVisitor.CheckFieldNull(this.mPVisitor.VisitorEmpl)));
                report.SetParameters(new ReportParameter("VisitorDesc", this.mPVisitor.CheckFieldNull(this.mPVisitor.VisitorDesc)));
                proc = 6;
                if (bB7Paper)
                {
                    report.SetParameters(new ReportParameter("LabVisitorCard", this.mPVisitor.CheckFieldNull(I18N.GetReportString("登记卡号"))));
                }
                report.SetParameters(new ReportParameter("LabVName", this.mPVisitor.CheckFieldNull(I18N.GetReportString("姓名"))));
                report.SetParameters(new ReportParameter("LabVAge", this.mPVisitor.CheckFieldNull(I18N.GetReportString("年龄"))));
                report.SetParameters(new ReportParameter("LabIdCardType", this.mPVisitor.CheckFieldNull(I18N.GetReportString("证件类型"))));
                report.SetParameters(new ReportParameter("LabIDCard", this.mPVisitor.CheckFieldNull(I18N.GetReportString("证件号"))));

                report.SetParameters(new ReportParameter("LabVisitorCount", this.mPVisitor.CheckFieldNull(I18N.GetReportString("来访人数"))));
                report.SetParameters(new ReportParameter("LabVCarrying", this.mPVisitor.CheckFieldNull(I18N.GetReportString("携带物品"))));
                report.SetParameters(new ReportParameter("LabVisitorDept", this.mPVisitor.CheckFieldNull(I18N.GetReportString("被访部门"))));
                report.SetParameters(new ReportParameter("LabVisitorEmpl", this.mPVisitor.CheckFieldNull(I18N.GetReportString("被访人"))));
                report.SetParameters(new ReportParameter("LabVisitorDesc", this.mPVisitor.CheckFieldNull(I18N.GetReportString("被访事由"))));
                report.SetParameters(new ReportParameter("LabDateTime", this.mPVisitor.CheckFieldNull(I18N.GetReportString("日期时间"))));
                report.SetParameters(new ReportParameter("LabSignature", this.mPVisitor.CheckFieldNull(I18N.GetReportString("被访人签字"))));
                report.SetParameters(new ReportParameter("LabFriendlyReminder", this.mPVisitor.CheckFieldNull(I18N.GetReportString("请妥善保管,离开时请归还凭条"))));
                report.SetParameters(new ReportParameter("LabTitle", this.mPVisitor.CheckFieldNull(I18N.GetReportString("访客单"))));
                if (bB7Paper)
                {
                    try
                    {

                        // The face photo is compressed to a 220 by 190 JPEG and passed as Base64;
                        // a missing photo uses White.jpg.
                        string IMG = Convert.ToBase64String(this.mPVisitor.GetPhotoBytes(1));

                        proc = 7;
                        report.SetParameters(new ReportParameter("VisitorPhoto", IMG));
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show(I18N.GetString("加载访客照片时发成错误！") + "\n" + ex.Message + "\n" + ex.ToString());
                    }
                }


            }
            catch (Exception ex)
            {
                MessageBox.Show(I18N.GetString("记载访客模板时发生错误！\n步骤：") + proc + "\n" + ex.Message + "\n" + ex.ToString());
            }
            return report;
            #endregion
        }

        private void PrintVisitor()
        {
            // Runs on the print task. It is skipped when printing is off or no printer name is
            // set, and the name has to match an installed printer exactly. Once a report has been
            // created, it is disposed in every case.
            if (!this.mPrintDocument) return;
            if (string.IsNullOrEmpty(this.mPrintDriveName)) return;//打印机名称为空
            LocalReport report = null;
            try
            {
                report = GetReport();
                PrintHelp ph = new PrintHelp();
                //查找打印机是否可用
                string sDrive = string.Empty;
                foreach (string sPrinter in System.Drawing.Printing.PrinterSettings.InstalledPrinters)
                {
                    if (sPrinter == this.mPrintDriveName)
                    {
                        sDrive = sPrinter;
                        break;
                    }
                }
                if (string.IsNullOrEmpty(sDrive))
                {
                    MessageBox.Show(I18N.GetString("未找到打印机，请在系统参数中设置访客单的打印机!"));
                    return;//不存在则跳出方法
                }
                bool b = ph.Run(ref report, sDrive, I18N.GetString("访客单"));
                ph = null;
                if (!b)
                {
                    MessageBox.Show(I18N.GetString("打印单据失败，请检查打印机是否已连接！"));
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(I18N.GetString("打印单据失败！") + "\n" + ex.Message);
            }
            finally
            {
                if (report != null)
                {
                    report.Dispose();
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            // Disposes the designer components, which include the three timers.
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. Runtime code replaces several of these values: SetCameraLocationAndSize
        /// and frmMainUI_SizeChanged move the video, the panel and the team buttons, frmMainUI_Load
        /// sets TmrCheckExpiredCard to one minute and TmrLoadCamera to 300 ms, and UpdateTexts
        /// translates the texts set here.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmMainUI));
            this.bar1 = new DevComponents.DotNetBar.Bar();
            this.labelItem2 = new DevComponents.DotNetBar.LabelItem();
            this.btnCheckIn = new DevComponents.DotNetBar.ButtonItem();
            this.btnDestroyCard = new DevComponents.DotNetBar.ButtonItem();
            this.labelItem1 = new DevComponents.DotNetBar.LabelItem();
            this.btnQueryForVisitor = new DevComponents.DotNetBar.ButtonItem();
            this.btnPermission = new DevComponents.DotNetBar.ButtonItem();
            this.btnStatement = new DevComponents.DotNetBar.ButtonItem();
            this.btnCardState = new DevComponents.DotNetBar.ButtonItem();
            this.labSecond = new DevComponents.DotNetBar.LabelItem();
            this.labCardNum = new DevComponents.DotNetBar.LabelItem();
            this.panel7 = new System.Windows.Forms.Panel();
            this.pictureIDCard = new System.Windows.Forms.PictureBox();
            this.btnPhotoAgain = new DevComponents.DotNetBar.ButtonX();
            this.picturePerson = new System.Windows.Forms.PictureBox();
            this.btnOtherCard = new DevComponents.DotNetBar.ButtonX();
            this.btn2ndIDCard = new DevComponents.DotNetBar.ButtonX();
            this.btnTeam4 = new DevComponents.DotNetBar.ButtonX();
            this.btnTeam3 = new DevComponents.DotNetBar.ButtonX();
            this.btnTeam2 = new DevComponents.DotNetBar.ButtonX();
            this.btnTeam1 = new DevComponents.DotNetBar.ButtonX();
            this.videoSourcePlayer1 = new AForge.Controls.VideoSourcePlayer();
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            this.pictureLamp = new System.Windows.Forms.PictureBox();
            this.TmrCheckExpiredCard = new System.Windows.Forms.Timer(this.components);
            this.btnTeamSetting = new DevComponents.DotNetBar.ButtonX();
            this.btnComplete = new DevComponents.DotNetBar.ButtonX();
            this.PicNoCamera = new System.Windows.Forms.PictureBox();
            this.TmrLoadCamera = new System.Windows.Forms.Timer(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.bar1)).BeginInit();
            this.panel7.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureIDCard)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picturePerson)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureLamp)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.PicNoCamera)).BeginInit();
            this.SuspendLayout();
            // 
            // bar1
            // 
            this.bar1.AntiAlias = true;
            this.bar1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("bar1.BackgroundImage")));
            this.bar1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.bar1.Dock = System.Windows.Forms.DockStyle.Top;
            this.bar1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F);
            this.bar1.Items.AddRange(new DevComponents.DotNetBar.BaseItem[] {
            this.labelItem2,
            this.btnCheckIn,
            this.btnDestroyCard,
            this.labelItem1,
            this.btnQueryForVisitor,
            this.btnPermission,
            this.btnStatement,
            this.btnCardState,
            this.labSecond,
            this.labCardNum});
            this.bar1.Location = new System.Drawing.Point(0, 0);
            this.bar1.Name = "bar1";
            this.bar1.Size = new System.Drawing.Size(1150, 57);
            this.bar1.Stretch = true;
            this.bar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro;
            this.bar1.TabIndex = 8;
            this.bar1.TabStop = false;
            this.bar1.Text = "bar1";
            // 
            // labelItem2
            // 
            this.labelItem2.Name = "labelItem2";
            this.labelItem2.Text = "                                  ";
            // 
            // btnCheckIn
            // 
            this.btnCheckIn.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnCheckIn.Image = ((System.Drawing.Image)(resources.GetObject("btnCheckIn.Image")));
            this.btnCheckIn.Name = "btnCheckIn";
            this.btnCheckIn.Text = "登记访客";
            this.btnCheckIn.Click += new System.EventHandler(this.btnCheckIn_Click);
            // 
            // btnDestroyCard
            // 
            this.btnDestroyCard.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnDestroyCard.Image = ((System.Drawing.Image)(resources.GetObject("btnDestroyCard.Image")));
            this.btnDestroyCard.Name = "btnDestroyCard";
            this.btnDestroyCard.Text = "销卡";
            this.btnDestroyCard.Click += new System.EventHandler(this.btnDestroyCard_Click);
            // 
            // labelItem1
            // 
            this.labelItem1.Name = "labelItem1";
            this.labelItem1.Text = "   ";
            // 
            // btnQueryForVisitor
            // 
            this.btnQueryForVisitor.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnQueryForVisitor.Image = ((System.Drawing.Image)(resources.GetObject("btnQueryForVisitor.Image")));
            this.btnQueryForVisitor.Name = "btnQueryForVisitor";
            this.btnQueryForVisitor.Text = "查询访客";
            this.btnQueryForVisitor.Click += new System.EventHandler(this.btnQueryForVisitor_Click_1);
            // 
            // btnPermission
            // 
            this.btnPermission.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnPermission.Image = ((System.Drawing.Image)(resources.GetObject("btnPermission.Image")));
            this.btnPermission.Name = "btnPermission";
            this.btnPermission.Text = "权限管理";
            this.btnPermission.Click += new System.EventHandler(this.btnPermission_Click_1);
            // 
            // btnStatement
            // 
            this.btnStatement.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnStatement.Image = ((System.Drawing.Image)(resources.GetObject("btnStatement.Image")));
            this.btnStatement.Name = "btnStatement";
            this.btnStatement.Text = "报表明细";
            this.btnStatement.Click += new System.EventHandler(this.btnStatement_Click);
            // 
            // btnCardState
            // 
            this.btnCardState.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText;
            this.btnCardState.Image = ((System.Drawing.Image)(resources.GetObject("btnCardState.Image")));
            this.btnCardState.Name = "btnCardState";
            this.btnCardState.Text = "上传状态";
            this.btnCardState.Click += new System.EventHandler(this.btnCardState_Click);
            // 
            // labSecond
            // 
            this.labSecond.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Far;
            this.labSecond.Name = "labSecond";
            this.labSecond.Text = "labSecond";
            // 
            // labCardNum
            // 
            this.labCardNum.Name = "labCardNum";
            this.labCardNum.Text = "labCardNum";
            // 
            // panel7
            // 
            this.panel7.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.panel7.Controls.Add(this.pictureIDCard);
            this.panel7.Controls.Add(this.btnPhotoAgain);
            this.panel7.Controls.Add(this.picturePerson);
            this.panel7.Location = new System.Drawing.Point(437, 225);
            this.panel7.Name = "panel7";
            this.panel7.Size = new System.Drawing.Size(320, 139);
            this.panel7.TabIndex = 36;
            // 
            // pictureIDCard
            // 
            this.pictureIDCard.Location = new System.Drawing.Point(-10, 0);
            this.pictureIDCard.Name = "pictureIDCard";
            this.pictureIDCard.Size = new System.Drawing.Size(166, 136);
            this.pictureIDCard.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureIDCard.TabIndex = 22;
            this.pictureIDCard.TabStop = false;
            // 
            // btnPhotoAgain
            // 
            this.btnPhotoAgain.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnPhotoAgain.BackColor = System.Drawing.Color.Transparent;
            this.btnPhotoAgain.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnPhotoAgain.Location = new System.Drawing.Point(232, 97);
            this.btnPhotoAgain.Name = "btnPhotoAgain";
            this.btnPhotoAgain.Shape = new DevComponents.DotNetBar.RoundRectangleShapeDescriptor();
            this.btnPhotoAgain.Size = new System.Drawing.Size(88, 42);
            this.btnPhotoAgain.TabIndex = 23;
            this.btnPhotoAgain.Text = "重新拍照";
            this.btnPhotoAgain.Click += new System.EventHandler(this.btnPhotoAgain_Click);
            // 
            // picturePerson
            // 
            this.picturePerson.Location = new System.Drawing.Point(154, 0);
            this.picturePerson.Name = "picturePerson";
            this.picturePerson.Size = new System.Drawing.Size(166, 136);
            this.picturePerson.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picturePerson.TabIndex = 21;
            this.picturePerson.TabStop = false;
            // 
            // btnOtherCard
            // 
            this.btnOtherCard.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnOtherCard.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnOtherCard.BackColor = System.Drawing.Color.Transparent;
            this.btnOtherCard.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnOtherCard.FocusCuesEnabled = false;
            this.btnOtherCard.Location = new System.Drawing.Point(891, 451);
            this.btnOtherCard.Name = "btnOtherCard";
            this.btnOtherCard.Shape = new DevComponents.DotNetBar.RoundRectangleShapeDescriptor();
            this.btnOtherCard.Size = new System.Drawing.Size(110, 68);
            this.btnOtherCard.TabIndex = 35;
            this.btnOtherCard.Text = "其他";
            this.btnOtherCard.Click += new System.EventHandler(this.btnOtherCard_Click);
            // 
            // btn2ndIDCard
            // 
            this.btn2ndIDCard.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btn2ndIDCard.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btn2ndIDCard.BackColor = System.Drawing.Color.Transparent;
            this.btn2ndIDCard.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btn2ndIDCard.FocusCuesEnabled = false;
            this.btn2ndIDCard.Location = new System.Drawing.Point(746, 452);
            this.btn2ndIDCard.Name = "btn2ndIDCard";
            this.btn2ndIDCard.Shape = new DevComponents.DotNetBar.RoundRectangleShapeDescriptor();
            this.btn2ndIDCard.Size = new System.Drawing.Size(114, 67);
            this.btn2ndIDCard.TabIndex = 34;
            this.btn2ndIDCard.Text = "二代身份证";
            this.btn2ndIDCard.Click += new System.EventHandler(this.btn2ndIDCard_Click_1);
            // 
            // btnTeam4
            // 
            this.btnTeam4.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnTeam4.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnTeam4.BackColor = System.Drawing.Color.Transparent;
            this.btnTeam4.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnTeam4.FocusCuesEnabled = false;
            this.btnTeam4.Location = new System.Drawing.Point(1007, 306);
            this.btnTeam4.Name = "btnTeam4";
            this.btnTeam4.Shape = new DevComponents.DotNetBar.RoundRectangleShapeDescriptor(34);
            this.btnTeam4.Size = new System.Drawing.Size(125, 70);
            this.btnTeam4.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro;
            this.btnTeam4.TabIndex = 32;
            this.btnTeam4.Text = "未设定";
            this.btnTeam4.Click += new System.EventHandler(this.btnTeam4_Click);
            // 
            // btnTeam3
            // 
            this.btnTeam3.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnTeam3.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnTeam3.BackColor = System.Drawing.Color.Transparent;
            this.btnTeam3.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnTeam3.FocusCuesEnabled = false;
            this.btnTeam3.Location = new System.Drawing.Point(1007, 225);
            this.btnTeam3.Name = "btnTeam3";
            this.btnTeam3.Shape = new DevComponents.DotNetBar.RoundRectangleShapeDescriptor(34);
            this.btnTeam3.Size = new System.Drawing.Size(125, 70);
            this.btnTeam3.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro;
            this.btnTeam3.TabIndex = 33;
            this.btnTeam3.Text = "未设定";
            this.btnTeam3.Click += new System.EventHandler(this.btnTeam3_Click);
            // 
            // btnTeam2
            // 
            this.btnTeam2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnTeam2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnTeam2.BackColor = System.Drawing.Color.Transparent;
            this.btnTeam2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnTeam2.FocusCuesEnabled = false;
            this.btnTeam2.Location = new System.Drawing.Point(1007, 144);
            this.btnTeam2.Name = "btnTeam2";
            this.btnTeam2.Shape = new DevComponents.DotNetBar.RoundRectangleShapeDescriptor(34);
            this.btnTeam2.Size = new System.Drawing.Size(125, 70);
            this.btnTeam2.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro;
            this.btnTeam2.TabIndex = 28;
            this.btnTeam2.Text = "未设定";
            this.btnTeam2.Click += new System.EventHandler(this.btnTeam2_Click);
            // 
            // btnTeam1
            // 
            this.btnTeam1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnTeam1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnTeam1.BackColor = System.Drawing.Color.Transparent;
            this.btnTeam1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnTeam1.FocusCuesEnabled = false;
            this.btnTeam1.Location = new System.Drawing.Point(1007, 63);
            this.btnTeam1.Name = "btnTeam1";
            this.btnTeam1.Shape = new DevComponents.DotNetBar.RoundRectangleShapeDescriptor(34);
            this.btnTeam1.Size = new System.Drawing.Size(125, 70);
            this.btnTeam1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro;
            this.btnTeam1.TabIndex = 29;
            this.btnTeam1.Text = "临时访客";
            this.btnTeam1.Click += new System.EventHandler(this.btnTeam1_Click);
            // 
            // videoSourcePlayer1
            // 
            this.videoSourcePlayer1.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.videoSourcePlayer1.Location = new System.Drawing.Point(156, 103);
            this.videoSourcePlayer1.Name = "videoSourcePlayer1";
            this.videoSourcePlayer1.Size = new System.Drawing.Size(845, 440);
            this.videoSourcePlayer1.TabIndex = 42;
            this.videoSourcePlayer1.Text = "videoSourcePlayer1";
            this.videoSourcePlayer1.VideoSource = null;
            // 
            // timer1
            // 
            this.timer1.Interval = 1000;
            this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
            // 
            // pictureLamp
            // 
            this.pictureLamp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.pictureLamp.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureLamp.Image = global::VisitorManagement.Properties.Resources.Tip;
            this.pictureLamp.Location = new System.Drawing.Point(22, 381);
            this.pictureLamp.Name = "pictureLamp";
            this.pictureLamp.Size = new System.Drawing.Size(34, 27);
            this.pictureLamp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureLamp.TabIndex = 43;
            this.pictureLamp.TabStop = false;
            this.pictureLamp.Click += new System.EventHandler(this.pictureLamp_Click);
            // 
            // TmrCheckExpiredCard
            // 
            this.TmrCheckExpiredCard.Interval = 10000;
            this.TmrCheckExpiredCard.Tick += new System.EventHandler(this.TmrCheckExpiredCard_Tick);
            // 
            // btnTeamSetting
            // 
            this.btnTeamSetting.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnTeamSetting.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnTeamSetting.BackColor = System.Drawing.Color.Transparent;
            this.btnTeamSetting.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnTeamSetting.FocusCuesEnabled = false;
            this.btnTeamSetting.Location = new System.Drawing.Point(1007, 387);
            this.btnTeamSetting.Name = "btnTeamSetting";
            this.btnTeamSetting.Shape = new DevComponents.DotNetBar.RoundRectangleShapeDescriptor(34);
            this.btnTeamSetting.Size = new System.Drawing.Size(125, 70);
            this.btnTeamSetting.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro;
            this.btnTeamSetting.TabIndex = 31;
            this.btnTeamSetting.Text = "临时分组";
            this.btnTeamSetting.Click += new System.EventHandler(this.btnTeamSetting_Click);
            // 
            // btnComplete
            // 
            this.btnComplete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnComplete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnComplete.BackColor = System.Drawing.Color.Transparent;
            this.btnComplete.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnComplete.FocusCuesEnabled = false;
            this.btnComplete.Location = new System.Drawing.Point(1007, 476);
            this.btnComplete.Name = "btnComplete";
            this.btnComplete.Shape = new DevComponents.DotNetBar.RoundRectangleShapeDescriptor(34);
            this.btnComplete.Size = new System.Drawing.Size(125, 70);
            this.btnComplete.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro;
            this.btnComplete.TabIndex = 44;
            this.btnComplete.Text = "完成";
            this.btnComplete.Click += new System.EventHandler(this.btnComplete_Click);
            // 
            // PicNoCamera
            // 
            this.PicNoCamera.Image = ((System.Drawing.Image)(resources.GetObject("PicNoCamera.Image")));
            this.PicNoCamera.Location = new System.Drawing.Point(54, 128);
            this.PicNoCamera.Name = "PicNoCamera";
            this.PicNoCamera.Size = new System.Drawing.Size(532, 300);
            this.PicNoCamera.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.PicNoCamera.TabIndex = 45;
            this.PicNoCamera.TabStop = false;
            // 
            // TmrLoadCamera
            // 
            this.TmrLoadCamera.Tick += new System.EventHandler(this.TmrLoadCamera_Tick);
            // 
            // frmMainUI
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("$this.BackgroundImage")));
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.ClientSize = new System.Drawing.Size(1150, 695);
            this.Controls.Add(this.btnComplete);
            this.Controls.Add(this.pictureLamp);
            this.Controls.Add(this.bar1);
            this.Controls.Add(this.btnOtherCard);
            this.Controls.Add(this.btnTeam1);
            this.Controls.Add(this.btnTeam2);
            this.Controls.Add(this.panel7);
            this.Controls.Add(this.btnTeam3);
            this.Controls.Add(this.btnTeam4);
            this.Controls.Add(this.btn2ndIDCard);
            this.Controls.Add(this.btnTeamSetting);
            this.Controls.Add(this.videoSourcePlayer1);
            this.Controls.Add(this.PicNoCamera);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmMainUI";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.frmMainUI_FormClosed);
            this.Load += new System.EventHandler(this.frmMainUI_Load);
            this.SizeChanged += new System.EventHandler(this.frmMainUI_SizeChanged);
            ((System.ComponentModel.ISupportInitialize)(this.bar1)).EndInit();
            this.panel7.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureIDCard)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picturePerson)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureLamp)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.PicNoCamera)).EndInit();
            this.ResumeLayout(false);
        }

        /// <summary>
        /// 打印访客信息
        /// </summary>
        private class PrintVisitorInfo
        {
            /// <summary>
            /// Slip data read by GetReport. BottomText comes from the settings and is left alone by
            /// Clear, so it survives from one registration to the next.
            /// </summary>
            public String Organisation; //单位
            public String BottomText { get; set; }
            public string Name { get; set; }
            public string Age { get; set; }
            public string IDCardType { get; set; }
            public string IDCard { get; set; }
            public int VisitorCount { get; set; }//人数
            /// <summary>
            /// Issued card numbers as decimal text; GetVisitorCardList prints at most 8 of them.
            /// </summary>
            public List<string> VisitorCard { get; set; }//卡号
            public string VisitorDept { get; set; }//部门名称
            public string VisitorEmpl { get; set; }//被访人
            public string VisitorDesc { get; set; }//被访描述
            public string VisitorPhoto { get; set; }//访客拍摄的照片
            public string IDCardPhoto { get; set; }//证件上的证件照
            public String CheckFieldNull(String sField)//考虑到置换为任意空格的字段，故用此方法替换
            {
                if (string.IsNullOrEmpty(sField))
                {
                    // Returns a single space for null or empty input, never an empty string.
                    return " ";
                }
                return sField;
            }

            public PrintVisitorInfo()
            {
                // BottomText is set here because Clear does not touch it.
                this.BottomText = string.Empty;
                this.Clear();
            }

            public void Clear()
            {
                this.Name = string.Empty;
                this.Age = string.Empty;
                this.IDCardType = string.Empty;
                this.IDCard = string.Empty;
                this.VisitorCount = 0;
                // The card list is created once and emptied on later calls, so the same instance
                // is reused.
                if (this.VisitorCard == null)
                {
                    this.VisitorCard = new List<string>();
                }
                else
                {
                    this.VisitorCard.Clear();
                }
                this.VisitorDept = string.Empty;
                this.VisitorEmpl = string.Empty;
                this.VisitorDesc = string.Empty;
                this.VisitorPhoto = string.Empty;
                this.IDCardPhoto = string.Empty;
            }

            /// <summary>
            /// 获取发卡列表
            /// </summary>
            /// <returns></returns>
            public string GetVisitorCardList()
            {
                // Formats up to 8 cards as 10-digit zero-padded numbers, two per line separated by
                // a space, with a line break after every second card. Cards "123", "45678" and "9"
                // give 0000000123 0000045678, a line break, then 0000000009. Each entry has to
                // parse as a long.
                if (this.VisitorCard.Count == 0)
                {
                    return string.Empty;
                }
                string CardList = string.Empty;
                int iCount = 0;
                int icol = 0;
                for (int i = 0; i < this.VisitorCard.Count; i++)
                {
                    string sCard = this.VisitorCard[i];
                    sCard = string.Format("{0:0000000000}", long.Parse(sCard));
                    iCount++;
                    icol++;
                    if (icol == 2)
                    {
                        CardList = CardList + " " + sCard + "\r\n";
                        icol = 0;
                    }
                    else
                    {
                        CardList = CardList + sCard;
                    }

                    if (iCount == 8)
                    {
                        break;
                    }
                }
                return CardList;
            }

            public byte[] GetPhotoBytes(int iType)
            {
                string sPhotFile = string.Empty;
                // Type 1 is the visitor photo and type 2 the ID photo; an unknown type or an empty
                // path falls back to White.jpg in the application folder.
                switch (iType)
                {
                    case 1://访客照片
                        sPhotFile = this.VisitorPhoto;
                        break;
                    case 2://证件照片
                        sPhotFile = this.IDCardPhoto;
                        break;
                    default:
                        sPhotFile = string.Empty;
                        break;
                }
                if (string.IsNullOrEmpty(sPhotFile))
                {
                    sPhotFile = Path.Combine(Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory), "White.jpg");
                }
                return ImageCompress(MainBLL.ImageFileToBytes(sPhotFile));
            }
            private ImageCodecInfo GetEncoder(ImageFormat format)
            {
                // Returns the codec from the GetImageDecoders list whose FormatID matches the
                // format's Guid, or null when none matches.
                ImageCodecInfo[] codecs = ImageCodecInfo.GetImageDecoders();

                foreach (ImageCodecInfo codec in codecs)
                {
                    if (codec.FormatID == format.Guid)
                    {
                        return codec;
                    }
                }
                return null;
            }
            private byte[] ImageCompress(byte[] imgBuf)
            {
                // Stretches the image to a fixed 220 by 190, ignoring its aspect ratio, then
                // encodes it as a JPEG at quality 60.
                int imgWidth = 220;
                int imgHeight = 190;
                System.Drawing.Bitmap mintBMPSourceImg = null;
                System.Drawing.Bitmap mintBMPDestinImg = null;
                System.IO.MemoryStream memoryStream = null;
                ImageCodecInfo myImageCodecInfo;
                mintBMPSourceImg = new Bitmap(new MemoryStream(imgBuf));

                mintBMPDestinImg = new Bitmap(mintBMPSourceImg, imgWidth, imgHeight);
                // The resized pixels are locked as 32bpp premultiplied ARGB and wrapped, without
                // copying, in a new Bitmap that uses the same memory.
                System.Drawing.Imaging.BitmapData mbmpBitmapData =
                    mintBMPDestinImg.LockBits(new Rectangle(0, 0, mintBMPDestinImg.Width, mintBMPDestinImg.Height),
                    System.Drawing.Imaging.ImageLockMode.ReadOnly,
                    System.Drawing.Imaging.PixelFormat.Format32bppPArgb);
                Bitmap mintBMPNew = new Bitmap(
                    mintBMPDestinImg.Width,
                    mintBMPDestinImg.Height,
                    mbmpBitmapData.Stride,
                    System.Drawing.Imaging.PixelFormat.Format32bppPArgb,
                    mbmpBitmapData.Scan0);
                memoryStream = new System.IO.MemoryStream();
                myImageCodecInfo = GetEncoder(ImageFormat.Jpeg);
                EncoderParameter myEncoderParameter = new EncoderParameter(Encoder.Quality, (long)60);
                EncoderParameters myEncoderParameters = new EncoderParameters(1);
                myEncoderParameters.Param[0] = myEncoderParameter;
                mintBMPNew.Save(memoryStream, myImageCodecInfo, myEncoderParameters);
                // The wrapper is disposed before UnlockBits because it points into the locked
                // buffer.
                mintBMPNew.Dispose();


                mintBMPDestinImg.UnlockBits(mbmpBitmapData);
                mbmpBitmapData = null;
                mintBMPDestinImg.Dispose();
                mintBMPSourceImg.Dispose();
                mintBMPDestinImg = null;

                Byte[] jpegBytes = memoryStream.ToArray();
                memoryStream.Close();
                memoryStream = null;
                return jpegBytes;
            }
        }

    }
}
