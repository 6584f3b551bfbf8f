/*
 * Shows each department upload record as a checkbox set from its Selected flag, and on save writes
 * the checked states back before closing with OK.
 */
using AccessUploadOfChina.View.Helper;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Department_China_Upload = AccessUploadOfChina.Model.Department_China_Upload;

namespace AccessUploadOfChina.View
{
    /// <summary>
    /// 班组选择: 勾选要上传的班组, 保存到 Department_China_Upload.Selected
    /// </summary>
    public class FrmSelector : BaseForm
    {
        /// <summary>
        /// Item i corresponds to depts[i] because the load handler adds items in list order.
        /// </summary>
        private CheckedListBox clbDepts;
        private List<Department_China_Upload> depts;

        public FrmSelector()
        {
            InitializeComponent();
        }

        private void FrmSelector_Load(object sender, EventArgs e)
        {
            depts = OpeCur.BLLSession.Department_China_Upload.GetAll();
            foreach (var dept in depts)
            {
                clbDepts.Items.Add(dept.DeptName?.TrimEnd(), dept.Selected);
            }
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            // Depends on that index alignment; sorting or filtering items would assign flags to
            // the wrong departments.
            for (int i = 0; i < depts.Count; i++)
            {
                depts[i].Selected = clbDepts.GetItemChecked(i);
            }
            OpeCur.BLLSession.Department_China_Upload.Modify(depts, "Selected");
            // Closes a modally shown form and reports OK to its caller.
            this.DialogResult = DialogResult.OK;
        }

        private void InitializeComponent()
        {
            this.clbDepts = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };
            var panButtons = new Panel { Dock = DockStyle.Bottom, Height = 36 };
            var btnAll = new Button { Text = "全选", Location = new Point(70, 6), Size = new Size(75, 25) };
            var btnSave = new Button { Text = "保存", Location = new Point(150, 6), Size = new Size(75, 25) };
            var btnCancel = new Button { Text = "取消", Location = new Point(230, 6), Size = new Size(75, 25), DialogResult = DialogResult.Cancel };
            btnSave.Click += new EventHandler(this.btnSave_Click);
            btnAll.Click += (s, e) => { for (int i = 0; i < clbDepts.Items.Count; i++) clbDepts.SetItemChecked(i, true); };
            panButtons.Controls.AddRange(new Control[] { btnCancel, btnSave, btnAll });
            this.Controls.Add(this.clbDepts);
            this.Controls.Add(panButtons);
            this.CancelButton = btnCancel;
            this.Text = "班组选择";
            this.ClientSize = new Size(320, 420);
            this.StartPosition = FormStartPosition.CenterParent;
            this.Load += new EventHandler(this.FrmSelector_Load);
        }
    }
}
