/*
 * Starts the program as a single instance: a copy that finds another process with its own name
 * brings that process's window forward and exits, unless it was started with SetTime as the first
 * argument, which also passes that mode to Start. Otherwise it sets up Windows Forms and runs the
 * login form that Start creates.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Diagnostics;
using AccessUploadOfChina.Utility;
using AccessUploadOfChina.Service;
using TalvaRa.RealNameAccess.Model;
using TalvaRa.RealNameAccess.Helper;
using AccessUploadOfChina.View.Helper;
using AccessUploadOfChina.Model;
using System.Security.Principal;
using TalvaRa.Http;
using System.Collections.Generic;

namespace AccessUploadOfChina.View
{
    static class Program
    {
        const int SW_SHOWNOMAL = 1;

        [DllImport("User32.dll")]
        private static extern bool ShowWindowAsync(IntPtr hWnd, int cmdShow);

        [DllImport("User32.dll")]
        private static extern bool SetForegroundWindow(IntPtr hWnd);

        /// <summary>
        /// 应用程序的主入口点。
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {

            bool isSStestTime = false;

            if (args != null && args.Length > 0 && args[0] == "SetTime")
            {
                isSStestTime=true;
                Start.directSetTime = true;
            }

            Process currentProcesses = Process.GetCurrentProcess();
            // GetProcessesByName includes this process as well, which is why the filter below
            // drops the matching Id.
            Process[] processes = Process.GetProcessesByName(currentProcesses.ProcessName);

            IEnumerable<Process> list = processes.Where(o => o.ProcessName == currentProcesses.ProcessName && o.Id != currentProcesses.Id);

            // In SetTime mode several copies may run; in any other mode the second copy only
            // activates the first.
            if (list.Count() > 0 && isSStestTime == false)//SetTime
                {
                HandleRunningInstance(list.FirstOrDefault());
                return;
            }

            // Both calls must come before any form is created, so they run before Start is
            // constructed.
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            // Application.Run returns when this login form closes.
            Application.Run(new Start().LoginForm);
        }

        private static void HandleRunningInstance(Process instance)
        {
            // Restores the other instance's main window to normal size, then brings it to the
            // foreground.
            ShowWindowAsync(instance.MainWindowHandle, SW_SHOWNOMAL);
            SetForegroundWindow(instance.MainWindowHandle);
        }
    }
}
