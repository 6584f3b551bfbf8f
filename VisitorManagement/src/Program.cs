/*
 * Entry point of the WinForms program. It turns on visual styles and GDI text rendering, then runs
 * frmLogin's message loop on an STA thread.
 */
using System;
using System.Windows.Forms;

namespace VisitorManagement
{
    static class Program
    {
        /// <summary>
        /// 程序入口：显示登录窗口；登录窗口关闭时结束程序，登录后由它打开主窗口。
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            // This must run before any window is created, or it throws InvalidOperationException.
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new frmLogin());
        }
    }
}
