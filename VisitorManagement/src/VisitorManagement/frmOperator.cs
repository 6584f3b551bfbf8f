/*
 * Lets the user list, add, change and delete operator accounts, each holding three permission
 * levels. On load the form disables the writing buttons for a user whose operator permission is
 * too low, fills the read-only operator grid from UserBLL, and sets every permission row to level
 * 0. Clicking an operator row copies that record into the inputs and into selectUser. Add and save
 * read the inputs and the permission grid back into a new User through CreateOperator, call
 * UserBLL, log to SystemLogBLL on success and reload the grid. Permission rows 0, 1 and 2 stand
 * for the setting, team and operator permissions, and columns 1 to 3 stand for levels 0 to 2.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    public partial class frmOperator : frmMDIStyle
    {
        BLL.UserBLL bll = new VisitorManagement.BLL.UserBLL();

        SystemLogBLL logBLL = new SystemLogBLL();

        public frmOperator()
        {
            InitializeComponent();
            // Runs after InitializeComponent because each control's current designer text is the
            // key passed to I18N.GetString.
            UpdateTexts();
        }

        public override void UpdateTexts()
        {
            btnAddOperator.Text = I18N.GetString(btnAddOperator.Text);
            btnSave.Text = I18N.GetString(btnSave.Text);
            btnDelete.Text = I18N.GetString(btnDelete.Text);
            btnExit.Text = I18N.GetString(btnExit.Text);
            label1.Text = I18N.GetString(label1.Text);
            txtUserID.Text = I18N.GetString(txtUserID.Text);
            label2.Text = I18N.GetString(label2.Text);
            txtPsw.Text = I18N.GetString(txtPsw.Text);
            label3.Text = I18N.GetString(label3.Text);
            txtPswSure.Text = I18N.GetString(txtPswSure.Text);
            label4.Text = I18N.GetString(label4.Text);
            label5.Text = I18N.GetString(label5.Text);
            txtPswAsw.Text = I18N.GetString(txtPswAsw.Text);
            label6.Text = I18N.GetString(label6.Text);
            superGridPermission.Text = I18N.GetString(superGridPermission.Text);
            superGridOperator.Text = I18N.GetString(superGridOperator.Text);
            cmbPswQsw.Text = I18N.GetString(cmbPswQsw.Text);
            comboItem1.Text = I18N.GetString(comboItem1.Text);
            comboItem2.Text = I18N.GetString(comboItem2.Text);
            comboItem3.Text = I18N.GetString(comboItem3.Text);
            comboItem4.Text = I18N.GetString(comboItem4.Text);
            comboItem5.Text = I18N.GetString(comboItem5.Text);
            comboItem6.Text = I18N.GetString(comboItem6.Text);
            comboItem7.Text = I18N.GetString(comboItem7.Text);
            comboItem8.Text = I18N.GetString(comboItem8.Text);
            comboItem9.Text = I18N.GetString(comboItem9.Text);
            labelItem1.Text = I18N.GetString(labelItem1.Text);
            bar.Text = I18N.GetString(bar.Text);
            // Grid column names and the label cell of each permission row also hold designer text,
            // so they go through the same lookup.
            foreach (DevComponents.DotNetBar.SuperGrid.GridColumn item in superGridPermission.PrimaryGrid.Columns)
            {
                item.Name = I18N.GetString(item.Name);
            }
            foreach (DevComponents.DotNetBar.SuperGrid.GridColumn item in superGridOperator.PrimaryGrid.Columns)
            {
                item.Name = I18N.GetString(item.Name);
            }
            foreach (DevComponents.DotNetBar.SuperGrid.GridRow row in superGridPermission.PrimaryGrid.Rows)
            {
                if (row.Cells != null)
                {
                    // Only cell 0 holds text. Cells 1 to 3 hold the tick flags, which are left as
                    // they are.
                    row.Cells[0].Value = I18N.GetString(row.Cells[0].Value.ToString());
                }
            }
        }

        private void btnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void frmOperator_Load(object sender, EventArgs e)
        {
            LoadOperatorPermisson();
            LoadOperator();
            // Runs after the grids are filled, so the permission grid always starts with level 0
            // ticked in every row.
            SetReadOnly();
            cmbPswQsw.SelectedIndex = 0;//使问题提示combox总会有一项选中，操作员不点击可能会出现没有选中问题提示
        }

        private void LoadOperatorPermisson()
        {
            // An OperatorPms below 2 gives no change rights on this screen, so every button that
            // writes is disabled. An operator with 0 can still open and browse the list.
            if (CurrentUser.CurUser.OperatorPms < (int)Permission.Modify)
            {
                btnAddOperator.Enabled = false;
                btnDelete.Enabled = false;
                btnSave.Enabled = false;
                MessageBox.Show(I18N.GetString("由于该账户权限过低，只能查询操作员。"));
            }
        }

        private void SetReadOnly()
        {
            DevComponents.DotNetBar.SuperGrid.GridPanel panel = this.superGridPermission.PrimaryGrid;
            // Relies on the three rows added in the designer, because Rows[i] is indexed directly.
            for (int i = 0; i < 3; i++)
            {
                DevComponents.DotNetBar.SuperGrid.GridRow row = panel.Rows[i] as DevComponents.DotNetBar.SuperGrid.GridRow;
                row.Cells[0].ReadOnly = true;

                // Ticks the level 0 column. The other two cells still hold "0" from the designer,
                // so each row starts with exactly one tick.
                row.Cells[1].Value = 1;
            }
        }

        private void LoadOperator()
        {
            DevComponents.DotNetBar.SuperGrid.GridPanel panel = this.superGridOperator.PrimaryGrid;
            panel.Rows.Clear();
            // Rebuilds the list from scratch each time, so it is called again after every
            // successful add, save or delete.
            VisitorManagement.Model.User[] visitors = bll.GetUser();

            foreach (var item in visitors)
            {

                DevComponents.DotNetBar.SuperGrid.GridRow row = new DevComponents.DotNetBar.SuperGrid.GridRow(
                    item.UserID.Trim(),
                    PermissionIntToString(item.SettingPms),
                    PermissionIntToString(item.TeamPms),
                    PermissionIntToString(item.OperatorPms));

                // The Tag keeps the whole record, so a later click can recover it without another
                // query.
                row.Tag = item;

                panel.Rows.Add(row);
            }
        }

        private string PermissionIntToString(int p)
        {
            // Any value other than the three levels leaves str null, which gives an empty cell in
            // the grid.
            string str = null;
            switch (p)
            {
                case (int)Permission.None:
                    str = I18N.GetString("无权");
                    break;
                case (int)Permission.View:
                    str = I18N.GetString("只查");
                    break;
                case (int)Permission.Modify:
                    str = I18N.GetString("更改");
                    break;
            }
            return str;

        }

        private void superGridPermission_CellClick(object sender, DevComponents.DotNetBar.SuperGrid.GridCellClickEventArgs e)
        {
            DevComponents.DotNetBar.SuperGrid.GridCell cell = e.GridCell;
            DevComponents.DotNetBar.SuperGrid.GridRow row = cell.GridRow;
            if (cell == row.Cells[0])
            {
                return;
            }

            // Makes cells 1 to 3 of the clicked row act like radio buttons. For example, clicking
            // Cells[2] leaves the flags 0, 1, 0, which CreateOperator reads as level 1.
            for (int i = 0; i < 3; i++)
            {
                if (cell != row.Cells[i + 1])
                {

                    row.Cells[i + 1].Value = 0;
                }
                else
                {
                    row.Cells[i + 1].Value = 1;
                }
            }


        }

        private void superGridOperator_CellClick(object sender, DevComponents.DotNetBar.SuperGrid.GridCellClickEventArgs e)
        {
            // The Tag was set in LoadOperator. The password boxes are not filled here, so saving
            // still needs the password typed into both boxes.
            VisitorManagement.Model.User user = (VisitorManagement.Model.User)(e.GridCell.GridRow.Tag);
            selectUser = user;
            txtUserID.Text = user.UserID.Trim();
            cmbPswQsw.Text = user.PswQst.Trim();
            SetEveryPermission(user);
        }

        private void SetEveryPermission(VisitorManagement.Model.User user)
        {
            // Uses the same row order, 0 setting, 1 team, 2 operator, that CreateOperator reads
            // back.
            SetPermission(user.SettingPms, 0);
            SetPermission(user.TeamPms, 1);
            SetPermission(user.OperatorPms, 2);
        }

        private void SetPermission(int Pms, int r)
        {
            DevComponents.DotNetBar.SuperGrid.GridRow row = superGridPermission.PrimaryGrid.Rows[r] as DevComponents.DotNetBar.SuperGrid.GridRow;
            for (int i = 0; i < 3; i++)
            {
                // Clears all three flags first, so only the stored level stays ticked.
                row.Cells[i + 1].Value = 0;
            }
            // Expects Pms in 0..2 because it selects column Pms + 1. For example, TeamPms 1 ticks
            // the third cell of row 1.
            row.Cells[Pms + 1].Value = 1;

        }

        private void btnAddOperator_Click(object sender, EventArgs e)
        {
            // All five inputs must be filled before any account is built.
            if (string.IsNullOrEmpty(txtPsw.Text) || string.IsNullOrEmpty(txtPswAsw.Text) || string.IsNullOrEmpty(cmbPswQsw.Text) || string.IsNullOrEmpty(txtPswSure.Text) || string.IsNullOrEmpty(txtUserID.Text))
            {
                MessageBox.Show(I18N.GetString("请输入必填信息。"), I18N.GetString("提示"));
                return;
            }

            if (txtPsw.Text != txtPswSure.Text)
            {
                MessageBox.Show(I18N.GetString("两次密码不一样。"), I18N.GetString("提示"));
                return;
            }
            VisitorManagement.Model.User user = CreateOperator();

            // On Failure or Exist the inputs stay as typed, so the user can correct them and try
            // again.
            CreateOperatorEnum result = bll.AddOperator(user);
            switch (result)
            {
                case CreateOperatorEnum.Success:
                    logBLL.AddOperator(txtUserID.Text.Trim());
                    LoadOperator();
                    break;
                case CreateOperatorEnum.Failure:
                    MessageBox.Show(I18N.GetString("创建操作员失败"), I18N.GetString("提示"));
                    break;
                case CreateOperatorEnum.Exist:
                    MessageBox.Show(I18N.GetString("已经存在该操作员"), I18N.GetString("提示"));
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Builds a User from the form without any AutoID. The password is kept exactly as typed,
        /// while the other texts are trimmed.
        /// </summary>
        private VisitorManagement.Model.User CreateOperator()
        {
            var user = new VisitorManagement.Model.User();

            user.UserID = txtUserID.Text.Trim();
            user.UserPsw = txtPsw.Text;
            user.PswQst = cmbPswQsw.Text.Trim();
            user.PswAsw = txtPswAsw.Text.Trim();

            DevComponents.DotNetBar.SuperGrid.GridPanel panel = superGridPermission.PrimaryGrid;
            for (int i = 0; i < 3; i++)
            {
                DevComponents.DotNetBar.SuperGrid.GridRow row = panel.Rows[i] as DevComponents.DotNetBar.SuperGrid.GridRow;
                for (int j = 0; j < 3; j++)
                {
                    // Convert.ToInt32 reads both the designer's "0" strings and the ints the click
                    // handlers set. Because the click handlers keep one tick per row, the level is
                    // that tick's column offset. For example, flags 0, 0, 1 in row 2 give
                    // OperatorPms 2.
                    if (Convert.ToInt32(row.Cells[j + 1].Value) > 0)
                    {
                        switch (i)
                        {
                            case 0:
                                user.SettingPms = j;
                                break;
                            case 1:
                                user.TeamPms = j;
                                break;
                            case 2:
                                user.OperatorPms = j;
                                break;
                            default:
                                break;
                        }
                    }
                }
            }
            return user;
        }


        /// <summary>
        /// Set by a click in the operator grid and read by save and delete. It is cleared only
        /// after a delete, so it can still point at a record from before a reload.
        /// </summary>
        VisitorManagement.Model.User selectUser = null;

        private void btnDelete_Click(object sender, EventArgs e)
        {
            if (selectUser == null)
            {
                MessageBox.Show(I18N.GetString("请选择要删除的操作员"), I18N.GetString("提示"));
                return;
            }

            // The record with AutoID 1 can never be deleted from this form.
            if (selectUser.AutoID == 1)
            {
                MessageBox.Show(I18N.GetString("SYSTEM不能删除！"), I18N.GetString("提示"));
                return;
            }

            DialogResult dr = MessageBox.Show(string.Format(I18N.GetString("是否删除选择的操作员：{0}"), selectUser.UserID.Trim()), I18N.GetString("询问")
                , MessageBoxButtons.YesNo);
            if (dr == DialogResult.Yes)
            {
                // The log call reads selectUser.UserID, so selectUser is cleared only after both
                // the reload and the log.
                bll.DeleteOperator(selectUser.AutoID);
                LoadOperator();
                logBLL.DeleteOperator(selectUser.UserID.Trim());
                selectUser = null;
            }
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            if (selectUser == null)
            {
                MessageBox.Show(I18N.GetString("请选择要修改的操作员"));
                return;
            }

            if (string.IsNullOrEmpty(txtPsw.Text) || string.IsNullOrEmpty(txtPswAsw.Text) || string.IsNullOrEmpty(cmbPswQsw.Text) || string.IsNullOrEmpty(txtPswSure.Text) || string.IsNullOrEmpty(txtUserID.Text))
            {
                MessageBox.Show(I18N.GetString("请输入必填信息。"), I18N.GetString("提示"));
                return;
            }

            if (txtPsw.Text != txtPswSure.Text)
            {
                MessageBox.Show(I18N.GetString("两次密码不一样。"), I18N.GetString("提示"));
                return;
            }

            // This check runs after the input checks, so the record with AutoID 1 is refused only
            // once every input is filled.
            if (selectUser.AutoID == 1)
            {
                MessageBox.Show(I18N.GetString("SYSTEM不能被修改！"), I18N.GetString("提示"));
                return;
            }

            VisitorManagement.Model.User user = CreateOperator();
            // The selected AutoID tells ChangeOperator which record to update, even if the name
            // was edited in txtUserID.
            user.AutoID = selectUser.AutoID;

            ChangeOperatorEnum result = bll.ChangeOperator(user);
            switch (result)
            {
                case ChangeOperatorEnum.Success:
                    logBLL.ChangeOperator(txtUserID.Text.Trim());
                    LoadOperator();
                    MessageBox.Show(I18N.GetString("保存成功！"), I18N.GetString("提示"));
                    break;
                case ChangeOperatorEnum.Failure:
                    MessageBox.Show(I18N.GetString("修改操作员失败"), I18N.GetString("提示"));
                    break;
                case ChangeOperatorEnum.Exist:

                    MessageBox.Show(I18N.GetString("已经存在该操作员"), I18N.GetString("提示"));
                    break;
                default:
                    break;
            }
        }

        private void txtUserID_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                // Shared KeyDown handler for the form and every input, so Escape closes the form
                // from any of them. The arguments are null because btnExit_Click does not use
                // them.
                btnExit_Click(null, null);
            }
        }
    }
}
