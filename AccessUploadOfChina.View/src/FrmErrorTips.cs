/*
 * Builds a small fixed-size dialog that shows an error message in a read-only, scrollable
 * multiline text box, so the text can be selected and copied. Its OK button, which Enter also
 * triggers, returns DialogResult.OK when the dialog is shown modally.
 */
using System.Drawing;
using System.Windows.Forms;

namespace AccessUploadOfChina.View
{
    /// <summary>
    /// 错误提示: 显示一段可复制的错误信息
    /// </summary>
    public class FrmErrorTips : Form
    {
        public FrmErrorTips(string errMsg)
        {
            var txtMessage = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical, Dock = DockStyle.Fill, Text = errMsg };
            var btnOk = new Button { Text = "确定", DialogResult = DialogResult.OK, Dock = DockStyle.Bottom, Height = 30 };
            this.Controls.Add(txtMessage);
            this.Controls.Add(btnOk);
            this.AcceptButton = btnOk;
            this.Text = "错误提示";
            this.ClientSize = new Size(420, 220);
            this.MinimizeBox = false;
            this.MaximizeBox = false;
            this.ShowInTaskbar = false;
        }
    }
}
