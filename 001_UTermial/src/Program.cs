using System;
using System.Windows.Forms;

namespace UTermial
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.Run(new SupperUartTermial());
        }
    }
}
