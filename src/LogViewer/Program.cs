/*
 * The program entry point, a month calendar drawn without visual styles, and a few small data
 * holders.
 */
using System;
using System.Windows.Forms;

namespace LogViewer
{
    public class Position
    {
        public double lat;
        public double lon;
    }

    public class Info
    {
        public string ID;
        public string codUtente;
        public string password;
        public string nomeMacchina;
        public string utente;
        public string ipLoc;
        public string ipBox;
        public string ipBox2;
        public int timeout;
    }
    public class MyMonthCalendar : MonthCalendar
    {
        [System.Runtime.InteropServices.DllImport("uxtheme.dll", ExactSpelling = true, CharSet = System.Runtime.InteropServices.CharSet.Unicode)]
        private static extern int SetWindowTheme(IntPtr hwnd,
            string pszSubAppName,
            string pszSubIdList);

        /// <summary>
        /// Passing empty strings to SetWindowTheme turns off visual-style theming for this control,
        /// so the calendar draws in the classic style. It runs once the handle exists and before
        /// the base handler.
        /// </summary>
        protected override void OnHandleCreated(EventArgs e)
        {
            SetWindowTheme(this.Handle, string.Empty, string.Empty);
            base.OnHandleCreated(e);
        }
    }

    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            // Exactly one argument, the user code, is accepted; any other count shows the
            // message and exits without opening a window.
            if (args.Length != 1)
            {
                MessageBox.Show("Errore: numero di parametri non corretto");
            }
            else
            {
                string codUtente = args[0];

                Application.EnableVisualStyles();
                // Must run before the first window is created; otherwise the framework throws
                // InvalidOperationException.
                Application.SetCompatibleTextRenderingDefault(false);
                // An empty code ends the program silently, with no message and no form.
                if (codUtente != "") Application.Run(new FormLog(codUtente));
            }
        }
    }
}
