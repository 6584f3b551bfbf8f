/*
 * Manages door access rights for the fixed team ID 5. A user picks a door, an opening time slot,
 * an open count and a validity period, and the handlers add, change or delete the matching rights
 * through PermissionBLL. The constructor translates captions, then Load fills the day, hour,
 * minute, open-count, time-slot and door lists that the add and change handlers later read by
 * index and by text. After each add, change or delete, a new frmPermission instance rebuilds the
 * grid for team 5, and an add also refills the door list so that granted doors drop out.
 * Successful adds are logged through SystemLogBLL, and card issuing is passed on to the main
 * window held in fmUI.
 */
using DevComponents.DotNetBar.SuperGrid;
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;


namespace VisitorManagement
{
    public partial class frmTemporaryTeam : VisitorManagement.frmStyle
    {
        /// <summary>
        /// Assigned only in the constructor that takes the main form and read only by
        /// btnShowCard_Click.
        /// </summary>
        frmMainUI fmUI;
        /// <summary>
        /// Used by a single call in btnAdd1_Click.
        /// </summary>
        SystemLogBLL logBLL = new SystemLogBLL();
        /// <summary>
        /// One shared PermissionBLL instance serves every door, time-slot and permission lookup on
        /// this form, as well as every add, update and delete.
        /// </summary>
        PermissionBLL bll = new PermissionBLL();
        /// <summary>
        /// The designer-only constructor leaves fmUI null, so btnShowCard_Click needs the
        /// constructor that takes the main form.
        /// </summary>
        public frmTemporaryTeam()
        {
            // InitializeComponent must run first, because UpdateTexts reads the designer captions
            // and column names as its lookup keys.
            InitializeComponent();
            UpdateTexts();
        }

        /// <summary>
        /// Every caption is passed through I18N once, using its designer text as the key. Calling
        /// this a second time would look up the already translated text.
        /// </summary>
        public override void UpdateTexts()
        {
            this.superGridControl1.Text = TOOL.I18N.GetString(this.superGridControl1.Text);
            this.btnDelete1.Text = TOOL.I18N.GetString(this.btnDelete1.Text);
            this.groupBox1.Text = TOOL.I18N.GetString(this.groupBox1.Text);
            this.btnChange1.Text = TOOL.I18N.GetString(this.btnChange1.Text);
            this.btnAdd1.Text = TOOL.I18N.GetString(this.btnAdd1.Text);
            this.label3.Text = TOOL.I18N.GetString(this.label3.Text);
            // Load later selects an item in each of these lists when the list has one, and that
            // replaces the text set here.
            this.cmbOpenTimes1.Text = TOOL.I18N.GetString(this.cmbOpenTimes1.Text);
            this.cmbEquipment1.Text = TOOL.I18N.GetString(this.cmbEquipment1.Text);
            this.cmbTimePiece1.Text = TOOL.I18N.GetString(this.cmbTimePiece1.Text);
            this.label5.Text = TOOL.I18N.GetString(this.label5.Text);
            this.label4.Text = TOOL.I18N.GetString(this.label4.Text);
            this.label2.Text = TOOL.I18N.GetString(this.label2.Text);
            this.label1.Text = TOOL.I18N.GetString(this.label1.Text);
            this.btnShowCard.Text = TOOL.I18N.GetString(this.btnShowCard.Text);
            // The close caption is looked up with a "$" wrapped key, and the markers are removed
            // from whatever comes back.
            this.btnClose.Text = TOOL.I18N.GetString("$关闭$").Replace("$", "");
            this.label6.Text = TOOL.I18N.GetString(this.label6.Text);
            this.cmbMin1.Text = TOOL.I18N.GetString(this.cmbMin1.Text);
            this.cmbHour1.Text = TOOL.I18N.GetString(this.cmbHour1.Text);
            this.cmbDay1.Text = TOOL.I18N.GetString(this.cmbDay1.Text);
            this.label7.Text = TOOL.I18N.GetString(this.label7.Text);
            this.label8.Text = TOOL.I18N.GetString(this.label8.Text);
            this.label10.Text = TOOL.I18N.GetString(this.label10.Text);
            // Grid column names are translated as well, so code that finds columns by name must
            // use the translated names.
            foreach (GridColumn c in superGridControl1.PrimaryGrid.Columns)
            {
                c.Name = TOOL.I18N.GetString(c.Name);
            }
        }

        /// <summary>
        /// Used when the form is opened from the main window. Storing the reference before
        /// translation is its only difference from the parameterless constructor.
        /// </summary>
        public frmTemporaryTeam(frmMainUI form)
        {
            InitializeComponent();
            fmUI = form;
            UpdateTexts();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            // Closing saves nothing, because each button has already written its own change
            // through the BLL.
            this.Close();
        }

        private void frmTemporaryTeam_Load(object sender, EventArgs e)
        {
            // The grid is filled through a throwaway frmPermission instance. Every handler here
            // repeats this after a change so the grid matches the stored rows.
            this.Caption = TOOL.I18N.GetString("分配临时权限");
            frmPermission frmPermission = new frmPermission();
            // Team ID 5 is the temporary group throughout this form. Load, add, change and issuing
            // a card all pass 5.
            frmPermission.LoadPermissionDataByTeamID(5, this.superGridControl1);
            // The combo boxes are filled before the handlers read them. btnAdd1_Click and
            // btnChange1_Click read the day, hour, minute and open count by index and by text.
            Initialize();
            // These four calls fill separate lists and none reads another's result, so their order
            // among themselves does not matter. Only SetcmbEquipment touches a button.
            SetOpenTimes();
            SetTimePiece();
            SetcmbEquipment();
        }

        /// <summary>
        /// Day list layout: index 0 is the unlimited entry, then index i+1 holds i days (0 to 365).
        /// Hour is 0 to 23 and minute is 0 to 59, with the index equal to the value.
        /// </summary>
        void Initialize()
        {
            cmbDay1.Items.Add(TOOL.I18N.GetString("无限制"));
            // 366 passes give the day values 0 to 365, so together with the unlimited entry the
            // list holds 367 items.
            for (int i = 0; i < 366; i++)
            {
                cmbDay1.Items.Add(i);
            }
            // Index 2 holds the value 1, so the default validity is one day.
            cmbDay1.SelectedIndex = 2;
            for (int i = 0; i < 24; i++)
            {
                // The items are stored as ints, so the combo text is their decimal string, and the
                // handlers parse it straight back.
                cmbHour1.Items.Add(i);
            }
            for (int i = 0; i < 60; i++)
            {
                cmbMin1.Items.Add(i);
            }
            // Day index 1 (0 days) with hour and minute at index 0 would make a zero-length
            // validity. Both the add and change handlers reject that combination, and the default
            // day index 2 avoids it.
            cmbHour1.SelectedIndex = 0;
            cmbMin1.SelectedIndex = 0;
        }
        void SetcmbEquipment()
        {
            // DropDownList stops free typing, so SelectedIndex is -1 only when the list is empty.
            cmbEquipment1.DropDownStyle = ComboBoxStyle.DropDownList;
            // SetcmbEquipment runs again after every add, and without Clear the doors would be
            // listed a second time.
            cmbEquipment1.Items.Clear();
            //已添加的设备不在列表里显示
            Equipment[] equip = bll.GetEquipmentObject();
            // Existing rights for team 5 are read so doors already granted can be left out of the
            // list.
            EquipmentTeam[] equiT = bll.GetPermission(5);
            if (equip != null)
            {
                foreach (Equipment e in equip)
                {
                    // When team 5 has no rights yet, every door is offered.
                    if (equiT == null)
                        cmbEquipment1.Items.Add(e.EquptName);
                    else
                    {
                        // Doors are matched by EquptID, but the list shows EquptName, which is the
                        // value the add and change handlers later send to the BLL.
                        var result = equiT.FirstOrDefault(o => o.EquptID == e.EquptID);
                        if (result == null)
                            cmbEquipment1.Items.Add(e.EquptName);
                    }
                }
                // An empty door list disables Add. If the list is refilled later, this does not
                // enable it again.
                if (cmbEquipment1.Items.Count > 0)
                    cmbEquipment1.SelectedIndex = 0;
                else
                    btnAdd1.Enabled = false;
            }
        }
        void SetTimePiece()
        {
            // Each returned string is shown as is and passed unchanged as the time-slot argument
            // to add and update.
            string[] timep = bll.GetTimePiece();
            // If timep is null the list stays empty. The add and change handlers then index this
            // list with SelectedIndex -1.
            cmbTimePiece1.DropDownStyle = ComboBoxStyle.DropDownList;
            if (timep != null)
            {
                foreach (string s in timep)
                {
                    cmbTimePiece1.Items.Add(s);
                }
                cmbTimePiece1.SelectedIndex = 0;
            }
        }
        /// <summary>
        /// Open-count list layout: index 0 is unlimited, and indices 1 to 20 hold the counts 1 to
        /// 20.
        /// </summary>
        void SetOpenTimes()
        {
            // This combo keeps the designer's editable style, so a count can also be typed. The
            // handlers compare its trimmed text with the unlimited entry and otherwise convert it.
            cmbOpenTimes1.Items.Add(TOOL.I18N.GetString("无限制"));
            cmbOpenTimes1.SelectedIndex = 0;
            for (int i = 0; i < 20; i++)
            {
                cmbOpenTimes1.Items.Add(i + 1);
            }
        }
        /// <summary>
        /// Adds a right for team 5, with a null expiry when the validity is unlimited and an
        /// absolute expiry otherwise. An unlimited open count is sent as -1.
        /// </summary>
        private void btnAdd1_Click(object sender, EventArgs e)
        {
            //根据员工分组添加权限 注意cmbEquipment1是分组权限
            if (cmbEquipment1.SelectedIndex == -1)
            {
                // Returning before the try block means no reload happens for an empty selection.
                System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("请选择需要添加的门！"), TOOL.I18N.GetString("提示"));
                return;
            }
            try
            {
                // Cleared on any rejection or failed BLL call, so it decides whether the log entry
                // is written.
                bool added = true;
                //有效期的设置方式不同
                if (cmbDay1.SelectedIndex == 1 && cmbHour1.SelectedIndex == 0 && cmbMin1.SelectedIndex == 0)
                {
                    // This rejection does not return, so the grid and the door list are still
                    // reloaded below.
                    System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("有效时间设置错误"));
                    added = false;
                }
                else if (cmbDay1.Text == TOOL.I18N.GetString("无限制"))
                {
                    // Only the open count chooses between the next two calls, and both of them
                    // send a null expiry.
                    if (cmbOpenTimes1.Text.Trim() == TOOL.I18N.GetString("无限制"))
                    {
                        // -1 together with a null expiry means no limit on either opens or time.
                        if (!bll.AddPermission(cmbEquipment1.Items[cmbEquipment1.SelectedIndex].ToString(),
                        cmbTimePiece1.Items[cmbTimePiece1.SelectedIndex].ToString(),
                        -1,
                        null, 5))
                        {
                            System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("添加失败！"));
                            added = false;
                        }
                    }
                    else
                    {
                        // A typed count is converted here, so non-numeric text jumps to the
                        // FormatException handler before any add is attempted.
                        if (!bll.AddPermission(cmbEquipment1.Items[cmbEquipment1.SelectedIndex].ToString(),
                        cmbTimePiece1.Items[cmbTimePiece1.SelectedIndex].ToString(),
                        Convert.ToInt32(cmbOpenTimes1.Text.Trim()),
                        null, 5))
                        {
                            System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("添加失败！"));
                            added = false;
                        }
                    }
                }
                else
                {
                    // TryParse leaves 0 in a field whose text is not numeric.
                    int day, hour, min;
                    Int32.TryParse(cmbDay1.Text, out day);
                    Int32.TryParse(cmbHour1.Text, out hour);
                    Int32.TryParse(cmbMin1.Text, out min);
                    // Expiry is counted from the click, not from a fixed date. For example, 1 day,
                    // 2 hours and 30 minutes chosen at 10:00 gives 12:30 the next day.
                    DateTime dt = DateTime.Now.AddDays(day);
                    dt = dt.AddHours(hour);
                    dt = dt.AddMinutes(min);
                    if (cmbOpenTimes1.Text.Trim() == TOOL.I18N.GetString("无限制"))
                    {
                        if (!bll.AddPermission(cmbEquipment1.Items[cmbEquipment1.SelectedIndex].ToString(),
                    cmbTimePiece1.Items[cmbTimePiece1.SelectedIndex].ToString(),
                     -1,
                    dt, 5))
                        {
                            System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("添加失败！"));
                            added = false;
                        }
                    }
                    else
                    {
                        // Same conversion as the unlimited-validity branch, now paired with the
                        // computed expiry.
                        if (!bll.AddPermission(cmbEquipment1.Items[cmbEquipment1.SelectedIndex].ToString(),
                        cmbTimePiece1.Items[cmbTimePiece1.SelectedIndex].ToString(),
                        Convert.ToInt32(cmbOpenTimes1.Text.Trim()),
                        dt, 5))
                        {
                            System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("添加失败！"));
                            added = false;
                        }
                    }
                }
                // Runs only when the grant was added.
                if (added)
                {
                    // Written once for each successful add. The change and delete handlers write
                    // no log entry.
                    logBLL.AddPermission(1);
                }
            }
            catch (System.Data.OleDb.OleDbException x)
            {
                // An exception leaves the try block before the added check, so no log entry is
                // written for it.
                System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("添加失败\r\n错误信息：") + x.Message);
            }
            catch (FormatException)
            {
                // Raised by Convert.ToInt32 on a typed open count that is not a number.
                System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("请输入正确的数字"), TOOL.I18N.GetString("提示"));
            }
            // The grid and door list are reloaded even after a failure, so they always reflect the
            // stored data.
            frmPermission frmPermission = new frmPermission();
            frmPermission.LoadPermissionDataByTeamID(5, this.superGridControl1);
            // The refill drops the door that was just granted, because SetcmbEquipment leaves out
            // doors that already hold a right for team 5.
            SetcmbEquipment();
        }

        /// <summary>
        /// Each checked row's Tag holds the row's AutoID, which is set when the grid is loaded.
        /// Unchecked rows are left alone.
        /// </summary>
        private void btnDelete1_Click(object sender, EventArgs e)
        {
            // Each checked row is deleted as soon as it is found, with one BLL call per row. With
            // nothing checked, only the reload below runs.
            foreach (GridRow row in superGridControl1.PrimaryGrid.Rows)
            {
                if (row.Checked)
                {
                    // Convert.ToInt32 turns a null Tag into 0, and that value is passed to the BLL
                    // as is.
                    bll.DeleteEquipmentByAutoID(Convert.ToInt32(row.Tag));
                }
            }
            // The door list is not refilled here, so a door freed by deleting does not return to
            // the list until the form is reopened.
            frmPermission frmPermission = new frmPermission();
            // Rebuilding the grid shows only the rows that remain for team 5.
            frmPermission.LoadPermissionDataByTeamID(5, this.superGridControl1);
        }

        /// <summary>
        /// Updates the existing right for the selected door, using the same validity and open-count
        /// rules as add.
        /// </summary>
        private void btnChange1_Click(object sender, EventArgs e)
        {
            // These checks run before the try block, and each one returns without reloading
            // anything.
            if (cmbEquipment1.SelectedIndex == -1)
            {
                System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("请选择需要修改的门！"), TOOL.I18N.GetString("提示"));
                return;
            }
            //有效期的设置方式不同
            if (cmbDay1.SelectedIndex == 1 && cmbHour1.SelectedIndex == 0 && cmbMin1.SelectedIndex == 0)
            {
                // Here the rejection returns at once, so unlike in add no reload follows.
                System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("有效时间设置错误"));
                return;
            }
            //先查询设备编号是否存在 
            if (bll.EquipmentEistByNameAndTeamID(cmbEquipment1.Text.Trim(), 5) < 0)
            {
                // Reached when the lookup returns a negative value, which this handler treats as
                // the door having no right for team 5.
                System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("请先添加设备再进行修改"), TOOL.I18N.GetString("提示"));
                return;
            }
            // The same lookup runs again to get the row ID passed to the update.
            int id = bll.EquipmentEistByNameAndTeamID(cmbEquipment1.Text.Trim(), 5);
            try
            {
                // The four branches mirror btnAdd1_Click but pass id first, so the BLL changes
                // that row instead of inserting a new one.
                if (cmbDay1.Text == TOOL.I18N.GetString("无限制"))
                {
                    if (cmbOpenTimes1.Text.Trim() == TOOL.I18N.GetString("无限制"))
                    {
                        if (!bll.UpdateEquipmentTeamByTeamID(
                        id,
                        cmbEquipment1.Items[cmbEquipment1.SelectedIndex].ToString(),
                        cmbTimePiece1.Items[cmbTimePiece1.SelectedIndex].ToString(),
                        -1,
                        null, 5
                        ))
                        {
                            System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("修改失败！"));
                        }
                    }
                    else
                    {
                        if (!bll.UpdateEquipmentTeamByTeamID(
                        id,
                        cmbEquipment1.Items[cmbEquipment1.SelectedIndex].ToString(),
                        cmbTimePiece1.Items[cmbTimePiece1.SelectedIndex].ToString(),
                        Convert.ToInt32(cmbOpenTimes1.Text),
                        null, 5
                        ))
                        {
                            System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("修改失败！"));
                        }
                    }
                }
                else
                {
                    // Unlike the add path, Convert throws on non-numeric text. The day text cannot
                    // be the unlimited entry here, because that case is handled above.
                    DateTime dt = DateTime.Now.AddDays(Convert.ToInt32(cmbDay1.Text));
                    dt = dt.AddHours(Convert.ToInt32(cmbHour1.Text));
                    dt = dt.AddMinutes(Convert.ToInt32(cmbMin1.Text));
                    if (cmbOpenTimes1.Text.Trim() == TOOL.I18N.GetString("无限制"))
                    {
                        if (!bll.UpdateEquipmentTeamByTeamID(
                                 id,
                        cmbEquipment1.Items[cmbEquipment1.SelectedIndex].ToString(),
                        cmbTimePiece1.Items[cmbTimePiece1.SelectedIndex].ToString(),
                            -1,
                        dt,5))
                        {
                            System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("修改失败！"));
                        }
                    }
                    else
                    {
                        if (!bll.UpdateEquipmentTeamByTeamID(
                        id,
                        cmbEquipment1.Items[cmbEquipment1.SelectedIndex].ToString(),
                        cmbTimePiece1.Items[cmbTimePiece1.SelectedIndex].ToString(),
                        Convert.ToInt32(cmbOpenTimes1.Text),
                        dt, 5))
                        {
                            System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("修改失败！"));
                        }
                    }
                }
            }
            catch (System.Data.OleDb.OleDbException x)
            {
                // Database errors on change are shown with the same message key that the add
                // handler uses.
                System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("添加失败\r\n错误信息：") + x.Message);
            }
            catch (FormatException)
            {
                System.Windows.Forms.MessageBox.Show(TOOL.I18N.GetString("请输入正确的数字"), TOOL.I18N.GetString("提示"));
            }
            // Only the grid is reloaded here, and the door list is left as it is.
            frmPermission frmPermission = new frmPermission();
            frmPermission.LoadPermissionDataByTeamID(5, this.superGridControl1);
        }

        /// <summary>
        /// Hands card issuing to the main window with team 5. Nothing on this form is reloaded
        /// afterwards.
        /// </summary>
        private void btnShowCard_Click(object sender, EventArgs e)
        {
            // Issues a card for team 5. fmUI must have been set by the constructor that takes the
            // main form.
            fmUI.GetRandomVisitorBy2thIDCard(5);
        }

        /// <summary>
        /// Disposes the component container when one exists, then lets the base form dispose its
        /// controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region 自动生成的代码
        private System.ComponentModel.IContainer components = null;
        private DevComponents.DotNetBar.SuperGrid.SuperGridControl superGridControl1;
        private DevComponents.DotNetBar.ButtonX btnDelete1;
        private System.Windows.Forms.GroupBox groupBox1;
        private DevComponents.DotNetBar.ButtonX btnChange1;
        private DevComponents.DotNetBar.ButtonX btnAdd1;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.ComboBox cmbOpenTimes1;
        private System.Windows.Forms.ComboBox cmbEquipment1;
        private System.Windows.Forms.ComboBox cmbTimePiece1;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private DevComponents.DotNetBar.ButtonX btnShowCard;
        private DevComponents.DotNetBar.ButtonX btnClose;
        private System.Windows.Forms.Label label6;
        /// <summary>
        /// The three validity lists are ComboBoxEx controls set to DropDownList in
        /// InitializeComponent, so their text comes only from entries that Initialize added.
        /// </summary>
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbMin1;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbHour1;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbDay1;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label label10;

        /// <summary>
        /// Designer layout: it builds the controls, adds the grid's four columns whose names
        /// UpdateTexts later translates, and wires the click and Load handlers. The captions set
        /// here are the keys that UpdateTexts looks up.
        /// </summary>
        private void InitializeComponent()
        {
            this.superGridControl1 = new DevComponents.DotNetBar.SuperGrid.SuperGridControl();
            this.btnDelete1 = new DevComponents.DotNetBar.ButtonX();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.cmbMin1 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.cmbHour1 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.cmbDay1 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.label7 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.btnChange1 = new DevComponents.DotNetBar.ButtonX();
            this.btnAdd1 = new DevComponents.DotNetBar.ButtonX();
            this.label3 = new System.Windows.Forms.Label();
            this.cmbOpenTimes1 = new System.Windows.Forms.ComboBox();
            this.cmbEquipment1 = new System.Windows.Forms.ComboBox();
            this.cmbTimePiece1 = new System.Windows.Forms.ComboBox();
            this.label5 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.btnShowCard = new DevComponents.DotNetBar.ButtonX();
            this.btnClose = new DevComponents.DotNetBar.ButtonX();
            this.label6 = new System.Windows.Forms.Label();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // superGridControl1
            // 
            // 
            // 
            // 
            this.superGridControl1.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed;
            this.superGridControl1.Location = new System.Drawing.Point(11, 195);
            this.superGridControl1.Name = "superGridControl1";
            // 
            // 
            // 
            this.superGridControl1.PrimaryGrid.ColumnAutoSizeMode = DevComponents.DotNetBar.SuperGrid.ColumnAutoSizeMode.AllCells;
            // 
            // 
            // 
            this.superGridControl1.PrimaryGrid.Columns.Add(new DevComponents.DotNetBar.SuperGrid.GridColumn("门设备"));
            this.superGridControl1.PrimaryGrid.Columns.Add(new DevComponents.DotNetBar.SuperGrid.GridColumn("开门时间段"));
            this.superGridControl1.PrimaryGrid.Columns.Add(new DevComponents.DotNetBar.SuperGrid.GridColumn("开门次数"));
            this.superGridControl1.PrimaryGrid.Columns.Add(new DevComponents.DotNetBar.SuperGrid.GridColumn("有效期"));
            this.superGridControl1.Size = new System.Drawing.Size(766, 282);
            this.superGridControl1.TabIndex = 44;
            this.superGridControl1.Text = "superGridControl1";
            // 
            // btnDelete1
            // 
            this.btnDelete1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnDelete1.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
            this.btnDelete1.Location = new System.Drawing.Point(643, 160);
            this.btnDelete1.Name = "btnDelete1";
            this.btnDelete1.Size = new System.Drawing.Size(124, 23);
            this.btnDelete1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnDelete1.TabIndex = 43;
            this.btnDelete1.Text = "删除选中权限";
            this.btnDelete1.Click += new System.EventHandler(this.btnDelete1_Click);
            // 
            // groupBox1
            // 
            this.groupBox1.BackColor = System.Drawing.Color.White;
            this.groupBox1.Controls.Add(this.cmbMin1);
            this.groupBox1.Controls.Add(this.cmbHour1);
            this.groupBox1.Controls.Add(this.cmbDay1);
            this.groupBox1.Controls.Add(this.label7);
            this.groupBox1.Controls.Add(this.label8);
            this.groupBox1.Controls.Add(this.label10);
            this.groupBox1.Controls.Add(this.btnChange1);
            this.groupBox1.Controls.Add(this.btnAdd1);
            this.groupBox1.Controls.Add(this.label3);
            this.groupBox1.Controls.Add(this.cmbOpenTimes1);
            this.groupBox1.Controls.Add(this.cmbEquipment1);
            this.groupBox1.Controls.Add(this.cmbTimePiece1);
            this.groupBox1.Controls.Add(this.label5);
            this.groupBox1.Controls.Add(this.label4);
            this.groupBox1.Controls.Add(this.label2);
            this.groupBox1.Location = new System.Drawing.Point(11, 72);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(627, 117);
            this.groupBox1.TabIndex = 42;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "权限管理";
            // 
            // cmbMin1
            // 
            this.cmbMin1.DisplayMember = "Text";
            this.cmbMin1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbMin1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbMin1.FormattingEnabled = true;
            this.cmbMin1.ItemHeight = 15;
            this.cmbMin1.Location = new System.Drawing.Point(336, 88);
            this.cmbMin1.Name = "cmbMin1";
            this.cmbMin1.Size = new System.Drawing.Size(58, 21);
            this.cmbMin1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbMin1.TabIndex = 32;
            // 
            // cmbHour1
            // 
            this.cmbHour1.DisplayMember = "Text";
            this.cmbHour1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbHour1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbHour1.FormattingEnabled = true;
            this.cmbHour1.ItemHeight = 15;
            this.cmbHour1.Location = new System.Drawing.Point(222, 88);
            this.cmbHour1.Name = "cmbHour1";
            this.cmbHour1.Size = new System.Drawing.Size(60, 21);
            this.cmbHour1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbHour1.TabIndex = 31;
            // 
            // cmbDay1
            // 
            this.cmbDay1.DisplayMember = "Text";
            this.cmbDay1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
            this.cmbDay1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbDay1.FormattingEnabled = true;
            this.cmbDay1.ItemHeight = 15;
            this.cmbDay1.Location = new System.Drawing.Point(116, 88);
            this.cmbDay1.Name = "cmbDay1";
            this.cmbDay1.Size = new System.Drawing.Size(58, 21);
            this.cmbDay1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.cmbDay1.TabIndex = 30;
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(398, 92);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(29, 12);
            this.label7.TabIndex = 34;
            this.label7.Text = "分钟";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(286, 92);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(29, 12);
            this.label8.TabIndex = 33;
            this.label8.Text = "小时";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(179, 92);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(17, 12);
            this.label10.TabIndex = 35;
            this.label10.Text = "天";
            // 
            // btnChange1
            // 
            this.btnChange1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnChange1.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
            this.btnChange1.Location = new System.Drawing.Point(464, 88);
            this.btnChange1.Name = "btnChange1";
            this.btnChange1.Size = new System.Drawing.Size(75, 23);
            this.btnChange1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnChange1.TabIndex = 4;
            this.btnChange1.Text = "修改";
            this.btnChange1.Click += new System.EventHandler(this.btnChange1_Click);
            // 
            // btnAdd1
            // 
            this.btnAdd1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnAdd1.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
            this.btnAdd1.Location = new System.Drawing.Point(548, 88);
            this.btnAdd1.Name = "btnAdd1";
            this.btnAdd1.Size = new System.Drawing.Size(75, 23);
            this.btnAdd1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnAdd1.TabIndex = 4;
            this.btnAdd1.Text = "添加";
            this.btnAdd1.Click += new System.EventHandler(this.btnAdd1_Click);
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(381, 57);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(100, 12);
            this.label3.TabIndex = 2;
            this.label3.Text = "开门次数：";
            this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // cmbOpenTimes1
            // 
            this.cmbOpenTimes1.FormattingEnabled = true;
            this.cmbOpenTimes1.Location = new System.Drawing.Point(489, 53);
            this.cmbOpenTimes1.Name = "cmbOpenTimes1";
            this.cmbOpenTimes1.Size = new System.Drawing.Size(110, 20);
            this.cmbOpenTimes1.TabIndex = 1;
            // 
            // cmbEquipment1
            // 
            this.cmbEquipment1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbEquipment1.FormattingEnabled = true;
            this.cmbEquipment1.Location = new System.Drawing.Point(116, 20);
            this.cmbEquipment1.Name = "cmbEquipment1";
            this.cmbEquipment1.Size = new System.Drawing.Size(214, 20);
            this.cmbEquipment1.TabIndex = 1;
            // 
            // cmbTimePiece1
            // 
            this.cmbTimePiece1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbTimePiece1.FormattingEnabled = true;
            this.cmbTimePiece1.Location = new System.Drawing.Point(116, 53);
            this.cmbTimePiece1.Name = "cmbTimePiece1";
            this.cmbTimePiece1.Size = new System.Drawing.Size(214, 20);
            this.cmbTimePiece1.TabIndex = 1;
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(5, 23);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(105, 12);
            this.label5.TabIndex = 0;
            this.label5.Text = "选择门设备：";
            this.label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(5, 92);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(105, 12);
            this.label4.TabIndex = 0;
            this.label4.Text = "有效期：";
            this.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(5, 57);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(105, 12);
            this.label2.TabIndex = 0;
            this.label2.Text = "选择开门时段：";
            this.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Location = new System.Drawing.Point(14, 44);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(89, 12);
            this.label1.TabIndex = 40;
            this.label1.Text = "分组名称：";
            // 
            // btnShowCard
            // 
            this.btnShowCard.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnShowCard.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
            this.btnShowCard.Location = new System.Drawing.Point(603, 483);
            this.btnShowCard.Name = "btnShowCard";
            this.btnShowCard.Size = new System.Drawing.Size(75, 23);
            this.btnShowCard.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnShowCard.TabIndex = 45;
            this.btnShowCard.Text = "发卡";
            this.btnShowCard.Click += new System.EventHandler(this.btnShowCard_Click);
            // 
            // btnClose
            // 
            this.btnClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnClose.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
            this.btnClose.Location = new System.Drawing.Point(700, 483);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
            this.btnClose.TabIndex = 46;
            this.btnClose.Text = "关闭";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // label6
            // 
            this.label6.BackColor = System.Drawing.Color.White;
            this.label6.Location = new System.Drawing.Point(109, 44);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(123, 12);
            this.label6.TabIndex = 40;
            this.label6.Text = "临时分组";
            // 
            // frmTemporaryTeam
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(791, 517);
            this.Controls.Add(this.btnDelete1);
            this.Controls.Add(this.superGridControl1);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.btnShowCard);
            this.Name = "frmTemporaryTeam";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "frmTemporaryTeam";
            this.Load += new System.EventHandler(this.frmTemporaryTeam_Load);
            this.Controls.SetChildIndex(this.btnShowCard, 0);
            this.Controls.SetChildIndex(this.btnClose, 0);
            this.Controls.SetChildIndex(this.label6, 0);
            this.Controls.SetChildIndex(this.label1, 0);
            this.Controls.SetChildIndex(this.groupBox1, 0);
            this.Controls.SetChildIndex(this.superGridControl1, 0);
            this.Controls.SetChildIndex(this.btnDelete1, 0);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);

        }

        
        #endregion


    }
}
