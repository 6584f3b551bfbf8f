/*
 * Edits the one CorpPrjInfo record held in Utility.CorpPrjInfo through a WinForms dialog built
 * from DotNetBar grids and combo boxes. On Load, the unit grid gets its columns, the lists are
 * filled, and RenderData copies any stored record into the controls, turning the stored codes back
 * into list positions. Typing in either area box re-filters that box's items in a deferred UI
 * pass. The pass is gated by the selectedCorp and selectedPjr flags, which the selection handlers
 * and RenderData set. Save checks the area texts and required fields, then replaces
 * Utility.CorpPrjInfo with a record built from the controls before it walks the unit grid. It
 * closes the dialog only when every filled unit row passes.
 */
using AccessUploadOfChina.View.Helper;
using AccessUploadOfChina.View.Models;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using Newtonsoft.Json;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Windows.Forms;

namespace AccessUploadOfChina.View
{
    using Utility = AccessUploadOfChina.View.Helper.Utility;

    /// <summary>
    /// Dialog that collects the contractor, participating units, project and permit data and stores
    /// them in Utility.CorpPrjInfo for the upload. The stored data is replaced only when Save
    /// passes its checks.
    /// </summary>
    public class FrmUploadInfo : BaseForm
    {
        /// <summary>
        /// Level-3 subset of AreaInfos, filled by InitData and searched by both area boxes,
        /// GetAreaCode and GetAreaFullName. It starts as an empty list, so GetAreaCode returns null
        /// instead of throwing if it runs before Load.
        /// </summary>
        private List<AreaInfo> areaInfos = new List<AreaInfo>();
        /// <summary>
        /// Set to true by a corporation-area selection and by RenderData. AotuQueryAreaCode filters
        /// unless both this flag and selectedPjr are true, and it clears both after every pass, so
        /// the two boxes share one guard.
        /// </summary>
        private bool selectedCorp;
        /// <summary>
        /// Project-area counterpart of selectedCorp. SelectedIndexChanged on the project box and
        /// RenderData set it, and AotuQueryAreaCode reads and clears it together with selectedCorp.
        /// </summary>
        private bool selectedPjr;
        private IContainer components = null;
        private Label label1;
        private TextBox txtCorpName;
        private Label label2;
        private TextBox txtCorpCode;
        private Label label3;
        private TextBox txtProjectName;
        private Label label4;
        private Label label5;
        private Label label6;
        private Label label7;
        private Label label8;
        private TextBox txtProjectPartyCode;
        private DataGridViewX dgvXProjectLicense;
        private Label label10;
        private Label label11;
        private DateTimePicker dtpRegisterDate;
        private Button btnSave;
        private Button btnClose;
        private ComboBox cmbProjectStatus;
        private ComboBox cmbProjectCategory;
        private Label label9;
        private TextBox txtProjectCode;
        private Label label12;
        private ComboBox cmbCorpType;
        private CtrlComboBox cmbCorpAreaCode;
        private CtrlComboBox cmbProjectAreaCode;
        private Label label13;
        private Label label15;
        private Label label16;
        private Label label17;
        private Label label14;
        private Label label18;
        private Button btnHelper;
        private Label label19;
        private DataGridViewX dgvXBuilder;
        private Label label20;
        private Button btnBuilderTableAdd;
        private Button btnBuilderTableRemove;
        private DataGridViewTextBoxColumn ProjectName;
        private DataGridViewTextBoxColumn ProjectLicense;
        private Button btnLicenseAdd;
        private Button btnLicenseDelete;
        private Label label21;
        /// <summary>
        /// Twelve contractor type texts shared by cmbCorpType and every unit row's combo cell. The
        /// header type is saved as position plus one, padded to three digits ("001" for the first
        /// entry). A unit type is saved as the bare zero-based position ("0" for the first entry).
        /// Reordering or inserting entries therefore changes what codes that are already saved
        /// mean.
        /// </summary>
        private string[] _CorpType = new string[12]
        {
      "专业分包",
      "设备分包",
      "材料分包",
      "后勤服务",
      "特殊设备",
      "劳务分包",
      "监理",
      "建设单位",
      "总承包单位",
      "勘察",
      "设计单位",
      "其它"
        };

        /// <summary>
        /// Only builds the controls. The lists and saved data are loaded in the Load handler, so
        /// areaInfos and the combo items stay empty until the form is shown.
        /// </summary>
        public FrmUploadInfo() => this.InitializeComponent();

        /// <summary>
        /// Disposes the designer container when called with disposing true, then lets the base form
        /// release its controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
                this.components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates and places every control, wires the click, selection and text handlers, and
        /// gives the license grid its two columns. The unit grid's columns are added later by
        /// DataGridViewXInit. Both grids disallow user add and delete, so rows come only from the
        /// add buttons and RenderData. Layout is suspended, and the grids are bracketed with
        /// BeginInit and EndInit, so the property settings are applied together.
        /// </summary>
        private void InitializeComponent()
        {
            DataGridViewCellStyle licenseCellStyle = new DataGridViewCellStyle();
            DataGridViewCellStyle builderCellStyle = new DataGridViewCellStyle();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FrmUploadInfo));
            this.label1 = new Label();
            this.txtCorpName = new TextBox();
            this.label2 = new Label();
            this.txtCorpCode = new TextBox();
            this.label3 = new Label();
            this.txtProjectName = new TextBox();
            this.label4 = new Label();
            this.label5 = new Label();
            this.label6 = new Label();
            this.label7 = new Label();
            this.label8 = new Label();
            this.txtProjectPartyCode = new TextBox();
            this.dgvXProjectLicense = new DataGridViewX();
            this.ProjectName = new DataGridViewTextBoxColumn();
            this.ProjectLicense = new DataGridViewTextBoxColumn();
            this.label10 = new Label();
            this.label11 = new Label();
            this.dtpRegisterDate = new DateTimePicker();
            this.btnSave = new Button();
            this.btnClose = new Button();
            this.cmbProjectStatus = new ComboBox();
            this.cmbProjectCategory = new ComboBox();
            this.label9 = new Label();
            this.txtProjectCode = new TextBox();
            this.label12 = new Label();
            this.cmbCorpType = new ComboBox();
            this.cmbCorpAreaCode = new CtrlComboBox();
            this.cmbProjectAreaCode = new CtrlComboBox();
            this.label13 = new Label();
            this.label15 = new Label();
            this.label16 = new Label();
            this.label17 = new Label();
            this.label14 = new Label();
            this.label18 = new Label();
            this.btnHelper = new Button();
            this.label19 = new Label();
            this.dgvXBuilder = new DataGridViewX();
            this.label20 = new Label();
            this.btnBuilderTableAdd = new Button();
            this.btnBuilderTableRemove = new Button();
            this.btnLicenseAdd = new Button();
            this.btnLicenseDelete = new Button();
            this.label21 = new Label();
            ((ISupportInitialize)this.dgvXProjectLicense).BeginInit();
            ((ISupportInitialize)this.dgvXBuilder).BeginInit();
            this.SuspendLayout();
            this.label1.AutoSize = true;
            this.label1.Location = new Point(77, 9);
            this.label1.Name = "label1";
            this.label1.Size = new Size(65, 12);
            this.label1.TabIndex = 0;
            this.label1.Text = "企业名称：";
            this.txtCorpName.Location = new Point(147, 5);
            this.txtCorpName.Name = "txtCorpName";
            this.txtCorpName.Size = new Size(326, 21);
            this.txtCorpName.TabIndex = 1;
            this.label2.Location = new Point(13, 36);
            this.label2.Name = "label2";
            this.label2.Size = new Size(129, 31);
            this.label2.TabIndex = 0;
            this.label2.Text = "社会信用代码/组织机构代码证：";
            this.txtCorpCode.Location = new Point(147, 41);
            this.txtCorpCode.Name = "txtCorpCode";
            this.txtCorpCode.Size = new Size(326, 21);
            this.txtCorpCode.TabIndex = 1;
            this.label3.AutoSize = true;
            this.label3.Location = new Point(77, 327);
            this.label3.Name = "label3";
            this.label3.Size = new Size(65, 12);
            this.label3.TabIndex = 0;
            this.label3.Text = "项目名称：";
            this.txtProjectName.Location = new Point(147, 323);
            this.txtProjectName.Name = "txtProjectName";
            this.txtProjectName.Size = new Size(326, 21);
            this.txtProjectName.TabIndex = 1;
            this.label4.AutoSize = true;
            this.label4.Location = new Point(77, 383);
            this.label4.Name = "label4";
            this.label4.Size = new Size(65, 12);
            this.label4.TabIndex = 0;
            this.label4.Text = "工程类型：";
            this.label5.AutoSize = true;
            this.label5.Location = new Point(19, 492);
            this.label5.Name = "label5";
            this.label5.Size = new Size(77, 12);
            this.label5.TabIndex = 0;
            this.label5.Text = "施工许可证：";
            this.label6.AutoSize = true;
            this.label6.Location = new Point(65, 411);
            this.label6.Name = "label6";
            this.label6.Size = new Size(77, 12);
            this.label6.TabIndex = 0;
            this.label6.Text = "项目所在地：";
            this.label7.AutoSize = true;
            this.label7.Location = new Point(77, 437);
            this.label7.Name = "label7";
            this.label7.Size = new Size(65, 12);
            this.label7.TabIndex = 0;
            this.label7.Text = "项目状态：";
            this.label8.AutoSize = true;
            this.label8.Location = new Point(41, 465);
            this.label8.Name = "label8";
            this.label8.Size = new Size(101, 12);
            this.label8.TabIndex = 0;
            this.label8.Text = "第三方项目编码：";
            this.txtProjectPartyCode.Location = new Point(147, 461);
            this.txtProjectPartyCode.Name = "txtProjectPartyCode";
            this.txtProjectPartyCode.Size = new Size(326, 21);
            this.txtProjectPartyCode.TabIndex = 1;
            this.dgvXProjectLicense.AllowUserToAddRows = false;
            this.dgvXProjectLicense.AllowUserToDeleteRows = false;
            this.dgvXProjectLicense.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvXProjectLicense.Columns.AddRange(new DataGridViewColumn[2]
            {
                (DataGridViewColumn)this.ProjectName,
                (DataGridViewColumn)this.ProjectLicense
            });
            licenseCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            licenseCellStyle.BackColor = SystemColors.Window;
            licenseCellStyle.Font = new Font("宋体", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
            licenseCellStyle.ForeColor = SystemColors.ControlText;
            licenseCellStyle.SelectionBackColor = SystemColors.Highlight;
            licenseCellStyle.SelectionForeColor = SystemColors.ControlText;
            licenseCellStyle.WrapMode = DataGridViewTriState.False;
            this.dgvXProjectLicense.DefaultCellStyle = licenseCellStyle;
            this.dgvXProjectLicense.GridColor = Color.FromArgb(208, 215, 229);
            this.dgvXProjectLicense.Location = new Point(15, 508);
            this.dgvXProjectLicense.Name = "dgvXProjectLicense";
            this.dgvXProjectLicense.RowTemplate.Height = 23;
            this.dgvXProjectLicense.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.dgvXProjectLicense.Size = new Size(688, 150);
            this.dgvXProjectLicense.TabIndex = 2;
            this.dgvXProjectLicense.CellClick += new DataGridViewCellEventHandler(this.dgvProjectLicense_CellClick);
            this.ProjectName.HeaderText = "项目名称";
            this.ProjectName.Name = "ProjectName";
            this.ProjectName.Width = 370;
            this.ProjectLicense.HeaderText = "施工许可证编号";
            this.ProjectLicense.Name = "ProjectLicense";
            this.ProjectLicense.Width = 260;
            this.label10.AutoSize = true;
            this.label10.Location = new Point(65, 80);
            this.label10.Name = "label10";
            this.label10.Size = new Size(77, 12);
            this.label10.TabIndex = 0;
            this.label10.Text = "企业注册地：";
            this.label11.AutoSize = true;
            this.label11.Location = new Point(29, 132);
            this.label11.Name = "label11";
            this.label11.Size = new Size(113, 12);
            this.label11.TabIndex = 0;
            this.label11.Text = "承包企业注册日期：";
            this.dtpRegisterDate.Location = new Point(147, 128);
            this.dtpRegisterDate.Name = "dtpRegisterDate";
            this.dtpRegisterDate.Size = new Size(326, 21);
            this.dtpRegisterDate.TabIndex = 3;
            this.btnSave.Location = new Point(301, 696);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new Size(75, 23);
            this.btnSave.TabIndex = 5;
            this.btnSave.Text = "保存";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new EventHandler(this.btnSave_Click);
            this.btnClose.Location = new Point(398, 696);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new Size(75, 23);
            this.btnClose.TabIndex = 5;
            this.btnClose.Text = "关闭";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new EventHandler(this.btnClose_Click);
            this.cmbProjectStatus.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbProjectStatus.FormattingEnabled = true;
            this.cmbProjectStatus.Location = new Point(147, 433);
            this.cmbProjectStatus.Name = "cmbProjectStatus";
            this.cmbProjectStatus.Size = new Size(326, 20);
            this.cmbProjectStatus.TabIndex = 6;
            this.cmbProjectCategory.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbProjectCategory.FormattingEnabled = true;
            this.cmbProjectCategory.Location = new Point(147, 379);
            this.cmbProjectCategory.Name = "cmbProjectCategory";
            this.cmbProjectCategory.Size = new Size(326, 20);
            this.cmbProjectCategory.TabIndex = 6;
            this.label9.AutoSize = true;
            this.label9.Location = new Point(59, 356);
            this.label9.Name = "label9";
            this.label9.Size = new Size(83, 12);
            this.label9.TabIndex = 0;
            this.label9.Text = "账号(AppID)：";
            this.txtProjectCode.Location = new Point(147, 352);
            this.txtProjectCode.Name = "txtProjectCode";
            this.txtProjectCode.Size = new Size(326, 21);
            this.txtProjectCode.TabIndex = 1;
            this.label12.AutoSize = true;
            this.label12.Location = new Point(77, 106);
            this.label12.Name = "label12";
            this.label12.Size = new Size(65, 12);
            this.label12.TabIndex = 0;
            this.label12.Text = "承包类型：";
            this.cmbCorpType.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbCorpType.FormattingEnabled = true;
            this.cmbCorpType.Location = new Point(147, 102);
            this.cmbCorpType.Name = "cmbCorpType";
            this.cmbCorpType.Size = new Size(326, 20);
            this.cmbCorpType.TabIndex = 6;
            this.cmbCorpAreaCode.FormattingEnabled = true;
            this.cmbCorpAreaCode.Location = new Point(147, 76);
            this.cmbCorpAreaCode.Name = "cmbCorpAreaCode";
            this.cmbCorpAreaCode.Size = new Size(326, 20);
            this.cmbCorpAreaCode.TabIndex = 7;
            this.cmbCorpAreaCode.SelectedIndexChanged += new EventHandler(this.cmbCorpAreaCode_SelectedIndexChanged);
            this.cmbCorpAreaCode.TextChanged += new EventHandler(this.cmbCorpAreaCode_TextChanged);
            this.cmbProjectAreaCode.FormattingEnabled = true;
            this.cmbProjectAreaCode.Location = new Point(147, 407);
            this.cmbProjectAreaCode.Name = "cmbProjectAreaCode";
            this.cmbProjectAreaCode.Size = new Size(326, 20);
            this.cmbProjectAreaCode.TabIndex = 8;
            this.cmbProjectAreaCode.SelectedIndexChanged += new EventHandler(this.cmbProjectAreaCode_SelectedIndexChanged);
            this.cmbProjectAreaCode.TextChanged += new EventHandler(this.cmbProjectAreaCode_TextChanged);
            this.label13.AutoSize = true;
            this.label13.ForeColor = Color.Red;
            this.label13.Location = new Point(479, 44);
            this.label13.Name = "label13";
            this.label13.Size = new Size(149, 12);
            this.label13.TabIndex = 9;
            this.label13.Text = "未三证合一填组织机构代码";
            this.label15.AutoSize = true;
            this.label15.ForeColor = Color.Red;
            this.label15.Location = new Point(479, 80);
            this.label15.Name = "label15";
            this.label15.Size = new Size(245, 12);
            this.label15.TabIndex = 9;
            this.label15.Text = "选择到镇区一级(例：广东省-广州市-天河区)";
            this.label16.AutoSize = true;
            this.label16.ForeColor = Color.Red;
            this.label16.Location = new Point(479, 411);
            this.label16.Name = "label16";
            this.label16.Size = new Size(245, 12);
            this.label16.TabIndex = 9;
            this.label16.Text = "选择到镇区一级(例：广东省-广州市-天河区)";
            this.label17.AutoSize = true;
            this.label17.ForeColor = Color.Red;
            this.label17.Location = new Point(479, 9);
            this.label17.Name = "label17";
            this.label17.Size = new Size(77, 12);
            this.label17.TabIndex = 9;
            this.label17.Text = "承包企业名称";
            this.label14.AutoSize = true;
            this.label14.ForeColor = Color.Red;
            this.label14.Location = new Point(479, 105);
            this.label14.Name = "label14";
            this.label14.Size = new Size(77, 12);
            this.label14.TabIndex = 9;
            this.label14.Text = "企业承包类型";
            this.label18.AutoSize = true;
            this.label18.ForeColor = Color.Red;
            this.label18.Location = new Point(479, 355);
            this.label18.Name = "label18";
            this.label18.Size = new Size(137, 12);
            this.label18.TabIndex = 9;
            this.label18.Text = "在当地筑建单位申请获得";
            this.btnHelper.Location = new Point(118, 696);
            this.btnHelper.Name = "btnHelper";
            this.btnHelper.Size = new Size(75, 23);
            this.btnHelper.TabIndex = 11;
            this.btnHelper.Text = "帮助";
            this.btnHelper.UseVisualStyleBackColor = true;
            this.btnHelper.Click += new EventHandler(this.btnHelper_Click);
            this.label19.AutoSize = true;
            this.label19.ForeColor = Color.Red;
            this.label19.Location = new Point(709, 512);
            this.label19.Name = "label19";
            this.label19.Size = new Size(29, 12);
            this.label19.TabIndex = 9;
            this.label19.Text = "选填";
            this.dgvXBuilder.AllowUserToAddRows = false;
            this.dgvXBuilder.AllowUserToDeleteRows = false;
            this.dgvXBuilder.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            builderCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            builderCellStyle.BackColor = SystemColors.Window;
            builderCellStyle.Font = new Font("宋体", 9f, FontStyle.Regular, GraphicsUnit.Point, (byte)134);
            builderCellStyle.ForeColor = SystemColors.ControlText;
            builderCellStyle.SelectionBackColor = SystemColors.Highlight;
            builderCellStyle.SelectionForeColor = SystemColors.ControlText;
            builderCellStyle.WrapMode = DataGridViewTriState.False;
            this.dgvXBuilder.DefaultCellStyle = builderCellStyle;
            this.dgvXBuilder.GridColor = Color.FromArgb(208, 215, 229);
            this.dgvXBuilder.Location = new Point(15, 165);
            this.dgvXBuilder.Name = "dgvXBuilder";
            this.dgvXBuilder.RowHeadersVisible = false;
            this.dgvXBuilder.RowTemplate.Height = 23;
            this.dgvXBuilder.Size = new Size(688, 130);
            this.dgvXBuilder.TabIndex = 12;
            this.label20.AutoSize = true;
            this.label20.Location = new Point(13, 150);
            this.label20.Name = "label20";
            this.label20.Size = new Size(65, 12);
            this.label20.TabIndex = 0;
            this.label20.Text = "参建单位：";
            this.btnBuilderTableAdd.Location = new Point(531, 300);
            this.btnBuilderTableAdd.Name = "btnBuilderTableAdd";
            this.btnBuilderTableAdd.Size = new Size(75, 23);
            this.btnBuilderTableAdd.TabIndex = 13;
            this.btnBuilderTableAdd.Text = "增加";
            this.btnBuilderTableAdd.UseVisualStyleBackColor = true;
            this.btnBuilderTableAdd.Click += new EventHandler(this.btnBuilderTableAdd_Click);
            this.btnBuilderTableRemove.Location = new Point(612, 300);
            this.btnBuilderTableRemove.Name = "btnBuilderTableRemove";
            this.btnBuilderTableRemove.Size = new Size(75, 23);
            this.btnBuilderTableRemove.TabIndex = 14;
            this.btnBuilderTableRemove.Text = "移除";
            this.btnBuilderTableRemove.UseVisualStyleBackColor = true;
            this.btnBuilderTableRemove.Click += new EventHandler(this.btnBuilderTableRemove_Click);
            this.btnLicenseAdd.Location = new Point(531, 664);
            this.btnLicenseAdd.Name = "btnLicenseAdd";
            this.btnLicenseAdd.Size = new Size(75, 23);
            this.btnLicenseAdd.TabIndex = 13;
            this.btnLicenseAdd.Text = "增加";
            this.btnLicenseAdd.UseVisualStyleBackColor = true;
            this.btnLicenseAdd.Click += new EventHandler(this.btnLicenseAdd_Click);
            this.btnLicenseDelete.Location = new Point(612, 664);
            this.btnLicenseDelete.Name = "btnLicenseDelete";
            this.btnLicenseDelete.Size = new Size(75, 23);
            this.btnLicenseDelete.TabIndex = 14;
            this.btnLicenseDelete.Text = "移除";
            this.btnLicenseDelete.UseVisualStyleBackColor = true;
            this.btnLicenseDelete.Click += new EventHandler(this.btnLicenseDelete_Click);
            this.label21.AutoSize = true;
            this.label21.ForeColor = Color.Red;
            this.label21.Location = new Point(479, 465);
            this.label21.Name = "label21";
            this.label21.Size = new Size(221, 12);
            this.label21.TabIndex = 9;
            this.label21.Text = "该编号是由当地监管部门创建项目的编号";
            this.AutoScaleDimensions = new SizeF(6f, 12f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(739, 730);
            this.Controls.Add((Control)this.btnLicenseDelete);
            this.Controls.Add((Control)this.btnBuilderTableRemove);
            this.Controls.Add((Control)this.btnLicenseAdd);
            this.Controls.Add((Control)this.btnBuilderTableAdd);
            this.Controls.Add((Control)this.dgvXBuilder);
            this.Controls.Add((Control)this.btnHelper);
            this.Controls.Add((Control)this.label18);
            this.Controls.Add((Control)this.label19);
            this.Controls.Add((Control)this.label21);
            this.Controls.Add((Control)this.label16);
            this.Controls.Add((Control)this.label14);
            this.Controls.Add((Control)this.label15);
            this.Controls.Add((Control)this.label17);
            this.Controls.Add((Control)this.label13);
            this.Controls.Add((Control)this.cmbProjectAreaCode);
            this.Controls.Add((Control)this.cmbCorpAreaCode);
            this.Controls.Add((Control)this.cmbCorpType);
            this.Controls.Add((Control)this.cmbProjectCategory);
            this.Controls.Add((Control)this.cmbProjectStatus);
            this.Controls.Add((Control)this.btnClose);
            this.Controls.Add((Control)this.btnSave);
            this.Controls.Add((Control)this.dtpRegisterDate);
            this.Controls.Add((Control)this.dgvXProjectLicense);
            this.Controls.Add((Control)this.txtProjectPartyCode);
            this.Controls.Add((Control)this.label20);
            this.Controls.Add((Control)this.label8);
            this.Controls.Add((Control)this.label7);
            this.Controls.Add((Control)this.label6);
            this.Controls.Add((Control)this.label5);
            this.Controls.Add((Control)this.label12);
            this.Controls.Add((Control)this.label11);
            this.Controls.Add((Control)this.label9);
            this.Controls.Add((Control)this.label4);
            this.Controls.Add((Control)this.label10);
            this.Controls.Add((Control)this.txtProjectCode);
            this.Controls.Add((Control)this.txtProjectName);
            this.Controls.Add((Control)this.label3);
            this.Controls.Add((Control)this.txtCorpCode);
            this.Controls.Add((Control)this.label2);
            this.Controls.Add((Control)this.txtCorpName);
            this.Controls.Add((Control)this.label1);
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.Name = "FrmUploadInfo";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "必要数据配置";
            this.Load += new EventHandler(this.FrmUploadInfo_Load);
            ((ISupportInitialize)this.dgvXProjectLicense).EndInit();
            ((ISupportInitialize)this.dgvXBuilder).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// The unit grid columns must exist before InitData runs, because RenderData appends unit
        /// rows that fill three cells.
        /// </summary>
        private void FrmUploadInfo_Load(object sender, EventArgs e)
        {
            this.DataGridViewXInit();
            // InitData ends with RenderData. It has to come after the combo lists are filled,
            // because stored codes can only be turned into indexes once the items exist.
            this.InitData();
        }

        /// <summary>
        /// Fills the area, status, category and type lists in that order and gives each fixed list
        /// a default index. With no saved record, the status, category and type boxes still show
        /// their first entries.
        /// </summary>
        private void InitData()
        {
            // Only level-3 areas are offered, matching the on-screen hint to choose down to
            // district level. Both area boxes share this list.
            this.areaInfos = Enumerable.ToList<AreaInfo>(Enumerable.Where<AreaInfo>((IEnumerable<AreaInfo>)this.AreaInfos, (Func<AreaInfo, bool>)(o => o.Level == 3)));
            // The same AreaInfo objects go into both boxes, which lets RenderData find a stored
            // area with Items.IndexOf on either box.
            foreach (AreaInfo areaInfo in this.areaInfos)
            {
                this.cmbCorpAreaCode.Items.Add((object)areaInfo);
                this.cmbProjectAreaCode.Items.Add((object)areaInfo);
            }
            // The positions of these five entries define the stored status codes: index 0 is "001"
            // and index 4 is "005".
            this.cmbProjectStatus.Items.AddRange(new object[5]
            {
        (object) "筹备",
        (object) "立项",
        (object) "在建",
        (object) "完工",
        (object) "停工"
            });
            // Defaults are chosen first, and RenderData then overwrites them when saved data
            // exists.
            this.cmbProjectStatus.SelectedIndex = 0;
            // There are thirteen categories. The last position is tied to code "99" rather than a
            // number, so "其他" must stay the final item for saved codes to round-trip.
            this.cmbProjectCategory.Items.AddRange(new object[13]
            {
        (object) "房屋建筑工程",
        (object) "市政公用工程",
        (object) "机电安装工程",
        (object) "铁路工程",
        (object) "公路工程",
        (object) "港口与航道工程",
        (object) "水利水电工程",
        (object) "电力工程",
        (object) "矿山工程",
        (object) "冶炼工程",
        (object) "化工石油工程",
        (object) "通信工程",
        (object) "其他"
            });
            this.cmbProjectCategory.SelectedIndex = 0;
            // Holds the same array that the unit rows use, but the header box stores the position
            // plus one, padded. The unit rows store it unpadded and zero-based.
            this.cmbCorpType.Items.AddRange((object[])this._CorpType);
            this.cmbCorpType.SelectedIndex = 0;
            this.RenderData();
        }

        /// <summary>
        /// Adds the unit grid's three columns at load time. Each call appends another three, so it
        /// runs once, from the Load handler.
        /// </summary>
        private void DataGridViewXInit()
        {
            // The third column is a DotNetBar combo column. Each row's own combo cell supplies its
            // item list (see AppendBuilderRow).
            this.dgvXBuilder.Columns.AddRange((DataGridViewColumn)new DataGridViewTextBoxColumn()
            {
                // Save, the add button and AppendBuilderRow all address cells by index in this
                // order: 0 is the name, 1 is the code and 2 is the type. Column names are not
                // used.
                HeaderText = "企业名称",
                Name = "Column1",
                Width = 290
            }, (DataGridViewColumn)new DataGridViewTextBoxColumn()
            {
                HeaderText = "社会信用代码(组织机构代码)",
                Name = "Column2",
                Resizable = DataGridViewTriState.True,
                Width = 256
            }, (DataGridViewColumn)new DataGridViewComboBoxExColumn()
            {
                Width = 118,
                DisplayMember = "Text",
                DropDownHeight = 106,
                DropDownWidth = 128,
                FlatStyle = FlatStyle.Flat,
                HeaderText = "参建单位类型",
                ImeMode = ImeMode.NoControl,
                ItemHeight = 16,
                Name = "Column3",
                Resizable = DataGridViewTriState.True,
                RightToLeft = RightToLeft.No,
                DropDownStyle = ComboBoxStyle.DropDownList
            });
            // The remove button works on SelectedRows. Full-row selection makes clicking any cell
            // select its whole row.
            this.dgvXBuilder.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
        }

        /// <summary>
        /// Copies the stored record into the controls, turning stored strings back into indexes.
        /// The flags are set before the null check, so even with no record the first text changes
        /// do not filter.
        /// </summary>
        private void RenderData()
        {
            // Both flags are set to true so that the text assigned while rendering does not start
            // a filter pass.
            this.selectedCorp = true;
            this.selectedPjr = true;
            if (Utility.CorpPrjInfo == null)
                return;
            CorpPrjInfo corpPrjInfo = Utility.CorpPrjInfo;
            // The area is looked up by code in the level-3 list only. A stored code that belongs
            // to an area of another level gives null here.
            AreaInfo corpArea = this.areaInfos.Find(o => o.Code == corpPrjInfo.CorpAreaCode);
            AreaInfo projectArea = this.areaInfos.Find(o => o.Code == corpPrjInfo.ProjectAreaCode);
            // An area code that is not found gives -1, which leaves the box unselected. Save then
            // rejects it with the "select a valid region" warning.
            int corpAreaIndex = corpArea == null ? -1 : this.cmbCorpAreaCode.Items.IndexOf(corpArea);
            int projectAreaIndex = projectArea == null ? -1 : this.cmbProjectAreaCode.Items.IndexOf(projectArea);
            this.txtCorpName.Text = corpPrjInfo.CorpName;
            this.txtCorpCode.Text = corpPrjInfo.CorpCode;
            this.txtProjectPartyCode.Text = corpPrjInfo.ProjectPartyCode;
            this.txtProjectName.Text = corpPrjInfo.ProjectName;
            this.txtProjectCode.Text = corpPrjInfo.ProjectCode;
            // Setting SelectedIndex changes the box text, which queues an AotuQueryAreaCode pass.
            // Because the flags are already true, that pass skips filtering and just clears them.
            this.cmbCorpAreaCode.SelectedIndex = corpAreaIndex;
            this.cmbProjectAreaCode.SelectedIndex = projectAreaIndex;
            int projectCategory = 0;
            int.TryParse(corpPrjInfo.ProjectCategory, out projectCategory);
            // The saved category code is two digits, "01" to "12", or "99" for the last entry
            // ("其他"). So "03" selects index 2 and "99" selects the last item. A value that does
            // not parse gives 0, and 0 - 1 gives -1, which clears the selection.
            this.cmbProjectCategory.SelectedIndex = projectCategory == 99 ? this.cmbProjectCategory.Items.Count - 1 : projectCategory - 1;
            int projectStatus = 0;
            int.TryParse(corpPrjInfo.ProjectStatus, out projectStatus);
            // Project status is stored one-based as "001" to "005", so "003" selects index 2
            // ("在建"). A value that does not parse clears the selection.
            this.cmbProjectStatus.SelectedIndex = projectStatus - 1;
            int corpType = 0;
            int.TryParse(corpPrjInfo.CorpType, out corpType);
            // The contractor type header value is stored one-based as "001" to "012". This differs
            // from participating units, whose type is a zero-based index.
            this.cmbCorpType.SelectedIndex = corpType - 1;
            // Each stored unit becomes one grid row. AppendBuilderRow also moves the current cell,
            // so after this loop the current cell is the name cell of the last unit row.
            foreach (ConstructionUnit constructionUnit in corpPrjInfo.ConstructionUnits)
            {
                int unitCorpType;
                int.TryParse(constructionUnit.CorpType, out unitCorpType);
                // Unit types were saved as zero-based indexes into _CorpType (see btnSave_Click),
                // so the parsed number is used directly as the array index. A value that does not
                // parse gives 0, the first type.
                this.AppendBuilderRow(constructionUnit.CorpName, constructionUnit.CorpCode, this._CorpType[unitCorpType == -1 ? 0 : unitCorpType]);
            }
            // A stored date that fails to parse with the current culture leaves the picker at its
            // default value.
            DateTime registerDate;
            if (DateTime.TryParse(corpPrjInfo.CorpRegisterDate, out registerDate))
                this.dtpRegisterDate.Value = registerDate;
            // When the license list is empty, the license grid stays empty.
            if (corpPrjInfo.ProjectLicenses?.Count < 1)
                return;
            // Each stored license is written as a new grid row with its project name first and its
            // license number second.
            foreach (BuilderLicenses projectLicense in corpPrjInfo.ProjectLicenses)
                this.dgvXProjectLicense.Rows.Add(projectLicense.PrjName, projectLicense.BuilderLicenseNum, "删除");
        }

        /// <summary>
        /// Marks the corporation box as selected, so the TextChanged pass that follows a list pick
        /// can skip filtering.
        /// </summary>
        private void cmbCorpAreaCode_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.selectedCorp = true;
            // This writes a trace line to the console.
            Console.WriteLine("### SelectedIndexChanged ###");
        }

        /// <summary>
        /// Project-box counterpart of the corporation handler. How the two flags together gate
        /// filtering is decided in AotuQueryAreaCode.
        /// </summary>
        private void cmbProjectAreaCode_SelectedIndexChanged(object sender, EventArgs e) => this.selectedPjr = true;

        /// <summary>
        /// Both area boxes share one filter routine, and each passes itself as the box to update.
        /// </summary>
        private void cmbCorpAreaCode_TextChanged(object sender, EventArgs e) => this.AotuQueryAreaCode(this.cmbCorpAreaCode, sender, e);

        private void cmbProjectAreaCode_TextChanged(object sender, EventArgs e) => this.AotuQueryAreaCode(this.cmbProjectAreaCode, sender, e);

        /// <summary>
        /// Typing in an area box re-filters its list. The work is queued on a worker thread and
        /// then marshalled back to the UI thread, so it runs after the current text change has
        /// finished.
        /// </summary>
        private void AotuQueryAreaCode(ComboBox comboBox, object sender, EventArgs e) => this.RunOnNewThread((Action)(() =>
{
    // The short sleep on the worker thread delays the UI pass slightly beyond the event that
    // queued it.
    Thread.Sleep(5);
    this.RunOnUIThread((Action)(() =>
    {
        if (comboBox.Text.Trim() != string.Empty)
        {
            // selectedCorp/selectedPjr are set to true by a list selection or by RenderData. This
            // stops the text change that a selection causes from re-filtering the list. Both are
            // cleared after every pass, so the next keystroke filters again.
            if (!this.selectedCorp || !this.selectedPjr)
            {
                int selectionStart = comboBox.SelectionStart;
                // The substring starts at the last dash itself, so the query keeps that dash. With
                // no dash, num is -1 and the whole text becomes the query.
                int num = comboBox.Text.LastIndexOf('-');
                // Only the text from the last '-' onward is matched against area names. A full
                // path such as "广东省-广州市-天河区" is therefore queried by its final segment.
                string query = comboBox.Text.Substring(num < 0 ? 0 : num);
                // The match is a culture-sensitive StartsWith on Name. Results keep the order of
                // areaInfos.
                List<AreaInfo> list = Enumerable.ToList<AreaInfo>(Enumerable.Where<AreaInfo>((IEnumerable<AreaInfo>)this.areaInfos, (Func<AreaInfo, bool>)(o => o.Name.StartsWith(query))));
                comboBox.Items.Clear();
                // The filtered list holds FullName strings, not AreaInfo objects. Saving works
                // either way, because GetAreaCode matches on the box text.
                foreach (AreaInfo areaInfo in list)
                    comboBox.Items.Add((object)areaInfo.FullName);
                // The list is dropped down only in the focused box, so a box being filled in code
                // does not pop open.
                if (comboBox.Focused)
                    comboBox.DroppedDown = true;
                // Rebuilding the items and dropping the list down move the caret, so the caret
                // position saved earlier is restored.
                comboBox.SelectionStart = selectionStart;
                // Puts the mouse cursor back to the default arrow once the list has been rebuilt.
                Cursor.Current = Cursors.Default;
            }
        }
        else
        {
            // An empty box restores the full area list.
            comboBox.Items.Clear();
            // The unfiltered list holds AreaInfo objects, while the filtered one holds FullName
            // strings. The item type in a box therefore depends on which branch filled it last.
            foreach (AreaInfo areaInfo in this.areaInfos)
                comboBox.Items.Add((object)areaInfo);
        }
        this.selectedCorp = false;
        this.selectedPjr = false;
    }));
}));

        /// <summary>
        /// Validates the form, rebuilds Utility.CorpPrjInfo from a new object and closes. Any
        /// earlier record is replaced as a whole, so its values survive only where a control
        /// carries them back.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            // Corporation area, project area and the four required text fields are checked in this
            // order. Only the first failure is reported.
            if (this.GetAreaCode(this.cmbCorpAreaCode.Text) == null)
            {
                MessageBox.Show("请选择正确的区域", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                this.cmbCorpAreaCode.Focus();
            }
            else if (this.GetAreaCode(this.cmbProjectAreaCode.Text) == null)
            {
                MessageBox.Show("请选择正确的区域", "警告", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                this.cmbProjectAreaCode.Focus();
            }
            else if (string.IsNullOrEmpty(this.txtCorpCode.Text) || string.IsNullOrEmpty(this.txtCorpName.Text) || string.IsNullOrEmpty(this.txtProjectCode.Text) || string.IsNullOrEmpty(this.txtProjectName.Text))
            {
                // The required fields are tested with IsNullOrEmpty, so a field holding only
                // spaces counts as filled. This is unlike the unit rows, which trim first.
                MessageBox.Show("“企业名称”、“社会信用代码”、“项目编码”以及“项目名称”为必填项", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            else
            {
                // The registration date is saved with DateTime.ToString(), so it follows the
                // current culture. RenderData reads it back with the same culture through
                // DateTime.TryParse.
                Utility.CorpPrjInfo = new CorpPrjInfo()
                {
                    CorpAreaCode = this.GetAreaCode(this.cmbCorpAreaCode.Text),
                    CorpCode = this.txtCorpCode.Text,
                    CorpName = this.txtCorpName.Text,
                    CorpRegisterDate = this.dtpRegisterDate.Value.ToString(),
                    ProjectAreaCode = this.GetAreaCode(this.cmbProjectAreaCode.Text),
                    ProjectCategory = this.cmbProjectCategory.SelectedIndex == this.cmbProjectCategory.Items.Count - 1 ? "99" : (this.cmbProjectCategory.SelectedIndex + 1).ToString("00"),
                    ProjectName = this.txtProjectName.Text,
                    ProjectStatus = (this.cmbProjectStatus.SelectedIndex + 1).ToString("000"),
                    ProjectPartyCode = this.txtProjectPartyCode.Text,
                    ProjectCode = this.txtProjectCode.Text,
                    CorpType = (this.cmbCorpType.SelectedIndex + 1).ToString("000")
                };
                // A license row is kept when either its name or its number is non-blank. Rows
                // where both are blank are dropped.
                for (int index = 0; index < this.dgvXProjectLicense.Rows.Count; ++index)
                {
                    DataGridViewRow row = this.dgvXProjectLicense.Rows[index];
                    if (!string.IsNullOrEmpty(row.Cells[0].Value?.ToString()?.TrimEnd()) || !string.IsNullOrEmpty(row.Cells[1].Value?.ToString()?.TrimEnd()))
                        Utility.CorpPrjInfo.ProjectLicenses.Add(new BuilderLicenses()
                        {
                            PrjName = row.Cells[0].Value?.ToString(),
                            BuilderLicenseNum = row.Cells[1].Value?.ToString()
                        });
                }
                // Accepted unit rows are gathered here, and this whole list is assigned to
                // ConstructionUnits.
                List<ConstructionUnit> constructionUnitList = new List<ConstructionUnit>();
                foreach (DataGridViewRow row in (IEnumerable)this.dgvXBuilder.Rows)
                {
                    // A row with any non-blank cell counts as filled in and must pass all three
                    // checks. Rows that are blank in every cell are ignored.
                    if (row.Cells[0].Value != null && !(row.Cells[0].Value.ToString().Trim() == string.Empty) || row.Cells[1].Value != null && !(row.Cells[1].Value.ToString().Trim() == string.Empty) || row.Cells[2].Value != null && !(row.Cells[2].Value.ToString().Trim() == string.Empty))
                    {
                        // For a filled row, the name is checked first, then the code, then the
                        // type. The first empty field found shows its message and keeps the dialog
                        // open.
                        if (row.Cells[0].Value == null || row.Cells[0].Value.ToString().Trim() == string.Empty)
                        {
                            MessageBox.Show("请选择“参建单位名称”", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            return;
                        }
                        else if (row.Cells[1].Value == null || row.Cells[1].Value.ToString().Trim() == string.Empty)
                        {
                            MessageBox.Show("填入“参建单位的社会信用代码或组织机构代码证”", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            return;
                        }
                        else
                        {
                            // The unit type is stored as the plain zero-based position in
                            // _CorpType, for example "5" for "劳务分包". This uses no zero padding and
                            // no +1, unlike the header CorpType.
                            int corpTypeIndex = Enumerable.ToList<string>((IEnumerable<string>)this._CorpType).IndexOf(row.Cells[2].Value?.ToString());
                            if (corpTypeIndex < 0)
                            {
                                MessageBox.Show("请选择“参建单位类型”", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                                return;
                            }
                            constructionUnitList.Add(new ConstructionUnit()
                            {
                                CorpName = row.Cells[0].Value.ToString(),
                                CorpCode = row.Cells[1].Value.ToString(),
                                CorpType = corpTypeIndex.ToString()
                            });
                            // Utility.CorpPrjInfo has already been replaced before the units are
                            // checked. An early return from a failing unit row therefore leaves
                            // the new header data in place, with the units accepted so far.
                            Utility.CorpPrjInfo.ConstructionUnits = constructionUnitList;
                        }
                    }
                }
                // Reached only when no unit row failed. A unit grid with no filled rows still lets
                // the dialog close.
                this.Close();
            }
        }

        /// <summary>
        /// The area is resolved by comparing the box text exactly with an area's FullName. Text
        /// that matches no entry, including partial text, returns null.
        /// </summary>
        private string GetAreaCode(string areaName)
        {
            if (this.areaInfos == null)
                throw new Exception("“areaInfos” Is Null");
            // Find runs a second time only when the first call found a match. When several areas
            // share the same FullName, the first one in areaInfos supplies the code.
            return this.areaInfos.Find((Predicate<AreaInfo>)(o => o.FullName.ToString() == areaName)) == null ? (string)null : this.areaInfos.Find((Predicate<AreaInfo>)(o => o.FullName.ToString() == areaName)).Code;
        }

        /// <summary>
        /// Reverse of GetAreaCode: it matches Code exactly against the level-3 list and returns
        /// that area's FullName, or null when no area has that code.
        /// </summary>
        private string GetAreaFullName(string areaCode)
        {
            if (this.areaInfos == null)
                throw new Exception("“areaInfos” Is Null");
            return this.areaInfos.Find((Predicate<AreaInfo>)(o => o.Code.ToString() == areaCode)) == null ? (string)null : this.areaInfos.Find((Predicate<AreaInfo>)(o => o.Code.ToString() == areaCode)).FullName;
        }

        /// <summary>
        /// Closing here skips every check and leaves Utility.CorpPrjInfo as it was before the
        /// dialog opened.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e) => this.Close();

        private void dgvProjectLicense_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // Writes the clicked row and column indexes to the console, tab-separated.
            Console.WriteLine(string.Format("Row:{0}\tColumn:{1}", (object)e.RowIndex, (object)e.ColumnIndex));
            // A click in column index 2 removes that row. Header clicks (row -1) and the new-row
            // placeholder are ignored.
            if (e.RowIndex <= -1 || e.ColumnIndex != 2 || this.dgvXProjectLicense.Rows[e.RowIndex].IsNewRow)
                return;
            // Removes the clicked row at once. Nothing is saved until btnSave_Click rebuilds the
            // license list from the rows that remain.
            this.dgvXProjectLicense.Rows.Remove(this.dgvXProjectLicense.Rows[e.RowIndex]);
        }

        private void btnHelper_Click(object sender, EventArgs e)
        {
            // help.doc is looked up in the process's current directory, which may differ from the
            // executable's folder. The file is opened with its associated program.
            if (File.Exists(Path.Combine(Environment.CurrentDirectory, "help.doc")))
                Process.Start(Path.Combine(Environment.CurrentDirectory, "help.doc"));
            else
                MessageBox.Show("未找到帮助文档“help.doc”", "提示", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }

        private void btnBuilderTableAdd_Click(object sender, EventArgs e)
        {
            // Another row is not appended while the last row is still blank in every cell, so
            // repeated clicks add only one empty row.
            int index = this.dgvXBuilder.Rows.GetLastRow(DataGridViewElementStates.None);
            // GetLastRow with None gives -1 for an empty grid, so the first click on an empty grid
            // always adds a row.
            if (index > -1)
            {
                DataGridViewRow row = this.dgvXBuilder.Rows[index];
                if ((row.Cells[0].Value == null || row.Cells[0].Value.ToString().Trim() == string.Empty) && (row.Cells[1].Value == null || row.Cells[1].Value.ToString().Trim() == string.Empty) && (row.Cells[2].Value == null || row.Cells[2].Value.ToString().Trim() == string.Empty))
                    return;
            }
            // Passing null for all three values gives an empty row, ready to be typed into.
            this.AppendBuilderRow(null, null, null);
        }

        /// <summary>
        /// Builds a detached row of two text cells and one combo cell and sets only the non-empty
        /// values. It then adds the row and starts editing its name cell, which places the caret
        /// for typing.
        /// </summary>
        private void AppendBuilderRow(string corpName, string corpCode, string corpType)
        {
            DataGridViewRow dataGridViewRow = new DataGridViewRow();
            DataGridViewComboBoxCell comboBoxCell = new DataGridViewComboBoxCell();
            // Each unit row gets its own combo cell holding the _CorpType texts. The saved type is
            // the position of the chosen text in that array.
            comboBoxCell.Items.AddRange((object[])this._CorpType);
            dataGridViewRow.Cells.Add(new DataGridViewTextBoxCell());
            dataGridViewRow.Cells.Add(new DataGridViewTextBoxCell());
            dataGridViewRow.Cells.Add(comboBoxCell);
            // Null or empty values leave the cell unset, so the "blank" checks elsewhere treat
            // that cell as empty.
            if (corpName != null && corpName != string.Empty)
                dataGridViewRow.Cells[0].Value = corpName;
            if (corpCode != null && corpCode != string.Empty)
                dataGridViewRow.Cells[1].Value = corpCode;
            if (corpType != null && corpType != string.Empty)
                dataGridViewRow.Cells[2].Value = corpType;
            // Rows.Add returns the new row's index. The row's first cell is made current and
            // editing starts there.
            this.dgvXBuilder.CurrentCell = this.dgvXBuilder.Rows[this.dgvXBuilder.Rows.Add(dataGridViewRow)].Cells[0];
            this.dgvXBuilder.BeginEdit(true);
        }

        /// <summary>
        /// License-grid version of AppendBuilderRow: two text cells, non-empty values only, then
        /// the name cell becomes current and editing starts.
        /// </summary>
        private void AppendLicenseRow(string projectName, string licenseNum)
        {
            DataGridViewRow dataGridViewRow = new DataGridViewRow();
            dataGridViewRow.Cells.Add(new DataGridViewTextBoxCell());
            dataGridViewRow.Cells.Add(new DataGridViewTextBoxCell());
            if (projectName != null && projectName != string.Empty)
                dataGridViewRow.Cells[0].Value = projectName;
            if (licenseNum != null && licenseNum != string.Empty)
                dataGridViewRow.Cells[1].Value = licenseNum;
            this.dgvXProjectLicense.CurrentCell = this.dgvXProjectLicense.Rows[this.dgvXProjectLicense.Rows.Add(dataGridViewRow)].Cells[0];
            this.dgvXProjectLicense.BeginEdit(true);
        }

        /// <summary>
        /// Removes every selected unit row. Rows that are removed are simply not collected by the
        /// next Save.
        /// </summary>
        private void btnBuilderTableRemove_Click(object sender, EventArgs e)
        {
            foreach (DataGridViewRow selectedRow in (BaseCollection)this.dgvXBuilder.SelectedRows)
                this.dgvXBuilder.Rows.Remove(selectedRow);
        }

        private void btnLicenseAdd_Click(object sender, EventArgs e)
        {
            // As with the unit grid, a new license row is added only when the last row has some
            // content.
            int index = this.dgvXProjectLicense.Rows.GetLastRow(DataGridViewElementStates.None);
            // An empty license grid skips the blank-row test, so the first click always appends a
            // row.
            if (index > -1)
            {
                DataGridViewRow row = this.dgvXProjectLicense.Rows[index];
                if ((row.Cells[0].Value == null || row.Cells[0].Value.ToString().Trim() == string.Empty) && (row.Cells[1].Value == null || row.Cells[1].Value.ToString().Trim() == string.Empty))
                    return;
            }
            this.AppendLicenseRow(null, null);
        }

        /// <summary>
        /// Removes every selected license row. The license list is rebuilt from the grid only when
        /// Save runs.
        /// </summary>
        private void btnLicenseDelete_Click(object sender, EventArgs e)
        {
            foreach (DataGridViewRow selectedRow in (BaseCollection)this.dgvXProjectLicense.SelectedRows)
                this.dgvXProjectLicense.Rows.Remove(selectedRow);
        }
    }
}
