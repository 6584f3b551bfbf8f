/*
 * A progress dialog that fetches wanted-person records on a background thread through WantedBLL.
 * When opened from a blacklist form, it replaces that form's grid with the results. Every UI
 * change from the worker goes through Invoke, and the button label changes when the work ends;
 * closing the dialog aborts the worker.
 */
using System;
using System.Text;
using System.Windows.Forms;
using DevComponents.DotNetBar.SuperGrid;
using DevComponents.DotNetBar;


namespace VisitorManagement
{
    public partial class frmUpdate : frmStyle
    {
        /// <summary>
        /// Null when built with the parameterless constructor; the grid is then left untouched.
        /// </summary>
        frmBlacklist frmBlacklist = null;
        System.Threading.Thread thread = null;
        public frmUpdate()
        {
            InitializeComponent();
            UpdateTexts();
        }
        public frmUpdate(frmBlacklist frmBlacklist)
        {
            this.frmBlacklist = frmBlacklist;
            InitializeComponent();
            UpdateTexts();
        }

        private void frmUpdate_Load(object sender, EventArgs e)
        {
            progressBarX1.Maximum = 309;
            thread = new System.Threading.Thread(GetWanteds);
            // A background thread does not keep the process alive if the app exits mid-fetch.
            thread.IsBackground = true;
            this.Caption = TOOL.I18N.GetString("更新状态");
            thread.Start();


        }

        private delegate void EnableButton(string text);
        private void ChangeButtonText(string text)
        {
            buttonX1.Text = text;
        }

        private delegate void EnableSuperGrid();

       

        private delegate void EnableSuperGridRow(Wanted wt);
        /// <summary>
        /// Runs on the UI thread via Invoke; every field except Name and Gender is trimmed.
        /// </summary>
        private void AddWantedToPanel(Wanted wt)
        {
            GridRow row = new GridRow(wt.Name, wt.Gender, wt.Accent.Trim(), wt.Birthday.Trim(), wt.IDnumber.Trim(), wt.High.Trim(), wt.WantedTime.Trim(), wt.Address.Trim(),wt.BodyTag.Trim());
            frmBlacklist.superGridControl1.PrimaryGrid.Rows.Add(row);
        }

        

        /// <summary>
        /// 后台线程：从网站读取通缉人员并保存，再逐条加到通缉犯窗口的列表中，完成后按钮显示“完成”
        /// </summary>
        private void GetWanteds()
        {
            WantedBLL bll = new WantedBLL(this);
            Wanted[] wanteds;
            try
            {
                wanteds = bll.GetAllWanted();
            }
            catch (Exception ex)
            {
                // On failure the button label becomes the translated close text, and the method
                // ends without touching the grid.
                this.Invoke(new EnableButton(ChangeButtonText), TOOL.I18N.GetString("关闭"));
                MessageBox.Show(TOOL.I18N.GetString("更新失败！") + "\n" + ex.Message, TOOL.I18N.GetString("提示"));
                return;
            }
            // With null results or no blacklist form, only the done label is set.
            if (wanteds != null && frmBlacklist != null)
            {
                // Clearing first makes a rerun replace the rows instead of appending to them.
                this.Invoke(new EnableSuperGrid(frmBlacklist.superGridControl1.PrimaryGrid.Rows.Clear));
                foreach (Wanted wt in wanteds)
                {
                    this.Invoke(new EnableSuperGridRow(AddWantedToPanel), wt);
                }
            }
            this.Invoke(new EnableButton(ChangeButtonText), TOOL.I18N.GetString("完成"));
        }

        private delegate void EnabledForm();
        
        private void buttonX1_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void frmUpdate_FormClosing(object sender, FormClosingEventArgs e)
        {
            thread.Abort();
        }

        /// <summary>
        /// Each current text is used as the lookup key, so this must run right after
        /// InitializeComponent while the designer strings are still untranslated.
        /// </summary>
        public override void UpdateTexts()
        {
             buttonX1.Text = TOOL.I18N.GetString(buttonX1.Text);
             progressBarX1.Text = TOOL.I18N.GetString(progressBarX1.Text);
             label1.Text = TOOL.I18N.GetString(label1.Text);
        }
    }
}
