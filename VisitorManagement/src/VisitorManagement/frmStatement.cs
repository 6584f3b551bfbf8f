/*
 * Shows a visitor report. A date and time range plus name, number and card filters query visit
 * records, and each record becomes a grid row with a nested panel of the cards issued for that
 * visit. A second grid shows totals for the same range. LoadDataByName rebuilds the grid together
 * with the listSearch pairs of record row and card rows, and btnSearch_Click reloads and then
 * hides rows through those pairs, so the list must be rebuilt whenever the grid is. Clicking a
 * record row shows its photos, and record column widths are read from XML at load and written back
 * on exit.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using NPOI.SS.UserModel;
using NPOI.SS.Util;
using System.IO;
using System.Drawing.Imaging;
using DevComponents.DotNetBar.SuperGrid;
using VisitorManagement.TOOL;
using System.Xml.Linq;

namespace VisitorManagement
{
    /// <summary>
    /// 访客统计报表窗体
    /// </summary>
    public partial class frmStatement : frmMDIStyle
    {
        //访客统计BLL
        StatementBLL bll = new StatementBLL();
        //访客信息BLL
        VisitorBLL vtbll = new VisitorBLL();
        //系统日志BLL
        SystemLogBLL logBLL = new SystemLogBLL();
        //记录行与卡片行的对应
        List<Search> listSearch = new List<Search>();

        /// <summary>
        /// Column-width document. SetColumnWidth and btnExit_Click each reload it before use, so it
        /// carries no state between them.
        /// </summary>
        XDocument xml;
        public frmStatement()
        {
            InitializeComponent();
            // RowClick is wired here rather than in the designer. Record rows carry their
            // VisitTimes in Tag, which the handler needs to find the photos.
            sgRecord.RowClick += new EventHandler<GridRowClickEventArgs>(superGridControl1_RowClick);
            //记录顺序
            sgRecord.PrimaryGrid.SelectionGranularity = SelectionGranularity.Row;

            // Runs after InitializeComponent so that the designer texts exist to be passed through
            // I18N.
            UpdateTexts();
        }

        public override void UpdateTexts()
        {
            btnExport.Text = I18N.GetString(btnExport.Text);
            btnExit.Text = I18N.GetString(btnExit.Text);
            txtCardNum.Text = I18N.GetString(txtCardNum.Text);
            label5.Text = I18N.GetString(label5.Text);
            label4.Text = I18N.GetString(label4.Text);
            txtName.Text = I18N.GetString(txtName.Text);
            label1.Text = I18N.GetString(label1.Text);
            dateTimeDayEnd.Text = I18N.GetString(dateTimeDayEnd.Text);
            labTo.Text = I18N.GetString(labTo.Text);
            dateTimeDayBegin.Text = I18N.GetString(dateTimeDayBegin.Text);
            label2.Text = I18N.GetString(label2.Text);
            sgRecord.Text = I18N.GetString(sgRecord.Text);
            btnSearch.Text = I18N.GetString(btnSearch.Text);
            dateTimeMinBegin.Text = I18N.GetString(dateTimeMinBegin.Text);
            dateTimeMinEnd.Text = I18N.GetString(dateTimeMinEnd.Text);
            picturePersonel.Text = I18N.GetString(picturePersonel.Text);
            pictureCard.Text = I18N.GetString(pictureCard.Text);
            labPicPersonnel.Text = I18N.GetString(labPicPersonnel.Text);
            labCard.Text = I18N.GetString(labCard.Text);
            superGridControl2.Text = I18N.GetString(superGridControl2.Text);
            txtCardID.Text = I18N.GetString(txtCardID.Text);
            labelItem1.Text = I18N.GetString(labelItem1.Text);
            cmbDateTime.Text = I18N.GetString(cmbDateTime.Text);
            ChkShowOnlyEntry.Text = I18N.GetString(ChkShowOnlyEntry.Text);
            butEditDesc.Text = I18N.GetString(butEditDesc.Text);
            bar.Text = I18N.GetString(bar.Text);

            // Column names of both grids are translated in place. SetColumnWidth, btnExit_Click
            // and the export address columns by index, not by name, so translation does not affect
            // them.
            foreach (GridColumn item in this.sgRecord.PrimaryGrid.Columns)
            {
                item.Name = I18N.GetString(item.Name);
            }
            foreach (GridColumn item in this.superGridControl2.PrimaryGrid.Columns)
            {
                item.Name = I18N.GetString(item.Name);
            }
        }
        private void frmStatement_Load(object sender, EventArgs e)
        {
           
            // Must run first. Setting cmbDateTime.SelectedIndex inside it fires
            // cmbDateTime_SelectedIndexChanged, which sets the day inputs and clears the time
            // inputs; the two lines below then set the days again.
            SetDateTimeFormat();
            //默认为当天时间
            dateTimeDayBegin.Value = DateTime.Now;
            dateTimeDayEnd.Value = DateTime.Now.AddDays(1);
            // The default query covers today's date to tomorrow's date. In LoadDataByName, each
            // day is combined with the hour, minute and second of the matching time input.
            LoadDataByName();//默认加载今日全部访客
            //设置列宽（初始化）
            SetColumnWidth();

            // Runs last because it moves the picture controls relative to the positions the layout
            // already holds.
            ShowNoPic();

        }


        /// <summary>
        /// Moves both labels and picture boxes 13 px left, and up so that labCard lines up with the
        /// top of sgRecord, keeping their spacing. With the designer positions (labCard at Y 165,
        /// sgRecord at Y 144) each control moves up 21, e.g. pictureCard from 193 to 172. Each
        /// further call moves them another 13 px left.
        /// </summary>
        private void ShowNoPic()
        {
            int   i = labCard.Location.Y;
            labCard.Location = new Point(labCard.Location.X - 13, sgRecord.Location.Y);
            labPicPersonnel.Location = new Point(labPicPersonnel.Location.X - 13, labPicPersonnel.Location.Y + sgRecord.Location.Y - i);
            pictureCard.Location = new Point(pictureCard.Location.X - 13, pictureCard.Location.Y + sgRecord.Location.Y - i);
            picturePersonel.Location = new Point(picturePersonel.Location.X - 13, picturePersonel.Location.Y + sgRecord.Location.Y - i);

           // BaseDirectory ends with a separator, so GetDirectoryName yields the application
           // folder itself; NoPic.bmp is looked up there.
           string s = Path.Combine(Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory), "NoPic.bmp");
            pictureCard.Image = MainBLL.GetImageOnFile(s);
            picturePersonel.Image = MainBLL.GetImageOnFile(s);
        }

        /// <summary>
        /// 设置时间格式
        /// </summary>
        private void SetDateTimeFormat()
        {
            //设置Cmb
            dateTimeMinBegin.Value = DateTime.Now;
            // The time text is measured with the current time. When it contains the localized
            // AM/PM markers, both time inputs are widened from 72 to 110 px, so labTo, the end day
            // and the end time shift 40 px (one widened box) and cmbDateTime shifts 80 px (both
            // boxes).
            if (dateTimeMinBegin.Text.IndexOf(I18N.GetString("上午")) >= 0 || dateTimeMinBegin.Text.IndexOf(I18N.GetString("下午")) >= 0)
            {
                dateTimeMinBegin.Width = 110;
                labTo.Location = new Point(labTo.Location.X + 40, labTo.Location.Y);
                dateTimeDayEnd.Location = new Point(dateTimeDayEnd.Location.X + 40, dateTimeDayEnd.Location.Y);
                dateTimeMinEnd.Location = new Point(dateTimeMinEnd.Location.X + 40, dateTimeMinEnd.Location.Y);
                dateTimeMinEnd.Width = 110;
                cmbDateTime.Location = new Point(cmbDateTime.Location.X + 80, cmbDateTime.Location.Y);
            }

            //格式
            dateTimeMinBegin.Text = "";

            //cmbDatatime
            cmbDateTime.Items.Add(I18N.GetString("本日"));
            // Item order must match the cases in cmbDateTime_SelectedIndexChanged: 0 today, 1
            // week, 2 month, 3 quarter, 4 year.
            cmbDateTime.Items.Add(I18N.GetString("本周"));
            cmbDateTime.Items.Add(I18N.GetString("本月"));
            cmbDateTime.Items.Add(I18N.GetString("本季度"));
            cmbDateTime.Items.Add(I18N.GetString("本年"));
            // Setting the index raises SelectedIndexChanged, so the today preset is applied here
            // during load.
            cmbDateTime.SelectedIndex = 0;
        }

        /// <summary>
        /// 设置列宽
        /// </summary>
        private void SetColumnWidth()
        {
            // Only the first six record columns (name through registered-card count) have stored
            // widths. The visited-company, visited-person and reason columns keep their defaults.
            xml = VisitorHelper.ConnetionColumnWidthXML();
            XElement el = xml.Root.Element(@"Statement");
            XElement Name = el.Element(@"Name");
            XElement Age = el.Element(@"Age");
            XElement CardClass = el.Element(@"CardClass");
            XElement CardID = el.Element(@"CardID");
            XElement VisitTime = el.Element(@"VisitTime");
            XElement Cards = el.Element(@"Cards");
            try
            {
                // Widths are applied in order. A missing element or a non-numeric value stops at
                // that column and shows the message below, while earlier columns keep the widths
                // already set.
                sgRecord.PrimaryGrid.Columns[0].Width = Convert.ToInt32(Name.Value);
                sgRecord.PrimaryGrid.Columns[1].Width = Convert.ToInt32(Age.Value);
                sgRecord.PrimaryGrid.Columns[2].Width = Convert.ToInt32(CardClass.Value);
                sgRecord.PrimaryGrid.Columns[3].Width = Convert.ToInt32(CardID.Value);
                sgRecord.PrimaryGrid.Columns[4].Width = Convert.ToInt32(VisitTime.Value);
                sgRecord.PrimaryGrid.Columns[5].Width = Convert.ToInt32(Cards.Value);
            }
            catch (Exception ex)
            {
                MessageBox.Show( I18N.GetString("配置文件出错。\r\n错误信息：") + ex.Message);
            }
        }

        /// <summary>
        /// 把一次来访添加为记录行（姓名、年龄、证件类型、证件号、访问时间、登记卡数、公司名称、被访人、访问事由），
        /// 其下是这次来访的卡片
        /// </summary>
        private void AddVisitorToPanel(Model.Visitor visitor, VisitTimes visitTimes)
        {
            // Cell order must match the designer columns of sgRecord and the index-based reads in
            // butEditDesc_Click (cells 6 to 8) and btnExport_Click (cells 0 to 8). A null
            // organisation, visited person or reason becomes an empty string.
            GridRow row = new GridRow(visitor.Name, visitor.Age, visitor.CardClass, visitor.CardID,
                visitTimes.VisitTime.ToString("yyyy/MM/dd HH:mm:ss"), visitTimes.Cards,
                visitTimes.Organisation ?? string.Empty, visitTimes.VisitorEmplName ?? string.Empty, visitTimes.VisitorDesc ?? string.Empty);
            // Tag holds the VisitTimes object itself. Row clicks, the edit button and the export
            // all cast it back, and edits change this same instance.
            row.Tag = visitTimes;
            // One GetVisitCards call is made per visit, on top of the visitor lookup made per
            // visit in LoadDataByName.
            AddCardsPanelToRow(row, visitTimes, vtbll.GetVisitCards(visitTimes.AutoID));
            this.sgRecord.PrimaryGrid.Rows.Add(row);
        }

        /// <summary>
        /// 给指定行添加记录行和卡片信息列
        /// </summary>
        /// <param name="row"></param>
        /// <param name="visitTimes"></param>
        /// <param name="cards"></param>
        /// <returns></returns>
        private GridRow AddCardsPanelToRow(GridRow row, VisitTimes visitTimes, List<Model.Card> cards)
        {
             // Search pairs the record row with the card rows it will contain; btnSearch_Click
             // toggles visibility through these pairs.
             Search search = new Search(row);
            PermissionBLL bll = new PermissionBLL();
            // Group names are fetched again for every record row.
            string[] Teams = bll.GetTeamName();

                for (int i = 0; i < Teams.Length; i++)
                {
                    if (string.IsNullOrEmpty(Teams[i]))
                    {
                        // Blank group names are replaced by the localized placeholder, so the
                        // group cell is never empty.
                        Teams[i] = I18N.GetString("未定义");
                    }
                }

            // This column order fixes the indexes btnSearch_Click reads: 0 is the card number and
            // 3 is the leave time.
            GridPanel cardPanel = VisitorHelper.CreatePanel(new string[] { I18N.GetString("卡号"), I18N.GetString("卡编号"), I18N.GetString("登记时间"), I18N.GetString("离开时间"), I18N.GetString("分组") });

            cardPanel.SelectionGranularity = SelectionGranularity.Row;
            cardPanel.ReadOnly = true;
            cardPanel.DefaultVisualStyles.CellStyles.Default.Alignment = DevComponents.DotNetBar.SuperGrid.Style.Alignment.MiddleCenter;
            if (cards != null)
            {
                foreach (Model.Card item in cards)
                {
                    // A card with no leave time gets an empty cell. btnSearch_Click treats an
                    // empty cell 3 as a card not yet returned.
                    string leaveTime = "";
                    if (item.LeaveTime.HasValue)
                    {
                        leaveTime = item.LeaveTime.Value.ToString("yyyy/MM/dd HH:mm:ss");
                    }

                    // item.Team is used as a 1-based index: Team 1 shows Teams[0] and Team 3 shows
                    // Teams[2].
                    GridRow theNewRow = new GridRow(item.CardID, item.CardCode, item.CheckInTime.ToString("yyyy/MM/dd HH:mm:ss"), leaveTime, Teams[item.Team - 1]);
                    cardPanel.Rows.Add(theNewRow);
                    search.TheSecondRow.Add(theNewRow);
                }
            }

            // superGridControl1_ColumnResized checks for a non-null Tag, so equal-width resizing
            // applies to these card panels only.
            cardPanel.Tag = "Change";//在列宽改变时候标识不需要重新调整列宽
            // The panel becomes the child of the record row, and the caller then adds that row to
            // the grid.
            row.Rows.Add(cardPanel);//记录行添加卡片行


            search.TheFirstPanel = cardPanel;
            // Entries are appended in the same order as the rows are added to sgRecord.
            listSearch.Add(search);

            return row;
        }      
 
        #region 界面按钮事件处理
         /// <summary>
        /// 退出事件处理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnExit_Click(object sender, EventArgs e)
        {
            // The six widths written back mirror the six read in SetColumnWidth, and the file is
            // saved to VisitorHelper.xmlColumnWidthPath.
            xml = VisitorHelper.ConnetionColumnWidthXML();
            XElement el = xml.Root.Element(@"Statement");
            XElement Name = el.Element(@"Name");
            XElement Age = el.Element(@"Age");
            XElement CardClass = el.Element(@"CardClass");
            XElement CardID = el.Element(@"CardID");
            XElement VisitTime = el.Element(@"VisitTime");
            XElement Cards = el.Element(@"Cards");
            try
            {
                Name.Value = sgRecord.PrimaryGrid.Columns[0].Width.ToString();
                Age.Value = sgRecord.PrimaryGrid.Columns[1].Width.ToString();
                CardClass.Value = sgRecord.PrimaryGrid.Columns[2].Width.ToString();
                CardID.Value = sgRecord.PrimaryGrid.Columns[3].Width.ToString();
                VisitTime.Value = sgRecord.PrimaryGrid.Columns[4].Width.ToString();
                Cards.Value = sgRecord.PrimaryGrid.Columns[5].Width.ToString();
                xml.Save(VisitorHelper.xmlColumnWidthPath);

            }
            catch (Exception ex)
            {
                MessageBox.Show( I18N.GetString("配置文件出错。\r\n错误信息：") + ex.Message);
            }
            // The form closes even when saving failed, after the message has been shown.
            this.Close();
        }

        /// <summary>
        /// 查询事件处理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnSearch_Click(object sender, EventArgs e)
        {
            // Reloads first, so every row becomes visible again and listSearch holds fresh pairs
            // for the filtering below.
            LoadDataByName();
            bool isShow = ChkShowOnlyEntry.Checked;
            bool isEmpty = string.IsNullOrEmpty(txtCardID.Text.Trim());


            bool have = false;//是否有显示的卡片
            // With no card filter and the checkbox clear, the freshly loaded rows are left as they
            // are.
            if (!isEmpty || isShow)
            {
                foreach (Search item in listSearch)
                {
                   // have is reset for each record so that one record's visible cards do not
                   // reveal another record.
                   have = false;

                    foreach (GridRow row2 in item.TheSecondRow)
                    {
                        if (!isEmpty)
                        {
                            // Matches any part of the card number: filter "12" keeps cards "0123"
                            // and "120".
                            if (row2.Cells[0].Value.ToString().IndexOf(txtCardID.Text.Trim()) >= 0)
                            {
                                row2.Visible = true;
                                // This counts toward showing the record only when the checkbox is
                                // clear. When it is checked, the block below decides both the
                                // card's visibility and have.
                                have = have || !isShow;
                            }
                            else
                            {
                                row2.Visible = false;
                            }

                        }

                        if (isShow)
                        {
                            // Overrides the card filter's result. A card stays visible only if its
                            // leave-time cell is empty and, when a card filter is given, its
                            // number contains the filter. With filter "12" and the checkbox on,
                            // card "0123" with a leave time is hidden and card "120" without one
                            // is shown.
                            if (string.IsNullOrEmpty(row2.Cells[3].Value.ToString()) && (isEmpty || row2.Cells[0].Value.ToString().IndexOf(txtCardID.Text.Trim()) >= 0))
                            {
                                row2.Visible = true;
                                have = true;
                            }
                            else
                            {
                                row2.Visible = false;
                            }
                        }

                    }
                    // A record row is shown only if at least one of its cards stayed visible. A
                    // record with no cards is therefore hidden whenever a filter is active.
                    if (have)
                    {
                        item.TheFirstRow.Visible = true;
                        have = false;
                    }
                    else
                    {
                        item.TheFirstRow.Visible = false;
                    }
                }

            }

        }

        /// <summary>
        /// 委托加载访客信息
        /// </summary>
        private void LoadDataByNameDelegate()
        {
            DelegateLoadVisitTimes deVis = new DelegateLoadVisitTimes(LoadDataByName);
            deVis.BeginInvoke(null, null);
        }

        /// <summary>
        /// 根据访客姓名，卡号，证件号加载访客进出信息
        /// </summary>
        private void LoadDataByName()
        {
            try
            {
                // Disabled while the grid rebuilds; the finally block turns it back on for every
                // exit path.
                btnSearch.Enabled = false;
                // Rows and listSearch are cleared together so that no Search entry refers to a
                // removed row.
                this.sgRecord.PrimaryGrid.Rows.Clear();
                listSearch.Clear();
                DateTime dtBegin = new DateTime();
                DateTime dtEnd = new DateTime();

                //查询时间
                if (!string.IsNullOrEmpty(this.dateTimeDayBegin.Text))
                {
                    // Combines the date part of the day input with the hour, minute and second of
                    // the time input. A day input at 15:20 and a time input at 08:30:05 give that
                    // day at 08:30:05.
                    dtBegin = this.dateTimeDayBegin.Value;
                    dtBegin = dtBegin.Date;
                    dtBegin = dtBegin.AddHours(this.dateTimeMinBegin.Value.Hour);
                    dtBegin = dtBegin.AddMinutes(this.dateTimeMinBegin.Value.Minute);
                    dtBegin = dtBegin.AddSeconds(this.dateTimeMinBegin.Value.Second);
                }
                else
                {
                    // An empty day input opens the range to the earliest stored time; the end side
                    // likewise falls back to the latest stored time.
                    dtBegin = bll.GetTheEarliestTime();
                }

                if (!string.IsNullOrEmpty(this.dateTimeDayEnd.Text))
                {
                    dtEnd = this.dateTimeDayEnd.Value;
                    dtEnd = dtEnd.Date;
                    dtEnd = dtEnd.AddHours(this.dateTimeMinEnd.Value.Hour);
                    dtEnd = dtEnd.AddMinutes(this.dateTimeMinEnd.Value.Minute);
                    dtEnd = dtEnd.AddSeconds(this.dateTimeMinEnd.Value.Second);
                }
                else
                {
                    dtEnd = bll.GetTheLastTime();
                }

                //登记记录查询
                VisitTimes[] visitTimes = bll.GetVisitTimesByName(this.txtName.Text.Trim(), this.txtCardNum.Text.Trim(), null, dtBegin, dtEnd);

                //加载到SuperGridControl
                if (visitTimes != null)
                {
                    foreach (VisitTimes item in visitTimes)
                    {
                        // One visitor lookup is made per visit record.
                        Model.Visitor visitor = bll.GetVisitorByAutoID(item.VisitorID);
                        AddVisitorToPanel(visitor, item);
                    }

                    //初始化列宽
                    foreach (Search search in listSearch)
                    {
                        // Sets the registration-time and leave-time columns of every card panel to
                        // 200 px.
                        search.TheFirstPanel.Columns[2].Width = 200;
                        search.TheFirstPanel.Columns[3].Width = 200;
                    }
                }

                //统计
                LoadStatistics(dtBegin, dtEnd);

                btnSearch.Enabled = true;
            }
            catch (FormatException) //年龄输入的类型不对会报此错误
            {
                // A FormatException anywhere in loading shows this prompt, and the grid keeps
                // whatever rows were added before it.
                MessageBox.Show(I18N.GetString("请输入正确的年龄"), I18N.GetString("提示"));
                return;
            }
            finally
            {
                // Runs on success, on the caught exception and on any other exception.
                btnSearch.Enabled = true;
            }
        }

        /// <summary>
        /// 统计数据
        /// </summary>
        private void LoadStatistics(DateTime dtBegin, DateTime dtEnd)
        {
            // Cleared first so that the totals grid holds exactly one row.
            this.superGridControl2.PrimaryGrid.Rows.Clear();//清除控件

            Statistics statistics = bll.GetStatistics(dtBegin, dtEnd);

            // Cell order follows the designer columns: total people, total cards, people per day,
            // cards per day and time range.
            GridRow theNewRow = new GridRow(statistics.AllPeople, statistics.AllCards, statistics.EveryDayPeople, statistics.EveryDayCards, statistics.TimeQuantum);
            this.superGridControl2.PrimaryGrid.Rows.Add(theNewRow);
        }

        /// <summary>
        /// 公用查询Enter键
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void txtName_KeyDown(object sender, KeyEventArgs e)
        {
            // Shared by the three filter text boxes and sgRecord; Enter runs a search.
            if (e.KeyCode == Keys.Return)
            {
                btnSearch_Click(null, null);
            }
            if (e.KeyCode == Keys.Escape)
            {
                // Escape goes through btnExit_Click, so column widths are saved before the form
                // closes.
                btnExit_Click(null, null);
            }
        }

        /// <summary>
        /// 访客进出记录上显示索引位置
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void superGridControl1_RowClick(object sender, GridRowClickEventArgs e)
        {
            GridRow row = (GridRow)e.GridRow;
            // Card rows inside the nested panels have no Tag, so clicking them leaves the photos
            // unchanged.
            if (row.Tag != null)
            {
                VisitTimes dt = (VisitTimes)row.Tag;
                ShowPicture(dt);
            }
        }

        /// <summary>
        /// 显示照片
        /// </summary>
        /// <param name="dt"></param>
        private void ShowPicture(VisitTimes dt)
        {
            frmMainUI main = new frmMainUI();
            // Both photos are located from the visit time. The path found with argument 2 fills
            // the personal box, and the one found with argument 1 fills the card box.
            string person = VisitorManagement.TOOL.PictureUtil.FindPicture(dt.VisitTime, 2);
            string card = VisitorManagement.TOOL.PictureUtil.FindPicture(dt.VisitTime, 1);

            // Card box height before resizing. The difference between the new and old height is
            // how far the controls below must move.
            int heigth = pictureCard.Height;
            // The previous images are kept so they can be disposed after replacement.
            Image oldCardImage = pictureCard.Image;
            Image oldPersonImage = picturePersonel.Image;
            if (File.Exists(card))
            {
                pictureCard.Image = MainBLL.GetImageOnFile(card);
                Image img = pictureCard.Image;
                // Height follows the image's aspect ratio at the fixed box width: a 400×300 image
                // in a 186 px wide box gives 0.75 × 186 = 139 px.
                double a = (double)img.Height / (double)img.Width;
                pictureCard.Height = (int)(a * pictureCard.Width);

                // The personal label moves by the change in card box height, so its gap to the
                // card box stays constant across clicks.
                labPicPersonnel.Location = new Point(labPicPersonnel.Location.X, labPicPersonnel.Location.Y + pictureCard.Height - heigth);
            }
            else
            {
                // A missing card photo falls back to NoPic.bmp with the same resizing.
                string s = Path.Combine(Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory), "NoPic.bmp");
                pictureCard.Image = MainBLL.GetImageOnFile(s);
                Image img = pictureCard.Image;
                double a = (double)img.Height / (double)img.Width;
                pictureCard.Height = (int)(a * pictureCard.Width);

                labPicPersonnel.Location = new Point(labPicPersonnel.Location.X, labPicPersonnel.Location.Y + pictureCard.Height - heigth);
            }

            if (File.Exists(person))
            {
                picturePersonel.Image = MainBLL.GetImageOnFile(person);
                Image img = picturePersonel.Image;
                double a = (double)img.Height / (double)img.Width;
                picturePersonel.Height = (int)(a * picturePersonel.Width);

                // The personal box shifts by the card box's height change rather than its own,
                // since only the card box sits above it.
                picturePersonel.Location = new Point(picturePersonel.Location.X, picturePersonel.Location.Y + pictureCard.Height - heigth);

            }
            else
            {
                string s = Path.Combine(Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory), "NoPic.bmp");
                picturePersonel.Image = MainBLL.GetImageOnFile(s);
                Image img = picturePersonel.Image;
                double a = (double)img.Height / (double)img.Width;
                picturePersonel.Height = (int)(a * picturePersonel.Width);

                picturePersonel.Location = new Point(picturePersonel.Location.X, picturePersonel.Location.Y + pictureCard.Height - heigth);

            }

            // Replaced images are disposed unless the same instance is still displayed.
            if (oldCardImage != null && oldCardImage != pictureCard.Image)
                oldCardImage.Dispose();
            if (oldPersonImage != null && oldPersonImage != picturePersonel.Image)
                oldPersonImage.Dispose();
        }

        /// <summary>
        /// 导出报表处理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnExport_Click(object sender, EventArgs e)
        {
            SaveFileDialog file = new SaveFileDialog();
            // Settings document that holds the last export folder under the form name plus
            // "_ExportPath".
            FCARD.Common.MyXML xml = I18N.GetSettingXML();

            file.Filter = "Excel文件(*.xls)|*.xls";
             string folder = xml.GetElementValue(this.Name + "_ExportPath","");
             // The last folder is reused only if it still exists.
             if (!string.IsNullOrEmpty(folder) && Directory.Exists(folder))
             {
                 file.InitialDirectory = folder;
             }
             if (file.ShowDialog() == DialogResult.OK)
            {
                // HSSFWorkbook writes the binary .xls format named in the filter.
                IWorkbook workbook = new NPOI.HSSF.UserModel.HSSFWorkbook();
                {
                    ISheet sheet = workbook.CreateSheet(I18N.GetString("报表明细"));
                    {
                        // Row 0 is the header and data starts at row 1. rowIndex advances once per
                        // record and once per card.
                        int rowIndex = 1;
                        //设置标题
                        IRow headerRow = sheet.CreateRow(0);
                        // 13 headers: columns 0 to 8 repeat the record grid columns and 9 to 12
                        // hold card fields. The group column is not exported.
                        headerRow.CreateCell(0).SetCellValue(I18N.GetString("姓名"));
                        headerRow.CreateCell(1).SetCellValue(I18N.GetString("年龄"));
                        headerRow.CreateCell(2).SetCellValue(I18N.GetString("证件类型"));
                        headerRow.CreateCell(3).SetCellValue(I18N.GetString("证件号"));
                        headerRow.CreateCell(4).SetCellValue(I18N.GetString("访问时间"));
                        headerRow.CreateCell(5).SetCellValue(I18N.GetString("登记卡数"));
                        headerRow.CreateCell(6).SetCellValue(I18N.GetString("公司名称"));
                        headerRow.CreateCell(7).SetCellValue(I18N.GetString("被访人"));
                        headerRow.CreateCell(8).SetCellValue(I18N.GetString("访问事由"));
                        headerRow.CreateCell(9).SetCellValue(I18N.GetString("卡号"));
                        headerRow.CreateCell(10).SetCellValue(I18N.GetString("卡编号"));
                        headerRow.CreateCell(11).SetCellValue(I18N.GetString("登记时间"));
                        headerRow.CreateCell(12).SetCellValue(I18N.GetString("离开时间"));

                        // Iterates every record row without checking Visible, so the export
                        // follows the last load rather than the search filter. Each row's Tag must
                        // be a VisitTimes.
                        foreach (GridRow row in sgRecord.PrimaryGrid.Rows)
                        {
                            VisitTimes dt = (VisitTimes)row.Tag;
                            // Cards are queried again rather than read from the nested panel.
                            List<Model.Card> cards = vtbll.GetVisitCards(dt.AutoID);

                            IRow dataRow = sheet.CreateRow(rowIndex++);
                            for (int i = 0; i <= 8; i++)
                            {
                                // Record cells 0 to 8 are written as displayed text. Card rows
                                // below leave these columns empty, giving one record line followed
                                // by one line per card.
                                dataRow.CreateCell(i).SetCellValue(row[i].Value.ToString());
                            }

                            if (cards != null)
                            {
                                foreach (Model.Card card in cards)
                                {
                                    IRow cardRow = sheet.CreateRow(rowIndex++);
                                    cardRow.CreateCell(9).SetCellValue(card.CardID);
                                    cardRow.CreateCell(10).SetCellValue(card.CardCode);
                                    // Card times use the default DateTime format, not the
                                    // yyyy/MM/dd HH:mm:ss shown on screen.
                                    cardRow.CreateCell(11).SetCellValue(card.CheckInTime.ToString());
                                    cardRow.CreateCell(12).SetCellValue(card.LeaveTime == null ? "" : card.LeaveTime.ToString());
                                }
                            }

                        }

                        //另存为
                        using (FileStream stream = File.Create(file.FileName))
                        {
                            workbook.Write(stream);
                        }

                    }
                }
                // The export is logged only after the file has been written.
                logBLL.SaveStatement();

                string thisFolder = Path.GetDirectoryName( file.FileName);

                 // The folder is remembered only when it changed, so the settings file is saved at
                 // most once per export.
                 if (!folder.Equals( thisFolder))
                 {
                     xml.SetElementValue(this.Name + "_ExportPath", thisFolder);
                     xml.Save(I18N.XMLSettingPath);
                 }


            }

        }

         
        #endregion

        /// <summary>
        /// 委托处理控件
        /// </summary>
        /// <param name="row"></param>
        private delegate void EnableSuperGridControlAdd(GridRow row);
        private delegate void DelegateLoadVisitTimes();


        #region 快捷时间选择
        /// <summary>
        /// 快捷选择时间
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cmbDateTime_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index order matches the items added in SetDateTimeFormat. Choosing a preset only
            // sets the inputs and does not run a query.
            switch (cmbDateTime.SelectedIndex)
            {
                case 0:
                    this.SetcmbDatatimeToToday();
                    break;
                case 1:
                    this.SetcmbDatatimeToWeek();
                    break;
                case 2:
                    this.SetcmbDatatimeToMonth();
                    break;
                case 3:
                    this.SetcmbDatatimeToQuarter();
                    break;
                case 4:
                    this.SetcmbDatatimeToYear();
                    break;

            }

        }

        /// <summary>
        /// 设置时间查询控件为本季度
        /// </summary>
        private void SetcmbDatatimeToQuarter()
        {
            DateTime time = DateTime.Now;
            // The quarter start follows from the month: month 5 gives the first of April of the
            // current year, and month 11 gives the first of October.
            switch (time.Month)
            {
                case 1:
                case 2:
                case 3:
                    dateTimeDayBegin.Value = new DateTime(DateTime.Now.Year, 1, 1);
                    break;
                case 4:
                case 5:
                case 6:
                    dateTimeDayBegin.Value = new DateTime(DateTime.Now.Year, 4, 1);
                    break;
                case 7:
                case 8:
                case 9:
                    dateTimeDayBegin.Value = new DateTime(DateTime.Now.Year, 7, 1);
                    break;
                case 10:
                case 11:
                case 12:
                    dateTimeDayBegin.Value = new DateTime(DateTime.Now.Year, 10, 1);
                    break;
            }

            // Every preset ends on tomorrow's date, so today falls inside the range.
            dateTimeDayEnd.Value = DateTime.Now.AddDays(1);

            // Clears both time inputs, leaving only the day part set by the preset.
            dateTimeMinBegin.IsEmpty = true;
            dateTimeMinEnd.IsEmpty = true;
        }

        /// <summary>
        /// 设置时间查询控件为最近一个月
        /// </summary>
        private void SetcmbDatatimeToMonth()
        {
            // A month here means the same day one month back, not the first of the month.
            dateTimeDayBegin.Value = DateTime.Now.AddMonths(-1);
            dateTimeDayEnd.Value = DateTime.Now.AddDays(1);

            dateTimeMinBegin.IsEmpty = true;
            dateTimeMinEnd.IsEmpty = true;
        }

        /// <summary>
        /// 设置时间查询控件为最近一年
        /// </summary>
        private void SetcmbDatatimeToYear()
        {
            dateTimeDayBegin.Value = DateTime.Now.AddYears(-1);
            dateTimeDayEnd.Value = DateTime.Now.AddDays(1);

            dateTimeMinBegin.IsEmpty = true;
            dateTimeMinEnd.IsEmpty = true;
        }

        /// <summary>
        /// 设置时间查询控件为最近一周
        /// </summary>
        private void SetcmbDatatimeToWeek()
        {
            // Six days back plus today makes seven calendar days.
            dateTimeDayBegin.Value = DateTime.Now.AddDays(-6);
            dateTimeDayEnd.Value = DateTime.Now.AddDays(1);

            dateTimeMinBegin.IsEmpty = true;
            dateTimeMinEnd.IsEmpty = true;
        }

        /// <summary>
        /// 设置时间查询控件为最近一天
        /// </summary>
        private void SetcmbDatatimeToToday()
        {
            dateTimeDayBegin.Value = DateTime.Now;
            dateTimeDayEnd.Value = DateTime.Now.AddDays(1);

            dateTimeMinBegin.IsEmpty = true;
            dateTimeMinEnd.IsEmpty = true;

        }
        #endregion

        /// <summary>
        /// Equalizes the columns of card panels (those with a Tag) once their last column is
        /// resized.
        /// </summary>
        private void superGridControl1_ColumnResized(object sender, GridColumnEventArgs e)
        {
            GridPanel gp = e.GridPanel;
            if (gp.Tag != null)
                if (gp.Columns[gp.Columns.Count - 1] == e.GridColumn)//调整结束
                {
                    int width = 0;
                    foreach (GridColumn column in gp.Columns)
                    {
                        width += column.Width;
                    }
                    // Uses an integer average: widths 100, 100, 200, 200 and 100 total 700, giving
                    // 140 each, and any remainder is dropped.
                    width = width / gp.Columns.Count;
                    foreach (var item in gp.Columns)
                    {
                        (item as GridColumn).Width = width;
                    }
                }
        }

        private void butEditDesc_Click(object sender, EventArgs e)
        {
            SelectedElementCollection selectRows = this.sgRecord.GetSelectedRows();
            // Exactly one selected row is required.
            if (selectRows.Count != 1)
            {
                MessageBox.Show(I18N.GetString("请选中需要修改的行！"));
                return;
            }

            GridRow row =(GridRow) selectRows[0];
            VisitTimes vt = (VisitTimes)row.Tag;
            // Card rows have no Tag, so selecting one gives the same prompt.
            if (vt == null)
            {
                MessageBox.Show(I18N.GetString("请选中需要修改的行！"));
                return;
            }
            // The dialog receives the visitor record, and SetInfo passes it this visit.
            FrmVisitorInfo frm = new FrmVisitorInfo(bll.GetVisitorByAutoID(vt.VisitorID));
            frm.SetInfo(vt);
            frm.ShowDialog();
            if (frm.IsSave)
            {
                // Updates the same VisitTimes held in row.Tag, so later clicks and edits see the
                // new values, and then stores it.
                vt.VisitorEmplName = frm.EmplName;
                vt.VisitorDesc = frm.Desc;
                vt.Organisation = frm.Organisation;
                bll.updateVisitTimes(vt);

                // Cells 6 to 8 are organisation, visited person and reason, matching the cell
                // order in AddVisitorToPanel.
                row.Cells[6].Value = vt.Organisation;
                row.Cells[7].Value = vt.VisitorEmplName;
                row.Cells[8].Value = vt.VisitorDesc;


            }
            frm = null;
        }

        private void sgRecord_Click(object sender, EventArgs e)
        {

        }

    }
}
