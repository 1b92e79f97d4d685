/*
 * Starts the Windows Forms application with MdiMain as its main window and lets only one copy run
 * per session. It does this by holding a named mutex; a second launch finds the mutex already
 * owned and exits before any window is created.
 */
using System;
using System.Windows.Forms;
using FlipMessenger;
using System.Runtime.InteropServices;
using System.Data.SqlClient;
using System.Threading;


namespace FlipMessenger
{
   static class Program
    {
		
        /// <summary>
        /// Kept in a static field so the mutex stays referenced for the whole process lifetime and
        /// the single-instance lock is not released early.
        /// </summary>
        public static Mutex mt;
        [DllImport("user32.dll")]
        private static extern int  ShowWindow(IntPtr hWnd,int nCmdShow);         
        [DllImport("user32.dll")]
        private static extern int SetForegroundWindow(IntPtr hWnd);
        [DllImport("user32.dll")]
        private static extern int IsIconic(IntPtr hWnd);
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main()
        {
            bool blnWritePermission;
            // The out flag is true only when this call created and now owns the mutex, so false
            // means another instance already holds it.
            mt = new Mutex(true, "Messanger", out blnWritePermission);
            if (!blnWritePermission)
            {
                return;
            }
            
            
            
              // These two calls must run before the first form is created, which is why they
              // precede Application.Run.
              Application.EnableVisualStyles();
              Application.SetCompatibleTextRenderingDefault(false);
              Application.Run(new FlipMessenger.MdiMain());

        }
    }
}
