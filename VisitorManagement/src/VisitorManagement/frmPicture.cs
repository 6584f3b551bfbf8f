/*
 * Shows the pictures and details of one visit record in a borderless child window of a main form.
 * A caller passes the record id to SetVisitorRegID, which runs ShowImage. ShowImage loads the
 * visit and the visitor through PictureBLL, releases the previous images, sets which labels are
 * visible through SetLable, and finds the face and ID-card picture files by visit time. It then
 * sizes both picture boxes to fit the form and stacks the value labels, with each caption placed
 * to their left. Clicking the form or either picture, or pressing Escape or Enter, hides the form
 * without closing it, so the same instance can show another record later.
 */
using System;
using System.Data;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    public partial class frmPicture : BaseForm
    {
        /// <summary>
        /// Id of the visit record on screen. Only SetVisitorRegID sets it, and ShowImage reads it.
        /// </summary>
        int mAutoID;

        private PictureBLL bll = new PictureBLL();
        
        public frmPicture()
        {
            InitializeComponent();
            // UpdateTexts passes each control's current text through I18N.GetString, so the
            // designer texts are translated once, right after InitializeComponent creates them.
            UpdateTexts();
        }

        public override void UpdateTexts()
        {
            picPersonal.Text = I18N.GetString(picPersonal.Text);
            picCardPhoto.Text = I18N.GetString(picCardPhoto.Text);
            labName.Text = I18N.GetString(labName.Text);
            labGender.Text = I18N.GetString(labGender.Text);
            labCardID.Text = I18N.GetString(labCardID.Text);
            labNameValue.Text = I18N.GetString(labNameValue.Text);
            labGenderValue.Text = I18N.GetString(labGenderValue.Text);
            labCardIDValue.Text = I18N.GetString(labCardIDValue.Text);
            labCardNum.Text = I18N.GetString(labCardNum.Text);
            labCardNumValue.Text = I18N.GetString(labCardNumValue.Text);
            LbLRegTimeValue.Text = I18N.GetString(LbLRegTimeValue.Text);
            LbLRegTime.Text = I18N.GetString(LbLRegTime.Text);
        }

        /// <summary>
        /// MdiParent must be set before SetLocation runs, because SetLocation sizes the form from
        /// MdiParent.Size.
        /// </summary>
        public frmPicture(Form oMain)
        {
            InitializeComponent();
            MdiParent = oMain;
            SetLocation();
            UpdateTexts();
        }

        /// <summary>
        /// Each call reloads the record and lays out every control again, so one form instance can
        /// show any number of records in turn.
        /// </summary>
        public void SetVisitorRegID(int RegID)
        {
            mAutoID = RegID;
            ShowImage();
        }


        private void frmPicture_Load(object sender, EventArgs e)
        {
            this.Location = new Point(0, 57);
        }

        private void ShowLabInfo(bool bShow)
        {
            this.labName.Visible = bShow;
            this.labNameValue.Visible = bShow;
            this.labGender.Visible = bShow;
            this.labGenderValue.Visible = bShow;
            this.labCardID.Visible = bShow;
            this.labCardIDValue.Visible = bShow;
        }
        private void ShowLabCardInfo(bool bShow)
        {
            this.labCardNum.Visible = bShow;
            this.labCardNumValue.Visible = bShow;
            this.LbLRegTime.Visible = bShow;
            this.LbLRegTimeValue.Visible = bShow;
        }
        /// <summary>
        /// A null visitor hides every label. A visitor whose gender equals the translated "未知"
        /// shows only the card count and registration time. Any other visitor shows all fields.
        /// </summary>
        private void SetLable(VisitTimes vt, Model.Visitor v)
        {
            if (v != null)
            {
                int Cards = vt.Cards;
                if (v != null)
                {
                    ShowLabCardInfo(true);
                    if (v.Gender == I18N.GetString("未知"))
                    {
                        ShowLabInfo(false);
                        labCardNumValue.Text = Cards.ToString();
                        LbLRegTimeValue.Text = vt.VisitTime.ToString();
                    }
                    else
                    {
                        ShowLabInfo(true);
                        labNameValue.Text = v.Name;
                        labGenderValue.Text = v.Gender;
                        labCardIDValue.Text = v.CardID;
                        labCardNumValue.Text = Cards.ToString();
                        LbLRegTimeValue.Text = vt.VisitTime.ToString();
                    }
                    
                }
                else
                {
                    ShowLabInfo(false);
                    ShowLabCardInfo(false);
                }
                
            }
            else
            {
                ShowLabInfo(false);
                ShowLabCardInfo(false);
            }
        }

        private void SetLocation()
        {
            this.Location = new Point(0, 57);
            // Example: a parent of 1920x1080 gives a form of 1890x710.
            this.Size = new Size(MdiParent.Size.Width - 30, MdiParent.Size.Height - 370);
        }
        

        //显卡号的和证件号
        private void ShowImage()
        {
            // The visit record supplies the VisitorID used for the visitor lookup. It also
            // supplies the VisitTime that PictureUtil uses to find the picture files.
            VisitTimes oTimes = bll.GetVisitTimesByID(mAutoID);
            Model.Visitor oV = bll.GetVisitorByID(oTimes.VisitorID);

            // Both pictures are hidden first and shown again below only when an image was loaded.
            // Stale images from a previous visit are released here before the new ones are loaded.
            picCardPhoto.Visible = false;
            picPersonal.Visible = false;
            // The images are detached before they are disposed, so neither box ever paints a
            // disposed image. The identity check stops one shared image from being disposed twice.
            Image oldPersonal = picPersonal.Image;
            Image oldCard = picCardPhoto.Image;
            picPersonal.Image = null;
            picCardPhoto.Image = null;
            if (oldPersonal != null) oldPersonal.Dispose();
            if (oldCard != null && oldCard != oldPersonal) oldCard.Dispose();
            //重新设置Label的可见性
            SetLable(oTimes, oV);
            string filename = PictureUtil.FindPicture(oTimes.VisitTime, 2);
            
            //1为证件，2为人脸，3为指纹
            if (File.Exists(filename))
            {
                picPersonal.Image = MainBLL.GetImageOnFile(filename);
                // The face box keeps a 4:3 shape, with its height set to the form height minus 40.
                // For a form of 1890x710 that gives 893x670, right-aligned at x = 1890 - 893 =
                // 997.
                picPersonal.Size = new Size((this.Size.Height - 40) * 4 / 3, this.Size.Height - 40);
                picPersonal.Location = new Point(this.Size.Width - picPersonal.Size.Width, 20);

            }
            else
            {
                picPersonal.Image = null;
                picPersonal.Visible = false;
            }

            filename = PictureUtil.FindPicture(oTimes.VisitTime, 1);
            
            if (File.Exists(filename))
            {
                picCardPhoto.Image = MainBLL.GetImageOnFile(filename);
                picCardPhoto.SizeMode = PictureBoxSizeMode.StretchImage;
                Image image = picCardPhoto.Image;
                // The card photo is fitted into the space left of the face box while keeping the
                // image's aspect ratio j = height/width. Example: an area of 1890-893-50 = 947 by
                // 710-150 = 560 and an 800x500 image give j = 0.625. That is more than 560/947 ≈
                // 0.591, so the height becomes 560, the width becomes 896, and x = (947-896)/2 =
                // 25. If no face file was found, this width uses whatever size picPersonal already
                // had.
                int width = this.Size.Width - picPersonal.Size.Width - 50;
                int height = this.Size.Height - 150;
                double j = (double)image.Height / image.Width;
                if (j > (double)height / width)
                {
                    picCardPhoto.Height = height;
                    picCardPhoto.Width = (int)(height / j);
                    picCardPhoto.Location = new Point((width - picCardPhoto.Width) / 2, 25);
                }
                else
                {
                    picCardPhoto.Width = width;
                    picCardPhoto.Height = (int)(width * j);
                    picCardPhoto.Location = new Point(25, (height - picCardPhoto.Height) / 2);
                }
            }
            else
            {
                // The box is still sized and placed when no card file exists, because the label
                // layout below takes its x position from picCardPhoto.Location.
                picCardPhoto.Width = this.Size.Width - picPersonal.Size.Width - 50;
                picCardPhoto.Height = this.Size.Height - 130;
                picCardPhoto.Location = new Point(25, 25);
                picCardPhoto.Image = null;
                picCardPhoto.Visible = false;

            }
            // A box is made visible again only when it holds a loaded image.
            if (picCardPhoto.Image != null)
            {
                picCardPhoto.Visible = true;
            }
            if (picPersonal.Image != null)
            {
                picPersonal.Visible = true;
            }


            int labX, labY;
            int iOffset, offset2;
            // The value labels form one column 200 px right of the card photo, starting 120 px
            // above the form's bottom edge. Each row sits one label height plus 3 px below the
            // last, in the order name, gender, ID number, card count, time. For a card photo at x
            // = 25, the column is at x = 225.
            labX = picCardPhoto.Location.X + 200;
            iOffset = labNameValue.Height + 3;
            offset2 = 0;
            labY = this.Size.Height - 120;
            labNameValue.Location = new Point(labX, labY);
            labY += iOffset;
            labGenderValue.Location = new Point(labX, labY);
            labY += iOffset;
            labCardIDValue.Location = new Point(labX, labY);
            labY += iOffset;
            labCardNumValue.Location = new Point(labX, labY);
            labY += iOffset;
            LbLRegTimeValue.Location = new Point(labX, labY);
            labY += iOffset;
            //label
            offset2 = labNameValue.Location.X - labName.Width - 2;
            labName.Location = new Point(offset2, labNameValue.Location.Y);
            offset2 = labGenderValue.Location.X - labGender.Width - 2;
            labGender.Location = new Point(offset2, labGenderValue.Location.Y);
            offset2 = labCardIDValue.Location.X - labCardID.Width - 2;
            labCardID.Location = new Point(offset2, labCardIDValue.Location.Y);

            offset2 = labCardNumValue.Location.X - labCardNum.Width - 2;
            labCardNum.Location = new Point(offset2, labCardNumValue.Location.Y);
            offset2 = LbLRegTimeValue.Location.X - LbLRegTime.Width - 2;
            LbLRegTime.Location = new Point(offset2, LbLRegTimeValue.Location.Y);
        }

        private void picPersonal_Click(object sender, EventArgs e)
        {
            // The form is only hidden here, so SetVisitorRegID can show it again with another
            // record.
            this.Visible = false;
        }

        private void picCardPhoto_Click(object sender, EventArgs e)
        {
            this.Visible = false;
        }

        private void frmPicture_Click(object sender, EventArgs e)
        {
            this.Visible = false;
        }

        private void frmPicture_KeyDown(object sender, KeyEventArgs e)
        {
            // Only Escape and Enter hide the form. Every other key is ignored.
            if (e.KeyCode == Keys.Escape || e.KeyCode == Keys.Return)
            {
                this.Visible = false;
            }
        }

        
        private void frmPicture_Resize(object sender, EventArgs e)
        {
        }
    }
}
