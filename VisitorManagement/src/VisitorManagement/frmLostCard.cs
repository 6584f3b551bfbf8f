/*
 * Lists the visitors returned by LostCardBLL, each with a nested panel of their cards, and reports
 * either all of a visitor's cards or one card as lost. On load the grid is filled, column widths
 * are read from the column-width XML and both photo boxes get the placeholder image. On exit the
 * widths are written back to that XML. A cell click stores the row's Visitor or Card tag in
 * selectObj and shows the photos found for its time. The report button acts on that stored object,
 * then reloads the grid, reapplies the name filter and refreshes the main window's visitor list.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml.Linq;
using DevComponents.DotNetBar;

using VisitorManagement.Model;
using DevComponents.DotNetBar.SuperGrid;
using DevComponents.DotNetBar.SuperGrid.Style;
using System.Text.RegularExpressions;
using VisitorManagement.TOOL;
using VisitorManagement.BLL;
using System.Drawing.Imaging;
using VisitorManagement.DAL;

namespace VisitorManagement
{
    public partial class frmLostCard : frmMDIStyle
    {
        /// <summary>
        /// Holds the Tag of the last clicked grid row: a Visitor for a top-level row or a Card for
        /// a nested card row. The report handler reads it and sets it back to null after a report.
        /// </summary>
        private object selectObj = null;
        /// <summary>
        /// Main window whose LoadNoLeaveVisitor is called after each report; it is set only by the
        /// second constructor.
        /// </summary>
        private frmMainUI mMUI = null;
        private XDocument xml;
        private LostCardBLL bll = new LostCardBLL();

        public frmLostCard()
        {
            InitializeComponent();
            this.UpdateTexts();
        }

        public frmLostCard(frmMainUI oMUI)
        {
            InitializeComponent();
            this.mMUI = oMUI;
            this.UpdateTexts();
        }

        /// <summary>
        /// Each control's designer text is used as the lookup key for I18N.GetString, so this must
        /// run after InitializeComponent has set those texts. Grid column names are translated the
        /// same way, which changes the headers but not the DataPropertyName bindings.
        /// </summary>
        public override void UpdateTexts()
        {
            this.btnSearch.Text = I18N.GetString(this.btnSearch.Text);
            this.btnLostCard.Text = I18N.GetString(this.btnLostCard.Text);
            this.btnExit.Text = I18N.GetString(this.btnExit.Text);
            this.label1.Text = I18N.GetString(this.label1.Text);
            this.txtName.Text = I18N.GetString(this.txtName.Text);
            this.label5.Text = I18N.GetString(this.label5.Text);
            this.superGridControl1.Text = I18N.GetString(this.superGridControl1.Text);
            this.pictureCard.Text =I18N.GetString(this.pictureCard.Text);
            this.picturePersonel.Text = I18N.GetString(this.picturePersonel.Text);
            this.labCard.Text = I18N.GetString(this.labCard.Text);
            this.labPicPersonnel.Text = I18N.GetString(this.labPicPersonnel.Text);
            this.labelItem1.Text = I18N.GetString(this.labelItem1.Text);

            this.bar.Text = I18N.GetString(this.bar.Text);
            foreach (GridColumn col in this.superGridControl1.PrimaryGrid.Columns)
            {
                col.Name = I18N.GetString(col.Name);
            }
        }

        /// <summary>
        /// A failure while loading the grid is only written to the console, so the form still opens
        /// with an empty grid; column widths and placeholder pictures are applied either way.
        /// </summary>
        private void frmLostCard_Load(object sender, EventArgs e)
        {
            try
            {
                LoadCardData();
            }
            catch(Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
            SetColumnWidth();
            SetNoPic();
        }

        private void SetNoPic()
        {
            // The label's starting Y is saved so that the other three controls can be shifted by
            // the same vertical amount as labCard.
            int oldLocation=this.labCard.Location.Y;

            // labCard is lined up with the grid's top and everything moves 13 px left. With the
            // designer positions (grid Y 112, labCard Y 121) the shift is -9: pictureCard goes
            // from 145 to 136, labPicPersonnel from 340 to 331 and picturePersonel from 367 to
            // 358.
            this.labCard.Location = new Point(this.labCard.Location.X-13, this.superGridControl1.Location.Y);
            this.labPicPersonnel.Location =new Point( this.labPicPersonnel.Location.X - 13, this.labPicPersonnel.Location.Y + this.superGridControl1.Location.Y - oldLocation);
            this.pictureCard.Location = new Point(this.pictureCard.Location.X - 13, this.pictureCard.Location.Y + this.superGridControl1.Location.Y - oldLocation);
            this.picturePersonel.Location = new Point(this.picturePersonel.Location.X - 13, this.picturePersonel.Location.Y + this.superGridControl1.Location.Y - oldLocation);

            // BaseDirectory normally ends with a separator, so GetDirectoryName only drops that
            // separator and NoPic.bmp is looked up in the application folder itself.
            string path = Path.Combine(Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory), "NoPic.bmp");

            this.pictureCard.Image = MainBLL.GetImageOnFile(path);
            this.picturePersonel.Image = MainBLL.GetImageOnFile(path);


        }

        /// <summary>
        /// 讀取XML檔設定Column寬度
        /// </summary>
        private void SetColumnWidth()
        {
            // Indices 0 to 7 must follow the designer's column order (name, gender, age, card
            // class, ID, card count, visit time, hidden visit count) for each stored width to
            // reach the right column.
            xml = VisitorHelper.ConnetionColumnWidthXML();

            XElement columnWidth = xml.Root.Element("LostCard");

            XElement name = columnWidth.Element("Name");
            XElement gender = columnWidth.Element("Gender");
            XElement age = columnWidth.Element("Age");
            XElement cardClass = columnWidth.Element("CardClass");
            XElement cardId = columnWidth.Element("CardID");
            XElement cards = columnWidth.Element("Cards");
            XElement visitTime = columnWidth.Element("VisitTime");
            XElement visitTimes = columnWidth.Element("VisitTimes");


            // The widths are assigned in order, so a missing element or a non-numeric value stops
            // at that column: earlier columns keep their new widths, later ones keep the designer
            // widths, and a message box reports the error.
            try
            {
                this.superGridControl1.PrimaryGrid.Columns[0].Width = Convert.ToInt32(name.Value);
                this.superGridControl1.PrimaryGrid.Columns[1].Width = Convert.ToInt32(gender.Value);
                this.superGridControl1.PrimaryGrid.Columns[2].Width = Convert.ToInt32(age.Value);
                this.superGridControl1.PrimaryGrid.Columns[3].Width = Convert.ToInt32(cardClass.Value);
                this.superGridControl1.PrimaryGrid.Columns[4].Width = Convert.ToInt32(cardId.Value);
                this.superGridControl1.PrimaryGrid.Columns[5].Width = Convert.ToInt32(cards.Value);
                this.superGridControl1.PrimaryGrid.Columns[6].Width = Convert.ToInt32(visitTime.Value);
                this.superGridControl1.PrimaryGrid.Columns[7].Width = Convert.ToInt32(visitTimes.Value);
            }
            catch (Exception ex)
            {
                MessageBox.Show(I18N.GetString("配置文件出错。\r\n错误信息：") + ex.Message);
            }

        }

        /// <summary>
        /// 將目前訪客資料讀取到Panel中
        /// </summary>
        private void LoadCardData()
        {
            // Rows are cleared first because this is also called after every report, and reloading
            // would otherwise duplicate visitors.
            this.superGridControl1.PrimaryGrid.Rows.Clear();

            Model.Visitor[] array = bll.GetLostCardVisitor();

            if (array != null)
            {
                foreach (Visitor item in array)
                {
                    /*加入記錄到Panel*/
                    this.AddVisitorToPanel(item);
                }//foreach
            }
        }

        //在讀入訪客資訊的時候將訪客卡片加入Panel
        private void AddVisitorToPanel(Model.Visitor item)
        {
            string show = "";

            // A negative age is shown as "---" instead of the number.
            if (item.Age < 0)
                show = "---";
            else
                show = item.Age.ToString();
            // Seven values fill the first seven columns, so the hidden visit-count column gets no
            // value. The Tag carries the Visitor itself, which the click and report handlers read.
            GridRow theRow = new GridRow(item.Name, item.Gender, show, item.CardClass, item.CardID, item.CardNum, item.VisitTime.ToString("yyyy/MM/dd HH:mm:ss"));
            theRow.Tag = item;

            GridPanel theCardPanel = CreateCardPanel(item.ID);

            // Any non-null Tag marks this as a nested card panel. superGridControl1_ColumnResized
            // evens out column widths only for panels with a Tag, so the top-level grid is left
            // alone.
            theCardPanel.Tag = "Change";

            theCardPanel.DefaultVisualStyles.CellStyles.Default.Alignment = Alignment.MiddleCenter;
            theCardPanel.ReadOnly = true;

            theRow.Rows.Add(theCardPanel);

            this.superGridControl1.PrimaryGrid.Rows.Add(theRow);

            // Column 2 is the registration-time column. Its width is set after the row joins the
            // grid, overriding the width the panel was created with.
            theCardPanel.Columns[2].Width = 200;
        }

        private GridPanel CreateCardPanel(int id)
        {
            PermissionBLL pbll = new PermissionBLL();
            // Team names are fetched again for every visitor. Empty names are replaced by a
            // placeholder label so the group cell is never blank.
            string[] team = pbll.GetTeamName();

            for (int i = 0; i < team.Length; i++)
            {
                if (String.IsNullOrEmpty(team[i])) team[i] = "未定义";
            }

            GridPanel panel = VisitorHelper.CreatePanel(new string[] { I18N.GetString("卡号"), I18N.GetString("卡编号"), I18N.GetString("登记时间"), I18N.GetString("分组") });
            Card[] list = bll.GetLostCardByVisitorID(id);

            foreach (Card card in list)
            {
                // Card.Team is treated as 1-based: a card in team 1 shows team[0]. Each card row
                // carries its Card in Tag so that a click on it selects that single card.
                GridRow tempRow = new GridRow(card.CardID, card.CardCode, card.CheckInTime.ToString("yyyy/MM/dd HH:mm:ss"), team[card.Team - 1]);
                tempRow.Tag = card;
                panel.Rows.Add(tempRow);
            }

            return panel;
        }

        private void btnSearch_Click(object sender, EventArgs e)
        {
            foreach (GridRow row in this.superGridControl1.PrimaryGrid.Rows)
            {
                // The trimmed name text is used as a regular expression, not a literal: an empty
                // box matches every row and shows all, and text that does not parse as a pattern,
                // such as an unclosed '(' or '[', is matched as plain text. Only top-level visitor
                // rows are filtered; card rows follow their parent.
                if (VisitorHelper.FilterMatches(row.Cells[0].Value.ToString(), this.txtName.Text.Trim()))
                    row.Visible = true;
                else
                    row.Visible = false;
            }
        }

        private void btnExit_Click(object sender, EventArgs e)
        {
            // The XML is loaded again instead of reusing the document from SetColumnWidth. The
            // current widths are written back in the same column order and saved to
            // xmlColumnWidthPath.
            xml = VisitorHelper.ConnetionColumnWidthXML();

            XElement columnWidth = xml.Root.Element("LostCard");
            XElement name = columnWidth.Element("Name");
            XElement gender = columnWidth.Element("Gender");
            XElement age = columnWidth.Element("Age");
            XElement cardClass = columnWidth.Element("CardClass");
            XElement cardId = columnWidth.Element("CardID");
            XElement cards = columnWidth.Element("Cards");
            XElement visitTime = columnWidth.Element("VisitTime");
            XElement visitTimes = columnWidth.Element("VisitTimes");

            try
            {
                name.Value = this.superGridControl1.PrimaryGrid.Columns[0].Width.ToString();
                gender.Value = this.superGridControl1.PrimaryGrid.Columns[1].Width.ToString();
                age.Value = this.superGridControl1.PrimaryGrid.Columns[2].Width.ToString();
                cardClass.Value = this.superGridControl1.PrimaryGrid.Columns[3].Width.ToString();
                cardId.Value = this.superGridControl1.PrimaryGrid.Columns[4].Width.ToString();
                cards.Value = this.superGridControl1.PrimaryGrid.Columns[5].Width.ToString();
                visitTime.Value = this.superGridControl1.PrimaryGrid.Columns[6].Width.ToString();
                visitTimes.Value = this.superGridControl1.PrimaryGrid.Columns[7].Width.ToString();

                xml.Save(VisitorHelper.xmlColumnWidthPath);
            }
            catch (Exception ex)
            {
                MessageBox.Show(I18N.GetString("配置文件出错。\r\n错误信息：") + ex.Message);
            }

            // The form closes even when saving the widths failed.
            this.Close();
        }

        private void btnLostCard_Click(object sender, EventArgs e)
        {
            SystemLogBLL syslogBll = new SystemLogBLL();
            // selectObj is set only by a grid cell click, so without a prior click the user is
            // asked to select a card.
            if (selectObj != null)
            {
                if (selectObj is Visitor)
                {
                    Visitor visitor = (Visitor)selectObj;
                    if (MessageBox.Show(string.Format(I18N.GetString("确定挂失 {0} 的所有卡吗？"), visitor.Name), I18N.GetString("询问"), MessageBoxButtons.YesNo) == DialogResult.Yes)
                    {
                        // The log entry is written before the cards are deleted. The count
                        // returned by DeleteCardByVisitor is shown to the user as the number of
                        // cards reported.
                        syslogBll.LostCard(visitor.Name, I18N.GetString("所有卡"));
                        int total = bll.DeleteCardByVisitor(visitor);

                        MessageBox.Show(I18N.GetString("成功挂失") + total.ToString() + I18N.GetString("张卡"), I18N.GetString("提示"));
                        // After the reload every row is visible again, so the search handler is
                        // called to reapply the text still in the name box. selectObj is cleared
                        // because its object is no longer in the grid.
                        LoadCardData();
                        btnSearch_Click(null, null);
                        mMUI.LoadNoLeaveVisitor();
                        selectObj = null;
                    }


                }
                else if (selectObj is Card)
                {
                    Card card = (Card)selectObj;
                    if (MessageBox.Show(string.Format(I18N.GetString("确定挂失 卡号：{0} 卡编号:{1}?"), card.CardID, card.CardCode), I18N.GetString("询问"), MessageBoxButtons.YesNo) == DialogResult.Yes)
                    {
                        // The card carries only the owner's ID, so the visitor is looked up to put
                        // a name in the log entry. The card is then closed through
                        // UpdateCardLeaveTime rather than deleted.
                        CardDAL cardDal = new CardDAL();
                        Visitor visitor = cardDal.GetVisitorByID(card.UserID);
                        syslogBll.LostCard(visitor.Name, card.CardID);

                        bll.UpdateCardLeaveTime(card);
                        LoadCardData();
                        btnSearch_Click(null, null);
                        selectObj = null;
                        mMUI.LoadNoLeaveVisitor();
                    }

                }
            }
            else
            {
                MessageBox.Show(I18N.GetString("请选择要挂失的卡。"));
            }
            syslogBll = null;
        }

        /// <summary>
        /// Also wired to the grid's KeyDown, so Enter runs the name filter and Escape saves the
        /// column widths and closes the form from either control.
        /// </summary>
        private void txtName_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                btnSearch_Click(null, null);
            }

            if (e.KeyCode == Keys.Escape)
            {
                btnExit_Click(null, null);
            }
        }

        private void superGridControl1_CellClick(object sender, GridCellClickEventArgs e)
        {
            GridRow row = e.GridCell.GridRow;
            // Any clicked row replaces the selection. A row whose Tag is neither a Visitor nor a
            // Card still becomes selectObj but shows no picture.
            selectObj = row.Tag;
            if (row.Tag is Visitor)
            {
                Visitor visitor = (Visitor)row.Tag;
                // A visitor row looks up photos by its visit time, while a card row uses that
                // card's check-in time.
                ShowPicture(visitor.VisitTime);
            }
            else if (row.Tag is Card)
            {
                Card card = (Card)row.Tag;
                ShowPicture(card.CheckInTime);
            }
        }

        private void ShowPicture(DateTime recordTime)
        {
            // The path found with argument 2 goes to the personal picture box and the one found
            // with 1 goes to the card box. A path that does not exist falls back to NoPic.bmp.
            string personPhotoPath = PictureUtil.FindPicture(recordTime,2);
            string cardPhotoPath = PictureUtil.FindPicture(recordTime,1);
            string noPicPath = Path.Combine(Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory), "NoPic.bmp");
            // The old height and images are kept so that the controls below can be moved by the
            // height change and the replaced images can be released afterwards.
            int oldHeight = pictureCard.Height;
            Image oldCardImage = pictureCard.Image;
            Image oldPersonImage = picturePersonel.Image;
            if (File.Exists(cardPhotoPath))
            {
                pictureCard.Image = MainBLL.GetImageOnFile(cardPhotoPath);
                Image img = pictureCard.Image;

                // The box keeps its width and takes the image's aspect ratio: a 400x300 image in a
                // 235-wide box gives 0.75 × 235 = 176.25, stored as 176. The personal-photo label
                // then moves by the change in height.
                double temp = (double)img.Height / (double)img.Width;
                pictureCard.Height = (int)(temp * pictureCard.Width);

                labPicPersonnel.Location = new Point(labPicPersonnel.Location.X, labPicPersonnel.Location.Y + pictureCard.Height - oldHeight);
            }
            else
            {
                pictureCard.Image = MainBLL.GetImageOnFile(noPicPath);
                Image img = pictureCard.Image;

                double temp = (double)img.Height / (double)img.Width;
                pictureCard.Height = (int)(temp * pictureCard.Width);

                labPicPersonnel.Location = new Point(labPicPersonnel.Location.X, labPicPersonnel.Location.Y + pictureCard.Height - oldHeight);
            }

            if (File.Exists(personPhotoPath))
            {
                picturePersonel.Image = MainBLL.GetImageOnFile(personPhotoPath);
                Image img = picturePersonel.Image;

                double temp = (double)img.Height / (double)img.Width;
                picturePersonel.Height = (int)(temp * picturePersonel.Width);

                // picturePersonel moves by the card box's height change, not its own, so it stays
                // the same distance below the card photo.
                picturePersonel.Location = new Point(picturePersonel.Location.X, picturePersonel.Location.Y + pictureCard.Height - oldHeight);
            }
            else
            {
                picturePersonel.Image = MainBLL.GetImageOnFile(noPicPath);
                Image img = picturePersonel.Image;

                double temp = (double)img.Height / (double)img.Width;
                picturePersonel.Height = (int)(temp * picturePersonel.Width);

                picturePersonel.Location = new Point(picturePersonel.Location.X, picturePersonel.Location.Y + pictureCard.Height - oldHeight);
            }

            // A replaced image is disposed only when it differs from the one now shown, so the
            // displayed image is never disposed.
            if (oldCardImage != null && oldCardImage != pictureCard.Image)
                oldCardImage.Dispose();
            if (oldPersonImage != null && oldPersonImage != picturePersonel.Image)
                oldPersonImage.Dispose();
        }



        /// <summary>
        /// Only nested card panels carry a Tag, and only a resize of their last column triggers
        /// this. It resets every column to the average width, using integer division: widths 100,
        /// 120, 200 and 82 add up to 502, and 502 / 4 gives 125 for each column.
        /// </summary>
        private void superGridControl1_ColumnResized(object sender, GridColumnEventArgs e)
        {
             GridPanel theTable = e.GridPanel;
             //Adjust Width To Fit
             if (theTable.Tag != null && theTable.Columns[theTable.Columns.Count - 1] == e.GridColumn)
             {
                 int columnWidth = 0;
                 foreach (GridColumn column in theTable.Columns)
                 {
                     columnWidth += column.Width;
                 }
                 columnWidth /= theTable.Columns.Count;

                 foreach (GridColumn column in theTable.Columns)
                 {
                     column.Width = columnWidth;
                 }
             }
        }
    }
}
