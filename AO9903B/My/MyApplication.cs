using System;
using Microsoft.VisualBasic.ApplicationServices;

namespace AIOrder.My
{
    /// <summary>
    /// The program's My.Application: starts AO9903B as the main form and ends when it closes.
    /// </summary>
    internal class MyApplication : WindowsFormsApplicationBase
    {
        public MyApplication() : base(AuthenticationMode.Windows)
        {
            IsSingleInstance = false;
            EnableVisualStyles = true;
            SaveMySettingsOnExit = true;
            ShutdownStyle = ShutdownMode.AfterMainFormCloses;
        }

        protected override void OnCreateMainForm()
        {
            MainForm = MyProject.Forms.AO9903B;
        }

        [STAThread]
        internal static void Main(string[] args)
        {
            MyProject.Application.Run(args);
        }
    }

    /// <summary>
    /// The program's My.Computer.
    /// </summary>
    internal class MyComputer : Microsoft.VisualBasic.Devices.Computer
    {
    }
}
