/*
 * Edits one visitor's identity fields in a dialog and writes them back into the Visitor object
 * passed in, setting IsSave only when Save succeeds. The visit's organisation, host and reason are
 * filled by SetInfo and exposed as trimmed properties, but this form never stores them anywhere.
 * The constructor runs UpdateTexts after the controls exist, then fills in the values, so the
 * gender list already holds its items.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using VisitorManagement.TOOL;

namespace VisitorManagement
{
    /// <summary>
    /// 访客资料：登记或修改访客的姓名、性别、年龄、证件，以及这次来访的单位、被访人和事由。
    /// 保存时写回传入的访客对象；IsSave 表示是否保存。
    /// </summary>
    public class FrmVisitorInfo : frmStyle
    {
        /// <summary>
        /// The caller's object is edited in place. Cancel leaves it unchanged because fields are
        /// assigned only in btnSave_Click.
        /// </summary>
        private Model.Visitor visitor;
        private TextBox txtName;
        private ComboBox cmbGender;
        private TextBox txtAge;
        private TextBox txtCardClass;
        private TextBox txtCardID;
        private TextBox txtOrganisation;
        private TextBox txtEmplName;
        private TextBox txtDesc;
        private Label[] labels;
        private DevComponents.DotNetBar.ButtonX btnSave;
        private DevComponents.DotNetBar.ButtonX btnCancel;

        public bool IsSave { get; private set; }
        public string EmplName { get { return txtEmplName.Text.Trim(); } }
        public string Desc { get { return txtDesc.Text.Trim(); } }
        public string Organisation { get { return txtOrganisation.Text.Trim(); } }

        public FrmVisitorInfo(Model.Visitor visitor)
        {
            this.visitor = visitor;
            InitializeComponent();
            UpdateTexts();
            txtName.Text = visitor.Name;
            cmbGender.Text = visitor.Gender;
            // A negative Age marks an unknown age and shows as an empty box; saving an empty box
            // writes -1 back.
            txtAge.Text = visitor.Age < 0 ? string.Empty : visitor.Age.ToString();
            txtCardClass.Text = visitor.CardClass;
            txtCardID.Text = visitor.CardID;
        }

        /// <summary>
        /// 填入一次来访的单位、被访人和事由
        /// </summary>
        public void SetInfo(VisitTimes visitTimes)
        {
            txtOrganisation.Text = visitTimes.Organisation;
            txtEmplName.Text = visitTimes.VisitorEmplName;
            txtDesc.Text = visitTimes.VisitorDesc;
        }

        public override void UpdateTexts()
        {
            this.Caption = I18N.GetString("访客资料");
            foreach (Label label in labels)
            {
                // The label's current text is used as the lookup key, so the Chinese captions set
                // in InitializeComponent are what gets translated.
                label.Text = I18N.GetString(label.Text);
            }
            // Clearing first stops repeated calls from stacking duplicate gender entries.
            cmbGender.Items.Clear();
            cmbGender.Items.Add(I18N.GetString("男"));
            cmbGender.Items.Add(I18N.GetString("女"));
            btnSave.Text = I18N.GetString(btnSave.Text);
            btnCancel.Text = I18N.GetString(btnCancel.Text);
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            int age = -1;
            // An empty box is allowed and keeps age at -1. Text such as "3x" fails TryParse, which
            // sets age to 0, so the early return is what keeps that 0 out of the visitor.
            if (txtAge.Text.Trim().Length > 0 && !int.TryParse(txtAge.Text.Trim(), out age))
            {
                MessageBox.Show(I18N.GetString("请输入正确的年龄"), I18N.GetString("提示"));
                return;
            }
            visitor.Name = txtName.Text.Trim();
            visitor.Gender = cmbGender.Text.Trim();
            visitor.Age = age;
            visitor.CardClass = txtCardClass.Text.Trim();
            visitor.CardID = txtCardID.Text.Trim();
            // IsSave is the caller's only signal that the visitor object was changed.
            IsSave = true;
            this.Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void InitializeComponent()
        {
            this.txtName = new TextBox();
            this.cmbGender = new ComboBox();
            this.txtAge = new TextBox();
            this.txtCardClass = new TextBox();
            this.txtCardID = new TextBox();
            this.txtOrganisation = new TextBox();
            this.txtEmplName = new TextBox();
            this.txtDesc = new TextBox();
            this.btnSave = new DevComponents.DotNetBar.ButtonX();
            this.btnCancel = new DevComponents.DotNetBar.ButtonX();
            this.SuspendLayout();
            string[] texts = { "姓名：", "性别：", "年龄：", "证件类型：", "证件号：", "公司名称：", "被访人：", "访问事由：" };
            Control[] inputs = { txtName, cmbGender, txtAge, txtCardClass, txtCardID, txtOrganisation, txtEmplName, txtDesc };
            this.labels = new Label[texts.Length];
            for (int i = 0; i < texts.Length; i++)
            {
                labels[i] = new Label();
                labels[i].Text = texts[i];
                labels[i].Location = new Point(20, 50 + i * 32);
                labels[i].Size = new Size(90, 21);
                labels[i].TextAlign = ContentAlignment.MiddleRight;
                inputs[i].Location = new Point(115, 50 + i * 32);
                inputs[i].Size = new Size(220, 21);
                this.Controls.Add(labels[i]);
                this.Controls.Add(inputs[i]);
            }
            this.txtName.MaxLength = 20;
            this.txtOrganisation.MaxLength = 50;
            this.txtEmplName.MaxLength = 30;
            this.txtDesc.MaxLength = 100;
            this.btnSave.Name = "btnSave";
            this.btnSave.Text = "保存";
            this.btnSave.Location = new Point(115, 315);
            this.btnSave.Size = new Size(90, 28);
            this.btnSave.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnSave.Click += new EventHandler(this.btnSave_Click);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Text = "取消";
            this.btnCancel.Location = new Point(245, 315);
            this.btnCancel.Size = new Size(90, 28);
            this.btnCancel.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.btnCancel);
            this.ClientSize = new Size(370, 365);
            this.Name = "FrmVisitorInfo";
            this.ResumeLayout(false);
        }
    }
}
