using System;
using System.Windows.Forms;

namespace GvErrPdf
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Form1 form = new Form1();
            form.Show();
            Application.DoEvents();
            form.CreatePdf();
        }
    }
}
