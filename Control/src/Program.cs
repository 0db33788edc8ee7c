/*
 * MainForm is built first so the poller can read its SerialPort fields; then the form runs.
 */
using System;
using System.Windows.Forms;

namespace Control
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            MainForm form = new MainForm();
            DataReceivedPoller.Start(form);
            Application.Run(form);
        }
    }
}
