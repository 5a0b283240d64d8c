using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DLLSetting_Server;
using Xunit;

namespace DLLSettingServer.Tests
{
    // "Test connection" (Btn_Test_Con_Local): the seven-argument ConnectionSqlServer with the values
    // of the shipped LocalSqlPath.xml, opened against the SQL Server stand-in.
    public class ConnectionTests
    {
        static Local_Main_SqlServer Shipped()
        {
            // The database the settings name must exist for a login to it: 002's own "create database"
            // job makes it when missing (its message box is closed by the timer).
            File.Copy("db_script.sql", Path.Combine(Application.StartupPath, "db_script.sql"), true);
            using (var timer = new Timer { Interval = 100 })
            {
                timer.Tick += (o, e) => { foreach (var f in Application.OpenForms.Cast<Form>().ToList()) f.Close(); };
                timer.Start();
                new UpdateDB().DatabaseCreateed();
            }
            var server = new Local_Main_SqlServer();
            server.ConnectionSqlServer();
            return server;
        }

        [Fact]
        public void Shipped_settings_open_the_connection()
        {
            var s = Shipped();
            s.ConnectionSqlServer(s.PC_IP, s.Server_Name, s.Database_Name, s.Username, s.Password, s.islocaldb, s.localdb);
            s.con.Open();
            Assert.Equal(ConnectionState.Open, s.con.State);
            Assert.Equal(s.Database_Name, s.con.Database);
            s.con.Close();
        }

        [Fact]
        public void Wrong_password_is_refused()
        {
            var s = Shipped();
            s.ConnectionSqlServer(s.PC_IP, s.Server_Name, s.Database_Name, s.Username, s.Password + "x", s.islocaldb, s.localdb);
            var e = Assert.Throws<SqlException>(() => s.con.Open());
            Assert.Equal(18456, e.Number);
            Assert.NotEqual(ConnectionState.Open, s.con.State);
        }
    }
}
