/*
 * Widens the drop-down list, each time it opens, to fit the widest item's text. Every item that
 * isn't null is measured as trimmed text in the control's font, with the scroll bar width added
 * when there are more items than MaxDropDownItems. DropDownWidth is then set to the largest
 * result, never below the control's width. Any error during measuring is swallowed.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace AccessUploadOfChina.View
{
    public class CtrlComboBox : System.Windows.Forms.ComboBox
    {
        /// <summary>当 ComboBox 每次下拉时调整一次大小
        /// </summary>
        /// <param name="e"></param>
        protected override void OnDropDown(EventArgs e)
        {
            //调整一次大小
            this.AdjustComboBoxDropDownListWidth();

            // Resizing before the base call means DropDown handlers already see the new width.
            base.OnDropDown(e);
        }
        #region 调整ComboBox的DropDownWidth的宽度
        /// <summary>调整ComboBox的DropDownWidth的宽度
        /// </summary>
        private void AdjustComboBoxDropDownListWidth()
        {
            Graphics g = null;
            System.Drawing.Font font = null;

            try
            {
                //用文本来源新的宽度
                int newWidth = this.Width;
                g = this.CreateGraphics();
                font = this.Font;
                // With MaxDropDownItems 8, ten items add the scroll bar width to each measurement,
                // while eight items add nothing.
                int vertScrollBarWidth = (this.Items.Count > this.MaxDropDownItems)
                    ? SystemInformation.VerticalScrollBarWidth : 0;
                int newItemWidth = 0;

                foreach (object item in this.Items)
                {
                    if (item != null)
                    {
                        // The cast truncates, so a measured width of 87.6 becomes 87 before the
                        // scroll bar width is added.
                        newItemWidth = (int)g.MeasureString(item.ToString().Trim(), font).Width
                            + vertScrollBarWidth;

                        if (newWidth < newItemWidth)
                        {
                            newWidth = newItemWidth;
                        }
                    }
                }

                this.DropDownWidth = newWidth;
            }
            catch
            {
                //如果错误不中断程序
            }
            finally
            {
                if (g != null)
                {
                    // Only the Graphics is disposed, because the font is the control's own Font
                    // and must stay usable.
                    g.Dispose();
                }
            }
        }
        #endregion
    }
}
