/*
 * Starts MonoSerialDataReceived before building the main terminal window and running it as the
 * message loop.
 */
using System;
using System.Windows.Forms;

namespace UTermial
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            MonoSerialDataReceived.Start();
            Application.Run(new SupperUartTermial());
        }
    }
}
