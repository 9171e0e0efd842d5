using System;
using System.Windows.Forms;

namespace IconCheck
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.Run(new frmMain());
        }
    }
}
