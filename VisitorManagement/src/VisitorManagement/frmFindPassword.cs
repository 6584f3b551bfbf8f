/*
 * Lets an operator set a new password after answering their password question. On load, the
 * operator list comes from the user layer and fills the dropdown in the same order as the users
 * array, so a dropdown index is also an array index. Choosing an operator shows that user's
 * question. The OK button checks the selection, then the answer, then the new password and its
 * confirmation, and only then saves the change.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    /// <summary>
    /// 找回密码：选择操作员，回答其密码问题，设置新密码
    /// </summary>
    public class frmFindPassword : frmStyle
    {
        private BLL.UserBLL bll = new BLL.UserBLL();
        /// <summary>
        /// Parallel to cmbUser.Items: entry i of the dropdown is users[i]. This holds only because
        /// items are added solely in the load handler, in array order.
        /// </summary>
        private Model.User[] users;

        private Label labUser;
        private Label labQuestion;
        private Label labAnswer;
        private Label labNewPsw;
        private Label labConfirm;
        private DevComponents.DotNetBar.Controls.ComboBoxEx cmbUser;
        private Label txtQuestion;
        private DevComponents.DotNetBar.Controls.TextBoxX txtAnswer;
        private DevComponents.DotNetBar.Controls.TextBoxX txtNewPsw;
        private DevComponents.DotNetBar.Controls.TextBoxX txtConfirm;
        private DevComponents.DotNetBar.ButtonX btnOK;
        private DevComponents.DotNetBar.ButtonX btnCancel;

        public frmFindPassword()
        {
            InitializeComponent();
            UpdateTexts();
        }

        public override void UpdateTexts()
        {
            this.Caption = I18N.GetString("找回密码");
            labUser.Text = I18N.GetString(labUser.Text);
            labQuestion.Text = I18N.GetString(labQuestion.Text);
            labAnswer.Text = I18N.GetString(labAnswer.Text);
            labNewPsw.Text = I18N.GetString(labNewPsw.Text);
            labConfirm.Text = I18N.GetString(labConfirm.Text);
            btnOK.Text = I18N.GetString(btnOK.Text);
            btnCancel.Text = I18N.GetString(btnCancel.Text);
        }

        private void frmFindPassword_Load(object sender, EventArgs e)
        {
            // A null result becomes an empty array, so SelectedUser can read users.Length safely.
            users = bll.GetUser() ?? new Model.User[0];
            foreach (Model.User user in users)
            {
                cmbUser.Items.Add(user.UserID.Trim());
            }
            if (cmbUser.Items.Count > 0)
            {
                // Setting the index raises SelectedIndexChanged, which fills in the first user's
                // question. With no users, the question stays blank and OK reports that no
                // operator is chosen.
                cmbUser.SelectedIndex = 0;
            }
        }

        private void cmbUser_SelectedIndexChanged(object sender, EventArgs e)
        {
            Model.User user = SelectedUser();
            txtQuestion.Text = user == null ? string.Empty : (user.PswQst ?? string.Empty).Trim();
        }

        private Model.User SelectedUser()
        {
            int i = cmbUser.SelectedIndex;
            // Returns null for -1 (nothing selected) or for an index past the end of users.
            return i >= 0 && i < users.Length ? users[i] : null;
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            Model.User user = SelectedUser();
            if (user == null)
            {
                MessageBox.Show(I18N.GetString("请选择操作员"), I18N.GetString("提示"));
                return;
            }
            // The answer is trimmed before checking, but the new password below is not, so leading
            // or trailing spaces become part of it.
            if (!bll.CheckPswAsw(user.AutoID, txtAnswer.Text.Trim()))
            {
                MessageBox.Show(I18N.GetString("密码答案错误"), I18N.GetString("提示"));
                return;
            }
            if (string.IsNullOrEmpty(txtNewPsw.Text))
            {
                MessageBox.Show(I18N.GetString("请输入新密码"), I18N.GetString("提示"));
                return;
            }
            // Exact, case-sensitive comparison of the two entries.
            if (txtNewPsw.Text != txtConfirm.Text)
            {
                MessageBox.Show(I18N.GetString("两次输入的密码不一致"), I18N.GetString("提示"));
                return;
            }
            if (bll.ChangePsw(user.AutoID, txtNewPsw.Text))
            {
                MessageBox.Show(I18N.GetString("密码修改成功"), I18N.GetString("提示"));
                // The form closes only on success; after a failure the entries stay so the user
                // can retry.
                this.Close();
            }
            else
            {
                MessageBox.Show(I18N.GetString("密码修改失败"), I18N.GetString("提示"));
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Each label and input pair sits on a row 34 pixels below the last, starting at y=58. The
        /// fifth row is at 58+4*34=194, which leaves room for the buttons at y=232.
        /// </summary>
        private void InitializeComponent()
        {
            this.labUser = new Label();
            this.labQuestion = new Label();
            this.labAnswer = new Label();
            this.labNewPsw = new Label();
            this.labConfirm = new Label();
            this.cmbUser = new DevComponents.DotNetBar.Controls.ComboBoxEx();
            this.txtQuestion = new Label();
            this.txtAnswer = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.txtNewPsw = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.txtConfirm = new DevComponents.DotNetBar.Controls.TextBoxX();
            this.btnOK = new DevComponents.DotNetBar.ButtonX();
            this.btnCancel = new DevComponents.DotNetBar.ButtonX();
            this.SuspendLayout();
            Label[] labels = { labUser, labQuestion, labAnswer, labNewPsw, labConfirm };
            string[] texts = { "操作员：", "密码问题：", "密码答案：", "新密码：", "确认密码：" };
            Control[] inputs = { cmbUser, txtQuestion, txtAnswer, txtNewPsw, txtConfirm };
            for (int i = 0; i < labels.Length; i++)
            {
                labels[i].Text = texts[i];
                labels[i].Location = new Point(30, 58 + i * 34);
                labels[i].Size = new Size(90, 21);
                labels[i].TextAlign = ContentAlignment.MiddleRight;
                inputs[i].Location = new Point(125, 58 + i * 34);
                inputs[i].Size = new Size(200, 21);
                this.Controls.Add(labels[i]);
                this.Controls.Add(inputs[i]);
            }
            this.cmbUser.Name = "cmbUser";
            this.cmbUser.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbUser.SelectedIndexChanged += new EventHandler(this.cmbUser_SelectedIndexChanged);
            this.txtQuestion.Name = "txtQuestion";
            this.txtQuestion.TextAlign = ContentAlignment.MiddleLeft;
            this.txtAnswer.Name = "txtAnswer";
            this.txtNewPsw.Name = "txtNewPsw";
            this.txtNewPsw.UseSystemPasswordChar = true;
            this.txtConfirm.Name = "txtConfirm";
            this.txtConfirm.UseSystemPasswordChar = true;
            this.btnOK.Name = "btnOK";
            this.btnOK.Text = "确定";
            this.btnOK.Location = new Point(125, 232);
            this.btnOK.Size = new Size(90, 28);
            this.btnOK.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnOK.Click += new EventHandler(this.btnOK_Click);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Text = "取消";
            this.btnCancel.Location = new Point(235, 232);
            this.btnCancel.Size = new Size(90, 28);
            this.btnCancel.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.AcceptButton = this.btnOK;
            this.ClientSize = new Size(380, 285);
            this.Name = "frmFindPassword";
            this.Load += new EventHandler(this.frmFindPassword_Load);
            this.ResumeLayout(false);
        }
    }
}
