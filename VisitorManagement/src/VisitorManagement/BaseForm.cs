/*
 * Base window class whose constructor adds every instance to the shared DataPool.Forms collection
 * before building its controls, so code holding that collection can reach each open form of this
 * type or a subclass. Subclasses override UpdateTexts to refresh their on-screen wording. The
 * embedded-resource helpers only forward to the matching Utility methods, so a form can read
 * bundled files without calling Utility directly.
 */
using System;
using System.Windows.Forms;
using System.Text;

/*
 窗口基类
*/
namespace VisitorManagement
{
    public partial class BaseForm : System.Windows.Forms.Form
    {
        public BaseForm()
        {
            // Registration comes before InitializeComponent, so the form is already in
            // DataPool.Forms even if control setup throws afterwards.
            DataPool.Forms.Add(this);
            InitializeComponent();
        }

        /// <summary>
        /// 更新界面语言文字，不同语言编写不同的UpdateTextsXX方法
        /// </summary>
        public virtual void UpdateTexts()
        {
        }

        /// <summary>
        /// The body is empty, so calling this changes nothing on the passed form.
        /// </summary>
        public void SetControlCopyTextToName(Form form)
        {
        }

        /// <summary>
        /// 判断程序中的内置资源文件是否存在
        /// </summary>
        /// <param name="resourceName"></param>
        /// <returns></returns>
        public bool ExistsEmbedResource(string resourceName)
        {
            return Utility.ExistsEmbedResource(resourceName);
        }
        /// <summary>
        /// 读取程序中的内置资源文件
        /// </summary>
        /// <param name="resourceName"></param>
        /// <returns></returns>
        public byte[] ReadEmbedResource(string resourceName)
        {
            return Utility.ReadEmbedResource(resourceName);
        }
        /// <summary>
        /// 读取程序中的内置资源文件
        /// </summary>
        /// <param name="resourceName"></param>
        /// <returns></returns>
        public string ReadEmbedTextFile(string resourceName, Encoding encoding)
        {
            return Utility.ReadEmbedTextFile(resourceName, encoding);
        }
        /// <summary>
        /// 读取程序中的内置资源文件
        /// </summary>
        /// <param name="resourceName"></param>
        /// <returns></returns>
        public string ReadEmbedTextFile(string resourceName)
        {
            return Utility.ReadEmbedTextFile(resourceName);
        }

        /// <summary>
        /// Wired to the Resize event by the designer; its body is empty, so resizing does no extra
        /// work.
        /// </summary>
        private void BaseForm_Resize(object sender, EventArgs e)
        {
        }
    }
}
