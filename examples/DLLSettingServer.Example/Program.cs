using System;
using System.Windows.Forms;
using DLLSetting_Server.Frm;

namespace DLLSettingServer.Example
{
    // Shows the server settings dialog (it reads and writes LocalSqlPath.xml in the current directory).
    static class Program
    {
        [STAThread]
        static void Main()
        {
            using (var frm = new Setting_Server())
            {
                Console.WriteLine(frm.ShowDialog());
            }
        }
    }
}
