/*
 * Gives typed access to the embedded images through a single ResourceManager, which is bound to
 * the VisitorManagement.Properties.Resources manifest name in this assembly.
 */
namespace VisitorManagement.Properties
{
    /// <summary>
    /// 程序内置的图片资源（Resources.resx）
    /// </summary>
    internal class Resources
    {
        private static System.Resources.ResourceManager resourceMan;

        internal static System.Resources.ResourceManager ResourceManager
        {
            get
            {
                // The manager is built on first access and reused by every later property read.
                if (resourceMan == null)
                {
                    resourceMan = new System.Resources.ResourceManager("VisitorManagement.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        /// <summary>
        /// 临时访客框的背景
        /// </summary>
        internal static System.Drawing.Bitmap MiniBox
        {
            // The cast assumes the entry is a Bitmap. A missing entry makes GetObject return null,
            // and the property then returns null.
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("MiniBox"); }
        }

        /// <summary>
        /// 过期卡提示灯
        /// </summary>
        internal static System.Drawing.Bitmap Tip
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("Tip"); }
        }
    }
}
