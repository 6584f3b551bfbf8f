/*
 * Edits door-access grants for four groups, shown as four tabs with team IDs 1 to 4, each with a
 * name box, an entry panel and a grid. On load the form fills the day, hour, minute, door, time
 * slot and open-count lists, applies the account's permission level and fills all four grids from
 * PermissionBLL. Each group's Add, Change and Delete buttons write through the one bll instance
 * and then call LoadPermissionData, which clears and refills every grid. Grid rows carry the
 * stored autoID in Tag, which is how Delete finds a grant, while Change finds its grant by door
 * name within the group. Group names are written only by the save button or by Enter, never by the
 * grant buttons.
 */
using System;
using System.Data;
using System.Windows.Forms;
using VisitorManagement.TOOL;
using System.Data.OleDb;
using DevComponents.DotNetBar.SuperGrid;
using DevComponents.DotNetBar.Controls;
using DevComponents.DotNetBar;

namespace VisitorManagement
{
    public partial class frmPermission : frmMDIStyle
    {
        /// <summary>
        /// Used only by the Add handlers, to record which group gained a grant after a successful
        /// write. SaveTeamName writes its own log entry through a separate SystemLogBLL instance.
        /// </summary>
        private SystemLogBLL logBLL = new SystemLogBLL();
        /// <summary>
        /// All reads and writes for the four groups go through this instance.
        /// </summary>
        PermissionBLL bll = new PermissionBLL();

        /// <summary>
        /// Builds the controls and translates their captions. No data is read here: the lists and
        /// grids are filled in the Load handler, after the form exists.
        /// </summary>
        public frmPermission()
        {
            InitializeComponent();
            // Runs after InitializeComponent because each designer text is used as the I18N key.
            this.UpdateTexts();
        }

        /// <summary>
        /// Replaces each control's text with its I18N lookup, using the text the designer left in
        /// place as the key. Several results are overwritten later in Load, so this is not the
        /// final text for every control.
        /// </summary>
        public override void UpdateTexts()
        {
            this.btnExit.Text = I18N.GetString(btnExit.Text);
            this.superTabItem5.Text = I18N.GetString(superTabItem5.Text);
            this.superTabControlPanel5.Text = I18N.GetString(superTabControlPanel5.Text);
            this.buttonX13.Text = I18N.GetString(buttonX13.Text);
            this.dataGridViewX5.Text = I18N.GetString(dataGridViewX5.Text);
            this.groupBox5.Text = I18N.GetString(groupBox5.Text);
            this.buttonX14.Text = I18N.GetString(buttonX14.Text);
            this.buttonX15.Text = I18N.GetString(buttonX15.Text);
            this.dateTimeInput9.Text = I18N.GetString(dateTimeInput9.Text);
            this.dateTimeInput10.Text = I18N.GetString(dateTimeInput10.Text);
            this.label21.Text = I18N.GetString(label21.Text);
            this.comboBox1.Text = I18N.GetString(comboBox1.Text);
            this.comboBox3.Text = I18N.GetString(comboBox3.Text);
            this.comboBox5.Text = I18N.GetString(comboBox5.Text);
            this.label22.Text = I18N.GetString(label22.Text);
            this.label23.Text = I18N.GetString(label23.Text);
            this.label24.Text = I18N.GetString(label24.Text);
            this.textBox1.Text = I18N.GetString(textBox1.Text);
            this.label25.Text = I18N.GetString(label25.Text);
            this.superTabControl1.Text = I18N.GetString(superTabControl1.Text);
            this.superTabControlPanel4.Text = I18N.GetString(superTabControlPanel4.Text);
            this.superGridControl4.Text = I18N.GetString(superGridControl4.Text);
            this.btnDelete4.Text = I18N.GetString(btnDelete4.Text);
            this.groupBox4.Text = I18N.GetString(groupBox4.Text);
            this.btnChange4.Text = I18N.GetString(btnChange4.Text);
            this.btnAdd4.Text = I18N.GetString(btnAdd4.Text);
            this.label16.Text = I18N.GetString(label16.Text);
            this.cmbOpenTimes4.Text = I18N.GetString(cmbOpenTimes4.Text);
            this.cmbEquipment4.Text = I18N.GetString(cmbEquipment4.Text);
            this.cmbTimePiece4.Text = I18N.GetString(cmbTimePiece4.Text);
            this.label17.Text = I18N.GetString(label17.Text);
            this.label18.Text = I18N.GetString(label18.Text);
            this.label19.Text = I18N.GetString(label19.Text);
            // The name boxes go through the same lookup, but SetSuperTabControlName replaces their
            // text with any stored group name when the form loads.
            this.txtName4.Text = I18N.GetString(txtName4.Text);
            this.label20.Text = I18N.GetString(label20.Text);
            this.superTabItem4.Text = I18N.GetString(superTabItem4.Text);
            this.superTabControlPanel3.Text = I18N.GetString(superTabControlPanel3.Text);
            this.superGridControl3.Text = I18N.GetString(superGridControl3.Text);
            this.btnDelete3.Text = I18N.GetString(btnDelete3.Text);
            this.groupBox3.Text = I18N.GetString(groupBox3.Text);
            this.btnChange3.Text = I18N.GetString(btnChange3.Text);
            this.btnAdd3.Text = I18N.GetString(btnAdd3.Text);
            this.label11.Text = I18N.GetString(label11.Text);
            this.cmbOpenTimes3.Text = I18N.GetString(cmbOpenTimes3.Text);
            this.cmbEquipment3.Text = I18N.GetString(cmbEquipment3.Text);
            this.cmbTimePiece3.Text = I18N.GetString(cmbTimePiece3.Text);
            this.label12.Text = I18N.GetString(label12.Text);
            this.label13.Text = I18N.GetString(label13.Text);
            this.label14.Text = I18N.GetString(label14.Text);
            this.txtName3.Text = I18N.GetString(txtName3.Text);
            this.label15.Text = I18N.GetString(label15.Text);
            this.superTabItem3.Text = I18N.GetString(superTabItem3.Text);
            this.superTabControlPanel6.Text = I18N.GetString(superTabControlPanel6.Text);
            this.superGridControl2.Text = I18N.GetString(superGridControl2.Text);
            this.btnDelete2.Text = I18N.GetString(btnDelete2.Text);
            this.groupBox6.Text = I18N.GetString(groupBox6.Text);
            this.btnChange2.Text = I18N.GetString(btnChange2.Text);
            this.btnAdd2.Text = I18N.GetString(btnAdd2.Text);
            this.label26.Text = I18N.GetString(label26.Text);
            this.cmbOpenTimes2.Text = I18N.GetString(cmbOpenTimes2.Text);
            this.cmbEquipment2.Text = I18N.GetString(cmbEquipment2.Text);
            this.cmbTimePiece2.Text = I18N.GetString(cmbTimePiece2.Text);
            this.label27.Text = I18N.GetString(label27.Text);
            this.label28.Text = I18N.GetString(label28.Text);
            this.label29.Text = I18N.GetString(label29.Text);
            this.txtName2.Text = I18N.GetString(txtName2.Text);
            this.label30.Text = I18N.GetString(label30.Text);
            this.superTabItem2.Text = I18N.GetString(superTabItem2.Text);
            this.superTabControlPanel1.Text = I18N.GetString(superTabControlPanel1.Text);
            this.superGridControl1.Text = I18N.GetString(superGridControl1.Text);
            this.btnDelete1.Text = I18N.GetString(btnDelete1.Text);
            this.groupBox1.Text = I18N.GetString(groupBox1.Text);
            this.btnChange1.Text = I18N.GetString(btnChange1.Text);
            this.btnAdd1.Text = I18N.GetString(btnAdd1.Text);
            this.label3.Text = I18N.GetString(label3.Text);
            this.cmbOpenTimes1.Text = I18N.GetString(cmbOpenTimes1.Text);
            this.cmbEquipment1.Text = I18N.GetString(cmbEquipment1.Text);
            this.cmbTimePiece1.Text = I18N.GetString(cmbTimePiece1.Text);
            this.label5.Text = I18N.GetString(label5.Text);
            this.label4.Text = I18N.GetString(label4.Text);
            this.label2.Text = I18N.GetString(label2.Text);
            this.txtName1.Text = I18N.GetString(txtName1.Text);
            this.label1.Text = I18N.GetString(label1.Text);
            // The caption of tab 1 is translated here, but SetSuperTabControlName sets every tab
            // caption again in Load, either to the stored name or to a translated 未定义.
            this.superTabItem1.Text = I18N.GetString(superTabItem1.Text);
            this.cmbMin3.Text = I18N.GetString(cmbMin3.Text);
            this.cmbHour3.Text = I18N.GetString(cmbHour3.Text);
            this.cmbDay3.Text = I18N.GetString(cmbDay3.Text);
            this.label32.Text = I18N.GetString(label32.Text);
            this.label33.Text = I18N.GetString(label33.Text);
            this.label34.Text = I18N.GetString(label34.Text);
            this.cmbMin2.Text = I18N.GetString(cmbMin2.Text);
            this.cmbHour2.Text = I18N.GetString(cmbHour2.Text);
            this.cmbDay2.Text = I18N.GetString(cmbDay2.Text);
            this.label8.Text = I18N.GetString(label8.Text);
            this.label9.Text = I18N.GetString(label9.Text);
            this.label31.Text = I18N.GetString(label31.Text);
            this.cmbMin1.Text = I18N.GetString(cmbMin1.Text);
            this.cmbHour1.Text = I18N.GetString(cmbHour1.Text);
            this.cmbDay1.Text = I18N.GetString(cmbDay1.Text);
            this.label6.Text = I18N.GetString(label6.Text);
            this.label7.Text = I18N.GetString(label7.Text);
            this.label10.Text = I18N.GetString(label10.Text);
            this.cmbMin4.Text = I18N.GetString(cmbMin4.Text);
            this.cmbHour4.Text = I18N.GetString(cmbHour4.Text);
            this.cmbDay4.Text = I18N.GetString(cmbDay4.Text);
            this.label35.Text = I18N.GetString(label35.Text);
            this.label36.Text = I18N.GetString(label36.Text);
            this.label37.Text = I18N.GetString(label37.Text);
            this.labelItem1.Text = I18N.GetString(labelItem1.Text);
            this.bar.Text = I18N.GetString(bar.Text);
            // The save caption is translated last. Its Enabled state, set later by
            // LoadUserPermission, also decides whether Enter saves the names.
            this.btnSave.Text = I18N.GetString(btnSave.Text);
            // Only the columns of grid 1 pass through I18N. Grids 2 to 4 keep their designer
            // column names.
            foreach (GridColumn c in this.superGridControl1.PrimaryGrid.Columns)
            {
                c.Name = I18N.GetString(c.Name);
            }
        }

        /// <summary>
        /// Runs the setup steps in a fixed order once the controls exist. The lists filled here are
        /// not refilled later, while the grids are refilled after each edit.
        /// </summary>
        private void frmPermission_Load(object sender, EventArgs e)
        {
            // Must run once per form. A second call would append another set of items and shift
            // the index layout the handlers depend on.
            Initialize();
            // The designer selects the fourth tab. This puts group 1 on top.
            this.superTabControl1.SelectedTab = this.superTabItem1;
            // The permission check runs before any data is loaded, so the notice appears before
            // the lists are filled.
            LoadUserPermission();
            // Reads the four stored names into the tab captions and name boxes before any list is
            // filled.
            SetSuperTabControlName();
            // Door names come from the database. The Add and Change handlers later pass the
            // selected name itself to bll rather than an ID.
            SetcmbEquipment();
            // Time slot entries are added as they are returned, and the selected entry's string is
            // what Add and Change send.
            SetTimePiece();
            // The count list is built locally as 无限制 plus 1 to 20, with no database read.
            SetOpenTimes();
            // The grids are filled last. Each reload clears and refills all four.
            LoadPermissionData();
            // Focus starts in the name box of group 1, where Enter saves the names and Escape
            // closes the form.
            this.txtName1.Select();
        }

        /// <summary>
        /// Fills the day, hour and minute combos of all four groups with the same ranges and
        /// defaults. Each panel starts at 1 day, 0 hours and 0 minutes, a period that passes the
        /// zero-period check in Add and Change.
        /// </summary>
        private void Initialize()
        {
            // The 无限制 entry goes in first so that it takes index 0. Its translated text is also
            // what the handlers compare cmbDay.Text against to choose a null expiry.
            this.cmbDay1.Items.Add(I18N.GetString("无限制"));
            this.cmbDay2.Items.Add(I18N.GetString("无限制"));
            this.cmbDay3.Items.Add(I18N.GetString("无限制"));
            this.cmbDay4.Items.Add(I18N.GetString("无限制"));

            // 366 entries give a day range of 0 through 365 after the 无限制 entry.
            for (int i = 0; i < 366; i++)
            {
                // Each day count is added as a boxed int and shown as its digits, so the Text of a
                // selected 30 reads 30, which the handlers parse back into the number of days.
                cmbDay1.Items.Add(i);
                cmbDay2.Items.Add(i);
                cmbDay3.Items.Add(i);
                cmbDay4.Items.Add(i);
            }
            // Index 0 is the 无限制 entry and index i + 1 holds i days, so index 2 selects 1 day by
            // default. The Add and Change handlers rely on this layout: index 1 means 0 days.
            cmbDay1.SelectedIndex = 2;
            cmbDay2.SelectedIndex = 2;
            cmbDay3.SelectedIndex = 2;
            cmbDay4.SelectedIndex = 2;
            // Hours 0 to 23 and minutes 0 to 59 start at index 0, so index equals value.
            for (int i = 0; i < 24; i++)
            {

                cmbHour1.Items.Add(i);
                cmbHour2.Items.Add(i);
                cmbHour3.Items.Add(i);
                cmbHour4.Items.Add(i);
            }
            // Minutes stop at 59 and hours at 23, so the longest period short of 无限制 is 365 days,
            // 23 hours and 59 minutes.
            for (int i = 0; i < 60; i++)
            {
                cmbMin1.Items.Add(i);
                cmbMin2.Items.Add(i);
                cmbMin3.Items.Add(i);
                cmbMin4.Items.Add(i);
            }
            cmbHour1.SelectedIndex = 0;
            cmbHour2.SelectedIndex = 0;
            cmbHour3.SelectedIndex = 0;
            cmbHour4.SelectedIndex = 0;
            cmbMin1.SelectedIndex = 0;
            cmbMin2.SelectedIndex = 0;
            cmbMin3.SelectedIndex = 0;
            cmbMin4.SelectedIndex = 0;
        }

        /// <summary>
        /// TeamPms below 2 makes the form read-only after the notice. Every add, change and delete
        /// button and the save button are disabled.
        /// </summary>
        private void LoadUserPermission()
        {
            // TeamPms is read once, when the form loads. The buttons are not re-checked while the
            // form stays open.
            if (CurrentUser.CurUser.TeamPms < (int)Permission.Modify)
            {
                // The notice appears before the buttons are disabled. The form stays open and
                // still loads all four grids for viewing.
                MessageBox.Show(I18N.GetString("由于当前账户权限不足，只能查询权限分组。"));
                this.btnAdd1.Enabled = false;
                this.btnAdd2.Enabled = false;
                this.btnAdd3.Enabled = false;
                this.btnAdd4.Enabled = false;
                this.btnChange1.Enabled = false;
                this.btnChange2.Enabled = false;
                this.btnChange3.Enabled = false;
                this.btnChange4.Enabled = false;
                this.btnDelete1.Enabled = false;
                this.btnDelete2.Enabled = false;
                this.btnDelete3.Enabled = false;
                this.btnDelete4.Enabled = false;
                // Disabling the save button also stops Enter from saving names, because the
                // KeyDown handler checks btnSave.Enabled. The name boxes, combos and grid
                // checkboxes stay usable, but no path is left that writes what they hold.
                this.btnSave.Enabled = false;
            }
        }

        /// <summary>
        /// Team IDs 1 to 4 map to grids 1 to 4. Grid 2 sits on superTabControlPanel6.
        /// </summary>
        private void LoadPermissionData()
        {
            // Called after every add, change and delete attempt that gets past the early checks.
            // All four grids are cleared and refilled, not only the one that was edited, so row
            // checks in any grid are lost.
            LoadPermissionDataByTeamID(1, this.superGridControl1);
            LoadPermissionDataByTeamID(2, this.superGridControl2);
            LoadPermissionDataByTeamID(3, this.superGridControl3);
            LoadPermissionDataByTeamID(4, this.superGridControl4);
        }
        /// <summary>
        /// 取出指定分组的数据，并加载到表格中
        /// </summary>
        /// <param name="id">分组编号</param>
        public void LoadPermissionDataByTeamID(int id, SuperGridControl superGridControl)
        {
            // Each grant in the returned array becomes one row, in the order of the array.
            EquipmentTeam[] data = bll.GetPermission(id);
            // Clearing first keeps repeated reloads from stacking rows.
            superGridControl.PrimaryGrid.Rows.Clear();
            // Checkboxes let rows be marked for the delete button of this group.
            superGridControl.PrimaryGrid.CheckBoxes = true;
            // A null result leaves the grid empty after the clear above.
            if (data != null)
            {
                foreach (EquipmentTeam model in data)
                {
                    GridRow grdr;
                    // One name lookup per grant, so a grid with n grants costs n + 1 calls to bll.
                    string equipmentName = bll.GetEquipmentNameByID(model.EquptID).Trim();
                    // The slot column is this prefix followed by the stored time slot ID.
                    string timepiece = I18N.GetString("开门时段 ") + model.TimePieceID;
                    // PermitTime is treated as a number of minutes. Example: 1575 shows as 1 day,
                    // 2 hours, 15 minutes (1440 + 120 + 15).
                    if (model.OpenTimes > 0 && model.PermitTime != null)
                    {
                        // d is a TimeSpan of PermitTime minutes, split below into its
                        // Days, Hours and Minutes parts.
                        TimeSpan d = TimeSpan.FromMinutes(model.PermitTime.Value);
                        // The four values fill the designer columns in order: door, time slot,
                        // open count, validity.
                        grdr = new GridRow(equipmentName, timepiece, model.OpenTimes,
                            d.Days.ToString() + I18N.GetString("天") + d.Hours + I18N.GetString("小时") + d.Minutes + I18N.GetString("分钟"));
                    }
                    else if (model.OpenTimes > 0 && model.PermitTime == null)
                    {
                        // A positive count with no PermitTime shows the count and 无限期, for example
                        // 5 and 无限期.
                        grdr = new GridRow(equipmentName, timepiece, model.OpenTimes, I18N.GetString("无限期"));
                    }
                    else if (model.OpenTimes < 0 && model.PermitTime != null)
                    {
                        // Same minute split as the first branch, shown next to 无限制 for the count.
                        // Example: 90 minutes shows as 0天1小时30分钟.
                        TimeSpan d = TimeSpan.FromMinutes(model.PermitTime.Value);
                        grdr = new GridRow(equipmentName, timepiece, I18N.GetString("无限制"),
                            d.Days.ToString() + I18N.GetString("天") + d.Hours + I18N.GetString("小时") + d.Minutes + I18N.GetString("分钟"));
                    }
                    else
                    {
                        // Reached for a negative count with no PermitTime. It is also reached for
                        // any count of zero, whatever PermitTime holds.
                        grdr = new GridRow(equipmentName, timepiece, I18N.GetString("无限制"), I18N.GetString("无限期"));
                    }
                    if (grdr != null)
                    {
                        // Tag carries autoID. The delete handlers read it back to remove this
                        // grant.
                        grdr.Tag = model.autoID;
                        // Rows are added unchecked. The delete handlers act only on rows a user
                        // has checked since this reload.
                        superGridControl.PrimaryGrid.Rows.Add(grdr);
                    }
                }
            }
        }


        /// <summary>
        /// Gives each group the same 21 choices: 无限制 at index 0, then 1 through 20. The handlers
        /// read the Text rather than the index, so a selected 7 is sent as 7.
        /// </summary>
        private void SetOpenTimes()
        {
            cmbOpenTimes1.Items.Add(I18N.GetString("无限制"));
            cmbOpenTimes2.Items.Add(I18N.GetString("无限制"));
            cmbOpenTimes3.Items.Add(I18N.GetString("无限制"));
            cmbOpenTimes4.Items.Add(I18N.GetString("无限制"));

            // Index 0 is valid here because the 无限制 entry was just added. Counts 1 to 20 follow at
            // indexes 1 to 20.
            cmbOpenTimes1.SelectedIndex = 0;
            cmbOpenTimes2.SelectedIndex = 0;
            cmbOpenTimes3.SelectedIndex = 0;
            cmbOpenTimes4.SelectedIndex = 0;
            // i + 1 skips 0, so the list holds 1 through 20.
            for (int i = 0; i < 20; i++)
            {
                cmbOpenTimes1.Items.Add(i + 1);
                cmbOpenTimes2.Items.Add(i + 1);
                cmbOpenTimes3.Items.Add(i + 1);
                cmbOpenTimes4.Items.Add(i + 1);
            }
        }

        private void SetTimePiece()
        {
            // One bll call feeds all four combos, so the four groups hold identical slot lists in
            // identical order.
            string[] tData = bll.GetTimePiece();
            // DropDownList stops free typing, so the handlers can read Items[SelectedIndex] rather
            // than Text.
            cmbTimePiece1.DropDownStyle = ComboBoxStyle.DropDownList;
            cmbTimePiece2.DropDownStyle = ComboBoxStyle.DropDownList;
            cmbTimePiece3.DropDownStyle = ComboBoxStyle.DropDownList;
            cmbTimePiece4.DropDownStyle = ComboBoxStyle.DropDownList;
            // When null, the combos stay empty and SelectedIndex stays -1.
            if (tData != null)
            {
                foreach (var time in tData)
                {
                    cmbTimePiece1.Items.Add(time);
                    cmbTimePiece2.Items.Add(time);
                    cmbTimePiece3.Items.Add(time);
                    cmbTimePiece4.Items.Add(time);
                }
                // A non-null array must hold at least one entry, since index 0 has to exist.
                cmbTimePiece1.SelectedIndex = 0;
                cmbTimePiece2.SelectedIndex = 0;
                cmbTimePiece3.SelectedIndex = 0;
                cmbTimePiece4.SelectedIndex = 0;
            }

        }

        /// <summary>
        /// Copies one list of door names into all four groups and selects the first door by
        /// default.
        /// </summary>
        private void SetcmbEquipment()
        {
            // DropDownList keeps Text equal to an item, which the Change handlers pass to the
            // lookup by name.
            cmbEquipment1.DropDownStyle = ComboBoxStyle.DropDownList;
            cmbEquipment2.DropDownStyle = ComboBoxStyle.DropDownList;
            cmbEquipment3.DropDownStyle = ComboBoxStyle.DropDownList;
            cmbEquipment4.DropDownStyle = ComboBoxStyle.DropDownList;
            string[] eData = bll.GetEquipment();
            if (eData != null)
            {
                // The names are added as returned, without trimming. Change trims Text before its
                // lookup by name, while Add and Change both pass the untrimmed item to bll.
                foreach (string equiment in eData)
                {
                    cmbEquipment1.Items.Add(equiment);
                    cmbEquipment2.Items.Add(equiment);
                    cmbEquipment3.Items.Add(equiment);
                    cmbEquipment4.Items.Add(equiment);
                }
                // A non-null array must hold at least one entry, since index 0 has to exist.
                cmbEquipment1.SelectedIndex = 0;
                cmbEquipment2.SelectedIndex = 0;
                cmbEquipment3.SelectedIndex = 0;
                cmbEquipment4.SelectedIndex = 0;
            }
        }

        /// <summary>
        /// Expects at least four names, in team ID order 1 to 4.
        /// </summary>
        private void SetSuperTabControlName()
        {
            // data[i] feeds group i + 1, so data[0] belongs to team 1 and data[3] to team 4.
            string[] data = bll.GetTeamName();
            // An empty name shows 未定义 on the tab. The name box then keeps its designer text.
            if (!string.IsNullOrEmpty(data[0]))
            {
                // The stored name goes to both the tab caption and the name box. Saving without
                // edits therefore writes it back unchanged apart from trimming.
                this.superTabItem1.Text = data[0];
                this.txtName1.Text = data[0];
            }
            else
            {
                this.superTabItem1.Text = I18N.GetString("未定义");
            }

            if (!string.IsNullOrEmpty(data[1]))
            {
                this.superTabItem2.Text = data[1];
                this.txtName2.Text = data[1];
            }
            else
            {
                this.superTabItem2.Text = I18N.GetString("未定义");
            }

            if (!string.IsNullOrEmpty(data[2]))
            {
                this.superTabItem3.Text = data[2];
                this.txtName3.Text = data[2];
            }
            else
            {
                this.superTabItem3.Text = I18N.GetString("未定义");
            }

            if (!string.IsNullOrEmpty(data[3]))
            {
                this.superTabItem4.Text = data[3];
                this.txtName4.Text = data[3];
            }
            else
            {
                this.superTabItem4.Text = I18N.GetString("未定义");
            }
        }

        /// <summary>
        /// Closes the form without saving names. Grants need no save here because their own buttons
        /// have already written them. Escape also reaches this handler through the shared KeyDown
        /// handler.
        /// </summary>
        private void btnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        #region

        /// <summary>
        /// Adds one grant for group 1 from the door, slot, count and period chosen in its panel.
        /// The day combo chooses between a null expiry for 无限制 and now plus the chosen period. The
        /// count combo chooses between -1 for 无限制 and the parsed text. The result is one of four
        /// AddPermission calls, and all grids are reloaded whatever the outcome.
        /// </summary>
        private void btnAdd1_Click(object sender, EventArgs e)
        {
            // Only the door is checked here. The time slot is read by index further down.
            if (cmbEquipment1.SelectedIndex == -1)
            {
                // Shown only when no door is loaded, because SetcmbEquipment selects index 0
                // whenever the list has entries and the DropDownList style gives no way to clear
                // the selection.
                MessageBox.Show(I18N.GetString("请选择需要添加的门！"), I18N.GetString("提示"));
                return;
            }
            // The try covers the whole write, so OleDb, parse and other errors are reported in a
            // message box and the reload at the end still runs.
            try
            {
                // Index 1 is 0 days, so this rejects a validity period of 0 days, 0 hours and 0
                // minutes. The hour and minute combos hold plain values from index 0, so index 0
                // there means 0.
                bool added = true;
                if (cmbDay1.SelectedIndex == 1 && cmbHour1.SelectedIndex == 0 && cmbMin1.SelectedIndex == 0)
                {
                    MessageBox.Show(I18N.GetString("有效时间设置错误"));
                    added = false;
                }
                else
                {
                    // The 无限制 day entry stores no expiry. null is passed instead of a date.
                    if (this.cmbDay1.Text == I18N.GetString("无限制"))
                    {
                        // cmbOpenTimes keeps the editable default style, so its text may be typed.
                        // Anything other than the 无限制 entry goes through Convert.ToInt32, and
                        // non-numeric text ends in the FormatException handler.
                        if (this.cmbOpenTimes1.Text.Trim() == I18N.GetString("无限制"))
                        {
                            // -1 is the open count for unlimited. The grid shows any negative
                            // count as 无限制.
                            if (!bll.AddPermission(cmbEquipment1.Items[cmbEquipment1.SelectedIndex].ToString(),
                                cmbTimePiece1.Items[cmbTimePiece1.SelectedIndex].ToString(), -1, null, 1))
                            {
                                // A false return from AddPermission shows this message and clears
                                // added, which keeps the log entry from being written.
                                MessageBox.Show(I18N.GetString("添加失败！"));
                                added = false;
                            };
                        }
                        else
                        {
                            // Convert.ToInt32 reads the chosen or typed count, for example "12"
                            // gives 12. Any integer text is accepted here, including values
                            // outside the 1 to 20 list.
                            if (!bll.AddPermission(cmbEquipment1.Items[cmbEquipment1.SelectedIndex].ToString(),
                                cmbTimePiece1.Items[cmbTimePiece1.SelectedIndex].ToString(),
                                Convert.ToInt32(cmbOpenTimes1.Text.Trim()), null, 1))
                            {
                                MessageBox.Show(I18N.GetString("添加失败！"));
                                added = false;
                            }
                        }
                    }
                    else
                    {
                        // TryParse leaves a part at 0 if its text is not a number. The other
                        // groups use Convert.ToInt32, which throws FormatException instead.
                        int day, hour, min;
                        int.TryParse(cmbDay1.Text, out day);
                        int.TryParse(cmbHour1.Text, out hour);
                        int.TryParse(cmbMin1.Text, out min);
                        // Expiry is counted from the moment of the click. Example: 2 days, 3 hours
                        // and 15 minutes chosen at 10:00 on a Monday give 13:15 on Wednesday.
                        DateTime date = DateTime.Now.AddDays(day);
                        date = date.AddHours(hour);
                        date = date.AddMinutes(min);
                        if (this.cmbOpenTimes1.Text.Trim() == I18N.GetString("无限制"))
                        {
                            // -1 with a date gives a grant that is unlimited in count but bounded
                            // in time.
                            if (!bll.AddPermission(cmbEquipment1.Items[cmbEquipment1.SelectedIndex].ToString(),
                                cmbTimePiece1.Items[cmbTimePiece1.SelectedIndex].ToString(),
                                -1, date, 1))
                            {
                                MessageBox.Show(I18N.GetString("添加失败！"));
                                added = false;
                            };
                        }
                        else
                        {
                            if (!bll.AddPermission(cmbEquipment1.Items[cmbEquipment1.SelectedIndex].ToString(),
                                cmbTimePiece1.Items[cmbTimePiece1.SelectedIndex].ToString(),
                                Convert.ToInt32(cmbOpenTimes1.Text.Trim()), date, 1))
                            {
                                MessageBox.Show(I18N.GetString("添加失败！"));
                                added = false;
                            }
                        }
                    }
                }
                // Runs only when the grant was added.
                if (added)
                {
                    // The log entry records the group number. An exception inside the try skips
                    // it, because control jumps straight to a catch block.
                    logBLL.AddPermission(1);
                }
            }
            catch (OleDbException)
            {
                // Database errors raised during the write land here and show the generic failure
                // text.
                MessageBox.Show(I18N.GetString("添加失败！"));
            }
            catch (FormatException)
            {
                // Raised by Convert.ToInt32 when the typed count is not a number, for example
                // "abc".
                MessageBox.Show(I18N.GetString("请输入正确的数字"), I18N.GetString("提示"));
            }
            catch (Exception ex)
            {
                // Any other error is shown with its own message, for example reading Items[-1]
                // when no time slot was loaded and the slot combo has no selection.
                MessageBox.Show(I18N.GetString("发生未知错误。\r\n错误信息：") + ex.Message);
            }
            // Runs after success and failure alike, so all four grids are rebuilt from the stored
            // data after each attempt.
            LoadPermissionData();
        }

        /// <summary>
        /// Same steps as btnAdd1_Click, writing to team 2 and logging group 2. Only the controls it
        /// reads differ.
        /// </summary>
        private void btnAdd2_Click(object sender, EventArgs e)
        {
            if (cmbEquipment2.SelectedIndex == -1)
            {
                MessageBox.Show(I18N.GetString("请选择需要添加的门！"), I18N.GetString("提示"));
                return;
            }
            try
            {
                bool added = true;
                if (cmbDay2.SelectedIndex == 1 && cmbHour2.SelectedIndex == 0 && cmbMin2.SelectedIndex == 0)
                {
                    MessageBox.Show(I18N.GetString("有效时间设置错误"));
                    added = false;
                }
                else
                {
                    if (this.cmbDay2.Text == I18N.GetString("无限制"))
                    {
                        if (this.cmbOpenTimes2.Text.Trim() == I18N.GetString("无限制"))
                        {
                            if (!bll.AddPermission(cmbEquipment2.Items[cmbEquipment2.SelectedIndex].ToString(),
                                cmbTimePiece2.Items[cmbTimePiece2.SelectedIndex].ToString(), -1, null, 2))
                            {
                                MessageBox.Show(I18N.GetString("添加失败！"));
                                added = false;
                            };
                        }
                        else
                        {
                            if (!bll.AddPermission(cmbEquipment2.Items[cmbEquipment2.SelectedIndex].ToString(),
                                cmbTimePiece2.Items[cmbTimePiece2.SelectedIndex].ToString(),
                                Convert.ToInt32(cmbOpenTimes2.Text.Trim()), null, 2))
                            {
                                MessageBox.Show(I18N.GetString("添加失败！"));
                                added = false;
                            }
                        }
                    }
                    else
                    {
                        // Expiry example: 30 days, 12 hours and 0 minutes chosen at 08:00 on the
                        // 1st of a 31-day month gives 20:00 on the 31st.
                        DateTime date = DateTime.Now.AddDays(Convert.ToInt32(cmbDay2.Text));
                        date = date.AddHours(Convert.ToInt32(cmbHour2.Text));
                        date = date.AddMinutes(Convert.ToInt32(cmbMin2.Text));
                        if (this.cmbOpenTimes2.Text.Trim() == I18N.GetString("无限制"))
                        {
                            if (!bll.AddPermission(cmbEquipment2.Items[cmbEquipment2.SelectedIndex].ToString(),
                                cmbTimePiece2.Items[cmbTimePiece2.SelectedIndex].ToString(),
                                -1, date, 2))
                            {
                                MessageBox.Show(I18N.GetString("添加失败！"));
                                added = false;
                            };
                        }
                        else
                        {
                            if (!bll.AddPermission(cmbEquipment2.Items[cmbEquipment2.SelectedIndex].ToString(),
                                cmbTimePiece2.Items[cmbTimePiece2.SelectedIndex].ToString(),
                                Convert.ToInt32(cmbOpenTimes2.Text.Trim()), date, 2))
                            {
                                MessageBox.Show(I18N.GetString("添加失败！"));
                                added = false;
                            }
                        }
                    }
                }
                if (added)
                {
                    logBLL.AddPermission(2);
                }
            }
            catch (OleDbException)
            {
                MessageBox.Show(I18N.GetString("添加失败"));
            }
            catch (FormatException)
            {
                MessageBox.Show(I18N.GetString("请输入正确的数字"), I18N.GetString("提示"));
            }
            catch (Exception ex)
            {
                MessageBox.Show(I18N.GetString("发生未知错误。\r\n错误信息：") + ex.Message);
            }

            LoadPermissionData();
        }

        /// <summary>
        /// Same steps as btnAdd2_Click, writing to team 3 and logging group 3.
        /// </summary>
        private void btnAdd3_Click(object sender, EventArgs e)
        {
            if (cmbEquipment3.SelectedIndex == -1)
            {
                MessageBox.Show(I18N.GetString("请选择需要添加的门！"), I18N.GetString("提示"));
                return;
            }
            try
            {
                bool added = true;
                if (cmbDay3.SelectedIndex == 1 && cmbHour3.SelectedIndex == 0 && cmbMin3.SelectedIndex == 0)
                {
                    MessageBox.Show(I18N.GetString("有效时间设置错误"));
                    added = false;
                }
                else
                {
                    if (this.cmbDay3.Text == I18N.GetString("无限制"))
                    {
                        if (this.cmbOpenTimes3.Text.Trim() == I18N.GetString("无限制"))
                        {
                            if (!bll.AddPermission(cmbEquipment3.Items[cmbEquipment3.SelectedIndex].ToString(),
                                cmbTimePiece3.Items[cmbTimePiece3.SelectedIndex].ToString(), -1, null, 3))
                            {
                                MessageBox.Show(I18N.GetString("添加失败！"));
                                added = false;
                            };
                        }
                        else
                        {
                            if (!bll.AddPermission(cmbEquipment3.Items[cmbEquipment3.SelectedIndex].ToString(),
                                cmbTimePiece3.Items[cmbTimePiece3.SelectedIndex].ToString(),
                                Convert.ToInt32(cmbOpenTimes3.Text.Trim()), null, 3))
                            {
                                MessageBox.Show(I18N.GetString("添加失败！"));
                                added = false;
                            }
                        }
                    }
                    else
                    {
                        // The period is added in three steps and DateTime handles day and month
                        // rollover. Example: 0 days, 23 hours and 59 minutes chosen at 00:01 end
                        // at 00:00 on the next day.
                        DateTime date = DateTime.Now.AddDays(Convert.ToInt32(cmbDay3.Text));
                        date = date.AddHours(Convert.ToInt32(cmbHour3.Text));
                        date = date.AddMinutes(Convert.ToInt32(cmbMin3.Text));
                        if (this.cmbOpenTimes3.Text.Trim() == I18N.GetString("无限制"))
                        {
                            if (!bll.AddPermission(cmbEquipment3.Items[cmbEquipment3.SelectedIndex].ToString(),
                                cmbTimePiece3.Items[cmbTimePiece3.SelectedIndex].ToString(),
                                -1, date, 3))
                            {
                                MessageBox.Show(I18N.GetString("添加失败！"));
                                added = false;
                            };
                        }
                        else
                        {
                            if (!bll.AddPermission(cmbEquipment3.Items[cmbEquipment3.SelectedIndex].ToString(),
                                cmbTimePiece3.Items[cmbTimePiece3.SelectedIndex].ToString(),
                                Convert.ToInt32(cmbOpenTimes3.Text.Trim()), date, 3))
                            {
                                MessageBox.Show(I18N.GetString("添加失败！"));
                                added = false;
                            }
                        }
                    }
                }
                if (added)
                {
                    logBLL.AddPermission(3);
                }
            }
            catch (OleDbException)
            {
                MessageBox.Show(I18N.GetString("添加失败"));
            }
            catch (FormatException)
            {
                MessageBox.Show(I18N.GetString("请输入正确的数字"), I18N.GetString("提示"));
            }
            catch (Exception ex)
            {
                MessageBox.Show(I18N.GetString("发生未知错误。\r\n错误信息：") + ex.Message);
            }

            LoadPermissionData();
        }

        /// <summary>
        /// Same steps for team 4, logging group 4. With no door loaded it shows the same no-door
        /// message as the Change handlers.
        /// </summary>
        private void btnAdd4_Click(object sender, EventArgs e)
        {
            if (cmbEquipment4.SelectedIndex == -1)
            {
                MessageBox.Show(I18N.GetString("请选择需要修改的门！"), I18N.GetString("提示"));
                return;
            }
            try
            {
                bool added = true;
                if (cmbDay4.SelectedIndex == 1 && cmbHour4.SelectedIndex == 0 && cmbMin4.SelectedIndex == 0)
                {
                    MessageBox.Show(I18N.GetString("有效时间设置错误"));
                    added = false;
                }
                else
                {
                    if (this.cmbDay4.Text == I18N.GetString("无限制"))
                    {
                        if (this.cmbOpenTimes4.Text.Trim() == I18N.GetString("无限制"))
                        {
                            if (!bll.AddPermission(cmbEquipment4.Items[cmbEquipment4.SelectedIndex].ToString(),
                                cmbTimePiece4.Items[cmbTimePiece4.SelectedIndex].ToString(), -1, null, 4))
                            {
                                MessageBox.Show(I18N.GetString("添加失败！"));
                                added = false;
                            };
                        }
                        else
                        {
                            if (!bll.AddPermission(cmbEquipment4.Items[cmbEquipment4.SelectedIndex].ToString(),
                                cmbTimePiece4.Items[cmbTimePiece4.SelectedIndex].ToString(),
                                Convert.ToInt32(cmbOpenTimes4.Text.Trim()), null, 4))
                            {
                                MessageBox.Show(I18N.GetString("添加失败！"));
                                added = false;
                            }
                        }
                    }
                    else
                    {
                        // The day text is parsed only on this branch, since the 无限制 branch never
                        // reads the day, hour or minute combos.
                        DateTime date = DateTime.Now.AddDays(Convert.ToInt32(cmbDay4.Text));
                        date = date.AddHours(Convert.ToInt32(cmbHour4.Text));
                        date = date.AddMinutes(Convert.ToInt32(cmbMin4.Text));
                        if (this.cmbOpenTimes4.Text.Trim() == I18N.GetString("无限制"))
                        {
                            if (!bll.AddPermission(cmbEquipment4.Items[cmbEquipment4.SelectedIndex].ToString(),
                                cmbTimePiece4.Items[cmbTimePiece4.SelectedIndex].ToString(),
                                -1, date, 4))
                            {
                                MessageBox.Show(I18N.GetString("添加失败！"));
                                added = false;
                            };
                        }
                        else
                        {
                            if (!bll.AddPermission(cmbEquipment4.Items[cmbEquipment4.SelectedIndex].ToString(),
                                cmbTimePiece4.Items[cmbTimePiece4.SelectedIndex].ToString(),
                                Convert.ToInt32(cmbOpenTimes4.Text.Trim()), date, 4))
                            {
                                MessageBox.Show(I18N.GetString("添加失败！"));
                                added = false;
                            }
                        }
                    }
                }
                if (added)
                {
                    logBLL.AddPermission(4);
                }
            }
            catch (OleDbException)
            {
                MessageBox.Show(I18N.GetString("添加失败"));
            }
            catch (FormatException)
            {
                MessageBox.Show(I18N.GetString("请输入正确的数字"), I18N.GetString("提示"));
            }
            catch (Exception ex)
            {
                MessageBox.Show(I18N.GetString("发生未知错误。\r\n错误信息：") + ex.Message);
            }

            LoadPermissionData();
        }

        private void btnDelete1_Click(object sender, EventArgs e)
        {
            // Deletes every checked row in this grid by the autoID kept in Tag, then reloads all
            // grids. Nothing is removed when no row is checked.
            foreach (GridRow row in this.superGridControl1.PrimaryGrid.Rows)
            {
                if (row.Checked == true)
                {
                    // Tag holds the autoID set when the row was built, so each checked row maps
                    // straight back to its stored grant.
                    bll.DeleteEquipmentByAutoID(Convert.ToInt32(row.Tag));
                }
            }
            // The reload drops the deleted rows and clears the checks on whatever rows remain in
            // all four grids.
            LoadPermissionData();
        }

        /// <summary>
        /// Same as btnDelete1_Click but over grid 2. Only rows checked in this grid are deleted.
        /// </summary>
        private void btnDelete2_Click(object sender, EventArgs e)
        {
            foreach (GridRow row in this.superGridControl2.PrimaryGrid.Rows)
            {
                if (row.Checked == true)
                {
                    bll.DeleteEquipmentByAutoID(Convert.ToInt32(row.Tag));
                }
            }
            LoadPermissionData();
        }

        /// <summary>
        /// Same as btnDelete1_Click but over grid 3.
        /// </summary>
        private void btnDelete3_Click(object sender, EventArgs e)
        {
            foreach (GridRow row in this.superGridControl3.PrimaryGrid.Rows)
            {
                if (row.Checked == true)
                {
                    bll.DeleteEquipmentByAutoID(Convert.ToInt32(row.Tag));
                }
            }
            LoadPermissionData();
        }

        /// <summary>
        /// Same as btnDelete1_Click but over grid 4.
        /// </summary>
        private void btnDelete4_Click(object sender, EventArgs e)
        {
            foreach (GridRow row in this.superGridControl4.PrimaryGrid.Rows)
            {
                if (row.Checked == true)
                {
                    bll.DeleteEquipmentByAutoID(Convert.ToInt32(row.Tag));
                }
            }
            LoadPermissionData();
        }

        /// <summary>
        /// Updates group 1's existing grant for the chosen door with the slot, count and period now
        /// in its panel. The checks run in this order: zero period, then door selected, then grant
        /// exists. Each failed check shows a message and returns before the grids are reloaded.
        /// </summary>
        private void btnChange1_Click(object sender, EventArgs e)
        {
            if (this.cmbDay1.SelectedIndex == 1 && this.cmbHour1.SelectedIndex == 0 && this.cmbMin1.SelectedIndex == 0)
            {
                MessageBox.Show(I18N.GetString("有效时间设置错误"));
                return;
            }
            if (cmbEquipment1.SelectedIndex == -1)
            {
                MessageBox.Show(I18N.GetString("请选择需要修改的门！"), I18N.GetString("提示"));
                return;
            }
            // The grant to change is found by door name within this group, not by the grid
            // selection. A negative result means the door has no grant in this group, so Change
            // never creates one.
            if (bll.EquipmentEistByNameAndTeamID(cmbEquipment1.Text.Trim(), 1) < 0)
            {
                MessageBox.Show(I18N.GetString("请先添加设备再进行修改"), I18N.GetString("提示"));
                return;
            }
            // Repeats the lookup from the check above to obtain autoID for the update.
            int autoID = bll.EquipmentEistByNameAndTeamID(cmbEquipment1.Text.Trim(), 1);
            // Failures past this point show a message but still fall through to the reload at the
            // end.
            try
            {
                if (this.cmbDay1.Text == I18N.GetString("无限制"))
                {
                    if (this.cmbOpenTimes1.Text.Trim() == I18N.GetString("无限制"))
                    {
                        // Unlimited is passed as -1 here, and groups 2, 3 and 4 pass -2, -3 and
                        // -4. All are negative, so the grid shows each as 无限制.
                        if (!bll.UpdateEquipmentTeamByTeamID(autoID, cmbEquipment1.Items[cmbEquipment1.SelectedIndex].ToString(),
                            cmbTimePiece1.Items[cmbTimePiece1.SelectedIndex].ToString(), -1, null, 1))
                        {
                            MessageBox.Show(I18N.GetString("修改失败！"));
                        };
                    }
                    else
                    {
                        // Unlike Add, the count text is not trimmed first. Convert.ToInt32 still
                        // accepts leading and trailing spaces, so " 8 " gives 8.
                        if (!bll.UpdateEquipmentTeamByTeamID(autoID, cmbEquipment1.Items[cmbEquipment1.SelectedIndex].ToString(),
                            cmbTimePiece1.Items[cmbTimePiece1.SelectedIndex].ToString(),
                            Convert.ToInt32(cmbOpenTimes1.Text), null, 1))
                        {
                            MessageBox.Show(I18N.GetString("修改失败！"));
                        }
                    }
                }
                else
                {
                    // Same expiry rule as in Add, counted from the moment of the click.
                    DateTime date = DateTime.Now.AddDays(Convert.ToInt32(cmbDay1.Text));
                    date = date.AddHours(Convert.ToInt32(cmbHour1.Text));
                    date = date.AddMinutes(Convert.ToInt32(cmbMin1.Text));
                    if (this.cmbOpenTimes1.Text.Trim() == I18N.GetString("无限制"))
                    {
                        // An unlimited count with a date keeps the door open any number of times
                        // until the new expiry.
                        if (!bll.UpdateEquipmentTeamByTeamID(autoID, cmbEquipment1.Items[cmbEquipment1.SelectedIndex].ToString(),
                            cmbTimePiece1.Items[cmbTimePiece1.SelectedIndex].ToString(), -1, date, 1))
                        {
                            MessageBox.Show(I18N.GetString("修改失败！"));
                        };
                    }
                    else
                    {
                        if (!bll.UpdateEquipmentTeamByTeamID(autoID, cmbEquipment1.Items[cmbEquipment1.SelectedIndex].ToString(),
                            cmbTimePiece1.Items[cmbTimePiece1.SelectedIndex].ToString(), Convert.ToInt32(cmbOpenTimes1.Text), date, 1))
                        {
                            MessageBox.Show(I18N.GetString("修改失败！"));
                        }
                    }
                }
            }
            catch (OleDbException)
            {
                MessageBox.Show(I18N.GetString("修改失败"));
            }
            catch (FormatException)
            {
                MessageBox.Show(I18N.GetString("请输入正确的数字"), I18N.GetString("提示"));
            }
            catch (Exception ex)
            {
                MessageBox.Show(I18N.GetString("发生未知错误。\r\n错误信息：") + ex.Message);
            }

            // The reload shows the updated row after success, or the unchanged row after a
            // failure.
            LoadPermissionData();
        }

        /// <summary>
        /// Same flow as btnChange1_Click for team 2, checking the zero period before the door.
        /// </summary>
        private void btnChange2_Click(object sender, EventArgs e)
        {
            if (this.cmbDay2.SelectedIndex == 1 && this.cmbHour2.SelectedIndex == 0 && this.cmbMin2.SelectedIndex == 0)
            {
                MessageBox.Show(I18N.GetString("有效时间设置错误"));
                return;
            }
            if (cmbEquipment2.SelectedIndex == -1)
            {
                MessageBox.Show(I18N.GetString("请选择需要修改的门！"), I18N.GetString("提示"));
                return;
            }
            // The lookup uses the trimmed Text, which in a DropDownList combo is the selected door
            // name.
            if (bll.EquipmentEistByNameAndTeamID(cmbEquipment2.Text.Trim(), 2) < 0)
            {
                MessageBox.Show(I18N.GetString("请先添加设备再进行修改"), I18N.GetString("提示"));
                return;
            }
            int autoID = bll.EquipmentEistByNameAndTeamID(cmbEquipment2.Text.Trim(), 2);
            try
            {
                if (this.cmbDay2.Text == I18N.GetString("无限制"))
                {
                    if (this.cmbOpenTimes2.Text.Trim() == I18N.GetString("无限制"))
                    {
                        // -2 marks unlimited for this group. The grid treats every negative count
                        // alike.
                        if (!bll.UpdateEquipmentTeamByTeamID(autoID, cmbEquipment2.Items[cmbEquipment2.SelectedIndex].ToString(),
                            cmbTimePiece2.Items[cmbTimePiece2.SelectedIndex].ToString(), -2, null, 2))
                        {
                            MessageBox.Show(I18N.GetString("修改失败！"));
                        };
                    }
                    else
                    {
                        if (!bll.UpdateEquipmentTeamByTeamID(autoID, cmbEquipment2.Items[cmbEquipment2.SelectedIndex].ToString(),
                            cmbTimePiece2.Items[cmbTimePiece2.SelectedIndex].ToString(), Convert.ToInt32(cmbOpenTimes2.Text),
                            null, 2))
                        {
                            MessageBox.Show(I18N.GetString("修改失败！"));
                        }
                    }
                }
                else
                {
                    // Expiry is counted again from the moment of this click, so changing a grant
                    // restarts its period rather than extending the old one.
                    DateTime date = DateTime.Now.AddDays(Convert.ToInt32(cmbDay2.Text));
                    date = date.AddHours(Convert.ToInt32(cmbHour2.Text));
                    date = date.AddMinutes(Convert.ToInt32(cmbMin2.Text));
                    if (this.cmbOpenTimes2.Text.ToString().Trim() == I18N.GetString("无限制"))
                    {
                        if (!bll.UpdateEquipmentTeamByTeamID(autoID, cmbEquipment2.Items[cmbEquipment2.SelectedIndex].ToString(),
                            cmbTimePiece2.Items[cmbTimePiece2.SelectedIndex].ToString(), -2, date, 2))
                        {
                            MessageBox.Show(I18N.GetString("修改失败！"));
                        };
                    }
                    else
                    {
                        if (!bll.UpdateEquipmentTeamByTeamID(autoID, cmbEquipment2.Items[cmbEquipment2.SelectedIndex].ToString(),
                            cmbTimePiece2.Items[cmbTimePiece2.SelectedIndex].ToString(),
                            Convert.ToInt32(cmbOpenTimes2.Text), date, 2))
                        {
                            MessageBox.Show(I18N.GetString("修改失败！"));
                        }
                    }
                }
            }
            catch (OleDbException)
            {
                MessageBox.Show(I18N.GetString("修改失败"));
            }
            catch (FormatException)
            {
                MessageBox.Show(I18N.GetString("请输入正确的数字"), I18N.GetString("提示"));
            }
            catch (Exception ex)
            {
                MessageBox.Show(I18N.GetString("发生未知错误。\r\n错误信息：") + ex.Message);
            }
            LoadPermissionData();
        }

        /// <summary>
        /// Same writes as btnChange1_Click, for team 3.
        /// </summary>
        private void btnChange3_Click(object sender, EventArgs e)
        {
            // Here the door check comes before the zero-period check. Both return before anything
            // is written.
            if (cmbEquipment3.SelectedIndex == -1)
            {
                MessageBox.Show(I18N.GetString("请选择需要修改的门！"), I18N.GetString("提示"));
                return;
            }
            if (this.cmbDay3.SelectedIndex == 1 && this.cmbHour3.SelectedIndex == 0 && this.cmbMin3.SelectedIndex == 0)
            {
                MessageBox.Show(I18N.GetString("有效时间设置错误"));
                return;
            }
            if (bll.EquipmentEistByNameAndTeamID(cmbEquipment3.Text.Trim(), 3) < 0)
            {
                MessageBox.Show(I18N.GetString("请先添加设备再进行修改"), I18N.GetString("提示"));
                return;
            }
            int autoID = bll.EquipmentEistByNameAndTeamID(cmbEquipment3.Text.Trim(), 3);
            try
            {
                if (this.cmbDay3.Text == I18N.GetString("无限制"))
                {
                    if (this.cmbOpenTimes3.Text.Trim() == I18N.GetString("无限制"))
                    {
                        // -3 marks unlimited for this group. The grid treats every negative count
                        // alike.
                        if (!bll.UpdateEquipmentTeamByTeamID(autoID, cmbEquipment3.Items[cmbEquipment3.SelectedIndex].ToString(),
                            cmbTimePiece3.Items[cmbTimePiece3.SelectedIndex].ToString(), -3, null, 3))
                        {
                            MessageBox.Show(I18N.GetString("修改失败！"));
                        };
                    }
                    else
                    {
                        if (!bll.UpdateEquipmentTeamByTeamID(autoID, cmbEquipment3.Items[cmbEquipment3.SelectedIndex].ToString(),
                            cmbTimePiece3.Items[cmbTimePiece3.SelectedIndex].ToString(),
                            Convert.ToInt32(cmbOpenTimes3.Text), null, 3))
                        {
                            MessageBox.Show(I18N.GetString("修改失败！"));
                        }
                    }
                }
                else
                {
                    // Example: 1 day, 0 hours and 30 minutes chosen at 23:45 gives 00:15 two
                    // calendar days later.
                    DateTime date = DateTime.Now.AddDays(Convert.ToInt32(cmbDay3.Text));
                    date = date.AddHours(Convert.ToInt32(cmbHour3.Text));
                    date = date.AddMinutes(Convert.ToInt32(cmbMin3.Text));
                    if (this.cmbOpenTimes3.Text.Trim() == I18N.GetString("无限制"))
                    {
                        if (!bll.UpdateEquipmentTeamByTeamID(autoID, cmbEquipment3.Items[cmbEquipment3.SelectedIndex].ToString(),
                            cmbTimePiece3.Items[cmbTimePiece3.SelectedIndex].ToString(), -3, date, 3))
                        {
                            MessageBox.Show(I18N.GetString("修改失败！"));
                        };
                    }
                    else
                    {
                        if (!bll.UpdateEquipmentTeamByTeamID(autoID, cmbEquipment3.Items[cmbEquipment3.SelectedIndex].ToString(),
                            cmbTimePiece3.Items[cmbTimePiece3.SelectedIndex].ToString(),
                            Convert.ToInt32(cmbOpenTimes3.Text), date, 3))
                        {
                            MessageBox.Show(I18N.GetString("修改失败！"));
                        }
                    }
                }
            }
            catch (OleDbException)
            {
                MessageBox.Show(I18N.GetString("修改失败"));
            }
            catch (FormatException)
            {
                MessageBox.Show(I18N.GetString("请输入正确的数字"), I18N.GetString("提示"));
            }
            catch (Exception ex)
            {
                MessageBox.Show(I18N.GetString("发生未知错误。\r\n错误信息：") + ex.Message);
            }
            LoadPermissionData();
        }

        /// <summary>
        /// Same flow as btnChange3_Click for team 4, with the door checked first.
        /// </summary>
        private void btnChange4_Click(object sender, EventArgs e)
        {
            if (cmbEquipment4.SelectedIndex == -1)
            {
                MessageBox.Show(I18N.GetString("请选择需要修改的门！"), I18N.GetString("提示"));
                return;
            }
            if (this.cmbDay4.SelectedIndex == 1 && this.cmbHour4.SelectedIndex == 0 && this.cmbMin4.SelectedIndex == 0)
            {
                MessageBox.Show(I18N.GetString("有效时间设置错误"));
                return;
            }
            if (bll.EquipmentEistByNameAndTeamID(cmbEquipment4.Text.Trim(), 4) < 0)
            {
                MessageBox.Show(I18N.GetString("请先添加设备再进行修改"), I18N.GetString("提示"));
                return;
            }
            int autoID = bll.EquipmentEistByNameAndTeamID(cmbEquipment4.Text.Trim(), 4);
            try
            {
                if (this.cmbDay4.Text == I18N.GetString("无限制"))
                {
                    if (this.cmbOpenTimes4.Text.Trim() == I18N.GetString("无限制"))
                    {
                        // -4 marks unlimited for this group. The grid treats every negative count
                        // alike.
                        if (!bll.UpdateEquipmentTeamByTeamID(autoID, cmbEquipment4.Items[cmbEquipment4.SelectedIndex].ToString(),
                            cmbTimePiece4.Items[cmbTimePiece4.SelectedIndex].ToString(), -4, null, 4))
                        {
                            MessageBox.Show(I18N.GetString("修改失败！"));
                        };
                    }
                    else
                    {
                        if (!bll.UpdateEquipmentTeamByTeamID(autoID, cmbEquipment4.Items[cmbEquipment4.SelectedIndex].ToString(),
                            cmbTimePiece4.Items[cmbTimePiece4.SelectedIndex].ToString(), Convert.ToInt32(cmbOpenTimes4.Text),
                            null, 4))
                        {
                            MessageBox.Show(I18N.GetString("修改失败！"));
                        }
                    }
                }
                else
                {
                    DateTime date = DateTime.Now.AddDays(Convert.ToInt32(cmbDay4.Text));
                    date = date.AddHours(Convert.ToInt32(cmbHour4.Text));
                    date = date.AddMinutes(Convert.ToInt32(cmbMin4.Text));
                    if (this.cmbOpenTimes4.Text.Trim() == I18N.GetString("无限制"))
                    {
                        if (!bll.UpdateEquipmentTeamByTeamID(autoID, cmbEquipment4.Items[cmbEquipment4.SelectedIndex].ToString(),
                            cmbTimePiece4.Items[cmbTimePiece4.SelectedIndex].ToString(), -4, date, 4))
                        {
                            MessageBox.Show(I18N.GetString("修改失败！"));
                        };
                    }
                    else
                    {
                        if (!bll.UpdateEquipmentTeamByTeamID(autoID, cmbEquipment4.Items[cmbEquipment4.SelectedIndex].ToString(),
                            cmbTimePiece4.Items[cmbTimePiece4.SelectedIndex].ToString(), Convert.ToInt32(cmbOpenTimes4.Text), date, 4))
                        {
                            MessageBox.Show(I18N.GetString("修改失败！"));
                        }
                    }
                }
            }
            catch (OleDbException)
            {
                MessageBox.Show(I18N.GetString("修改失败"));
            }
            catch (FormatException)
            {
                MessageBox.Show(I18N.GetString("请输入正确的数字"), I18N.GetString("提示"));
            }
            catch (Exception ex)
            {
                MessageBox.Show(I18N.GetString("发生未知错误。\r\n错误信息：") + ex.Message);
            }

            LoadPermissionData();
        }

        #endregion

        /// <summary>
        /// Reachable only while the button is enabled, which means TeamPms passed the check in
        /// LoadUserPermission.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            // The names are saved before the form closes. Grants are not part of this save, since
            // their own buttons write them at once.
            SaveTeamName();
            this.Close();
        }

        /// <summary>
        /// Writes the log entry first, then updates the tab captions, then stores the four trimmed
        /// names.
        /// </summary>
        private void SaveTeamName()
        {
            // A fresh SystemLogBLL is used here, not the logBLL field. The log call runs even when
            // all four names are unchanged.
            SystemLogBLL systemLog = new SystemLogBLL();
            systemLog.SaveTeamName();
            // A blank name shows 未定义 on the tab but is still stored below as an empty string.
            if (string.IsNullOrEmpty(this.txtName1.Text.Trim()))
            {
                this.superTabItem1.Text = I18N.GetString("未定义");
            }
            else
            {
                // Trim also applies to the caption, so "  Staff " is shown and stored as "Staff".
                this.superTabItem1.Text = this.txtName1.Text.Trim();
            }
            if (string.IsNullOrEmpty(this.txtName2.Text.Trim()))
            {
                this.superTabItem2.Text = I18N.GetString("未定义");
            }
            else
            {
                this.superTabItem2.Text = this.txtName2.Text.Trim();
            }
            if (string.IsNullOrEmpty(this.txtName3.Text.Trim()))
            {
                this.superTabItem3.Text = I18N.GetString("未定义");
            }
            else
            {
                this.superTabItem3.Text = this.txtName3.Text.Trim();
            }
            if (string.IsNullOrEmpty(this.txtName4.Text.Trim()))
            {
                this.superTabItem4.Text = I18N.GetString("未定义");
            }
            else
            {
                this.superTabItem4.Text = this.txtName4.Text.Trim();
            }
            // Names are stored by team ID 1 to 4. The designer caps each box at 20 characters.
            bll.UpdateTeamName(this.txtName1.Text.Trim(), 1);
            // Teams 2, 3 and 4 are written the same way. The team order matches the order
            // SetSuperTabControlName reads the names back in.
            bll.UpdateTeamName(this.txtName2.Text.Trim(), 2);
            bll.UpdateTeamName(this.txtName3.Text.Trim(), 3);
            bll.UpdateTeamName(this.txtName4.Text.Trim(), 4);

        }

        /// <summary>
        /// Shared KeyDown handler wired to the form and most controls. Escape closes the form, and
        /// Enter saves the group names without closing.
        /// </summary>
        private void txtName1_KeyDown(object sender, KeyEventArgs e)
        {
            // Escape closes the form through btnExit_Click, so no names are saved on that path.
            if (e.KeyCode == Keys.Escape)
            {
                // btnExit_Click does not use its arguments, so null is passed for both.
                this.btnExit_Click(null, null);
            }
            // Enter saves from any control wired to this handler, including the combos and grids,
            // and leaves the form open.
            if (e.KeyCode == Keys.Enter && this.btnSave.Enabled)
            {
                SaveTeamName();
            }
        }

        /// <summary>
        /// Clicking a row toggles its checkbox, which marks it for deletion.
        /// </summary>
        private void superGridControl1_RowClick(object sender, GridRowClickEventArgs e)
        {
            // Only grid 1 is wired to this handler in the designer. In grids 2 to 4, rows are
            // checked through their checkbox cells alone.
            GridRow r = (GridRow)e.GridRow;
            // Flipping Checked is what btnDelete1_Click reads, so a second click on the same row
            // unmarks it.
            r.Checked = !r.Checked;
        }
    }
}
