using System.Data;
using System.Data.SqlClient;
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
            var server = new Local_Main_SqlServer();
            server.ConnectionSqlServer();
            // The database the settings name must exist on the server for a login to it to succeed.
            using (var master = new SqlConnection("server=" + server.PC_IP + "\\" + server.Server_Name +
                ";database=master;User ID=" + server.Username + ";Password=" + server.Password))
            {
                master.Open();
                var count = new SqlCommand("SELECT COUNT(*) FROM sys.databases WHERE name = @name", master);
                count.Parameters.AddWithValue("@name", server.Database_Name);
                if (System.Convert.ToInt32(count.ExecuteScalar()) == 0)
                    new SqlCommand("CREATE DATABASE [" + server.Database_Name.Replace("]", "]]") + "]", master).ExecuteNonQuery();
            }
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
